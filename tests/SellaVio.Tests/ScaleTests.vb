Imports System.IO.Ports
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization

''' <summary>
''' The scale's line is a pseudo-terminal. Mono's SerialPort cannot open one (it sets modem signals
''' a pseudo-terminal lacks) and never raises DataReceived, so the tests hand clsScale a port on
''' that line, set up as Mono sets up a serial line, and call its DataReceived handler as the port
''' would.
''' </summary>
Public Class ScaleTests
    Inherits StationTest

    <DllImport("libc")>
    Private Shared Function posix_openpt(intFlags As Integer) As Integer
    End Function
    <DllImport("libc")>
    Private Shared Function grantpt(intFd As Integer) As Integer
    End Function
    <DllImport("libc")>
    Private Shared Function unlockpt(intFd As Integer) As Integer
    End Function
    <DllImport("libc")>
    Private Shared Function ptsname(intFd As Integer) As IntPtr
    End Function
    <DllImport("libc")>
    Private Shared Function open(strPath As String, intFlags As Integer) As Integer
    End Function
    <DllImport("libc")>
    Private Shared Function write(intFd As Integer, abytData As Byte(), lngCount As IntPtr) As IntPtr
    End Function
    <DllImport("libc")>
    Private Shared Function close(intFd As Integer) As Integer
    End Function

    Private Const O_RDWR As Integer = 2
    Private Const O_NOCTTY As Integer = &H100

    Private ReadOnly m_intMaster As Integer
    Private ReadOnly m_lstWeights As New List(Of Decimal)

    Public Sub New()
        m_intMaster = posix_openpt(O_RDWR Or O_NOCTTY)
        grantpt(m_intMaster)
        unlockpt(m_intMaster)
        AddHandler WeightScale.WeightReceived, Sub(sender, e) m_lstWeights.Add(e.Weight)
        ConnectLine()
    End Sub

    ''' <summary>
    ''' Gives the scale an open port on the pseudo-terminal.
    ''' </summary>
    Private Sub ConnectLine()
        Dim strLine As String = Marshal.PtrToStringAnsi(ptsname(m_intMaster))
        Dim intLine As Integer = open(strLine, O_RDWR Or O_NOCTTY)
        Dim tStream As Type = GetType(SerialPort).Assembly.GetType("System.IO.Ports.SerialPortStream")
        tStream.GetMethod("set_attributes", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, {intLine, 9600, Parity.None, 8, StopBits.One, Handshake.None})
        Dim objStream As Object = FormatterServices.GetUninitializedObject(tStream)
        tStream.GetField("fd", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(objStream, intLine)
        tStream.GetField("read_timeout", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(objStream, SerialPort.InfiniteTimeout)

        Dim spLine As New SerialPort(strLine)
        GetType(SerialPort).GetField("stream", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(spLine, objStream)
        GetType(SerialPort).GetField("is_open", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(spLine, True)
        GetType(clsScale).GetField("_m_spInput", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(WeightScale, spLine)
    End Sub

    ''' <summary>
    ''' Sends text down the line and lets the scale read it.
    ''' </summary>
    Private Sub Send(strText As String)
        Dim abytData As Byte() = Text.Encoding.ASCII.GetBytes(strText)
        write(m_intMaster, abytData, New IntPtr(abytData.Length))
        Threading.Thread.Sleep(100)
        GetType(clsScale).GetMethod("m_spInput_DataReceived", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(WeightScale, {Nothing, Nothing})
    End Sub

    <Fact>
    Public Sub TwoReadingsInOneChunkGiveTwoEvents()
        Send("12.500" & vbCr & "3.250" & vbCr)

        Assert.Equal({12.5D, 3.25D}, m_lstWeights)
        Assert.Equal(3.25D, WeightScale.LastWeight)
    End Sub

    <Fact>
    Public Sub ReadingCutInTwoWaitsForItsEnd()
        Send("7.1")
        Assert.Empty(m_lstWeights)

        Send("25" & vbCr)
        Assert.Equal({7.125D}, m_lstWeights)
    End Sub

    <Fact>
    Public Sub TextWithoutDotGivesNoEvent()
        Settings.ScaleFormat = "(\d+\.?\d*)\r"
        WeightScale.Reopen()
        ConnectLine()

        Send("12" & vbCr & "4.5" & vbCr)

        Assert.Equal({4.5D}, m_lstWeights)
    End Sub

    Protected Overrides Sub Finish()
        close(m_intMaster)
    End Sub

End Class
