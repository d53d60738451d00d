Imports System.IO.Ports
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization

''' <summary>
''' A pseudo-terminal that stands for the scale's serial line. Mono's SerialPort cannot open one (it
''' sets modem signals a pseudo-terminal lacks) and never raises DataReceived, so Connect hands the
''' scale a port on the line, set up as Mono sets up a serial line, and Send calls the scale's
''' DataReceived handler as the port would.
''' </summary>
Public Class ScaleLine
    Implements IDisposable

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

    Public Sub New()
        m_intMaster = posix_openpt(O_RDWR Or O_NOCTTY)
        grantpt(m_intMaster)
        unlockpt(m_intMaster)
    End Sub

    ''' <summary>
    ''' Gives the scale an open port on this line.
    ''' </summary>
    Public Sub Connect(sScale As clsScale)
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
        GetType(clsScale).GetField("_m_spInput", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(sScale, spLine)
    End Sub

    ''' <summary>
    ''' Sends text down the line and lets the scale read it.
    ''' </summary>
    Public Sub Send(sScale As clsScale, strText As String)
        Dim abytData As Byte() = Text.Encoding.ASCII.GetBytes(strText)
        write(m_intMaster, abytData, New IntPtr(abytData.Length))
        Threading.Thread.Sleep(100)
        GetType(clsScale).GetMethod("m_spInput_DataReceived", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(sScale, {Nothing, Nothing})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        close(m_intMaster)
    End Sub

End Class
