' Reads weights from a serial scale whose port settings and message pattern come from Settings.
' Text from the port's DataReceived event builds up in a buffer. PullTransmission cuts each regex
' match out of that buffer, DecodeWeight turns the captured text into a Decimal, and each success
' updates LastWeight and raises WeightReceived. Failures to open, read or parse are swallowed.
' Reopen and Dispose close the port.
Imports System.IO.Ports
Imports System.Text.RegularExpressions
Imports System.Text

Public Class clsScale
    Implements IDisposable

    ''' <summary>
    ''' Declared WithEvents, so the Handles clause follows whichever SerialPort OpenPort assigns
    ''' last.
    ''' </summary>
    Private WithEvents m_spInput As SerialPort

    ''' <summary>
    ''' Raised on the thread that runs DataReceived, which SerialPort does not marshal to the UI
    ''' thread.
    ''' </summary>
    Public Event WeightReceived(ByVal sender As Object, ByVal e As WeightReceivedEventArgs)

    ''' <summary>
    ''' Holds received text that no match has consumed yet; ClosePort does not clear it, so it
    ''' carries over across Reopen.
    ''' </summary>
    Private m_sbBuffer As New StringBuilder
    Private m_decLastWeight As Decimal
    Private m_reWeightRegEx As Regex
    Private m_blnDisposed As Boolean
    Private m_objSyncRoot As New Object

    Public ReadOnly Property LastWeight As Decimal
        Get
            Return m_decLastWeight
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' Errors are swallowed.
        Try
            OpenPort()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Applies changed Settings. If the open fails, m_spInput holds an unopened port, or Nothing
    ''' when the failure comes before the port is created.
    ''' </summary>
    Public Sub Reopen()
        ClosePort()
        Try
            OpenPort()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The pattern is built from the current Settings first, so it is there even when the port fails
    ''' to open, and a reopen picks up a changed format.
    ''' </summary>
    Private Sub OpenPort()
        m_reWeightRegEx = New Regex(Settings.ScaleFormat, RegexOptions.Compiled)
        m_spInput = New SerialPort(Settings.ScaleSerialPort, Settings.ScaleBaudRate, Settings.ScaleParity, Settings.ScaleDataBits, Settings.ScaleStopBots)
        m_spInput.DtrEnable = Settings.ScaleEnableDsr
        If Settings.ScaleEnableRts Then
            ' IIf returns Object, which is converted to Handshake. Both flags True gives
            ' RequestToSendXOnXOff; both False gives None.
            m_spInput.Handshake = IIf(Settings.ScaleEnableXFlow, Handshake.RequestToSendXOnXOff, Handshake.RequestToSend)
            m_spInput.RtsEnable = True
        Else
            m_spInput.Handshake = IIf(Settings.ScaleEnableXFlow, Handshake.XOnXOff, Handshake.None)
            m_spInput.RtsEnable = False
        End If
        m_spInput.Open()
    End Sub

    Private Sub ClosePort()
        If m_spInput IsNot Nothing Then
            ' DiscardInBuffer drops bytes the driver has but ReadExisting has not fetched. If any
            ' step throws, m_spInput stays assigned.
            Try
                m_spInput.DiscardInBuffer()
                m_spInput.Close()
                m_spInput.Dispose()
                m_spInput = Nothing
            Catch ex As Exception
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Appends all available text, then drains every complete match; a partial message stays
    ''' buffered for the next event.
    ''' </summary>
    Private Sub m_spInput_DataReceived(sender As Object, e As SerialDataReceivedEventArgs) Handles m_spInput.DataReceived
        Try
            m_sbBuffer.Append(m_spInput.ReadExisting())
        Catch ex As Exception
            Exit Sub
        End Try

        Dim decWeight As Decimal
        ' Each successful pull removes at least one character, because the match length is over
        ' zero, so the loop ends.
        Do
            Dim strWeight As String = PullTransmission()
            If strWeight Is Nothing Then
                Exit Do
            End If

            ' The text has already left the buffer, so a parse error or a handler exception drops
            ' only this reading.
            Try
                If DecodeWeight(strWeight, decWeight) Then
                    m_decLastWeight = decWeight
                    RaiseEvent WeightReceived(Me, New WeightReceivedEventArgs(decWeight))
                End If
            Catch ex As Exception
            End Try

        Loop
    End Sub

    ''' <summary>
    ''' Only text containing "." counts as a weight. For example, " 12.50 " gives 12.50 and True,
    ''' while "12" gives False and no event. Dotted text that is not a number throws. Parse reads the
    ''' dot as the decimal point whatever the current culture.
    ''' </summary>
    Private Function DecodeWeight(strWeight As String, ByRef decWeight As Decimal) As Boolean
        If strWeight.Contains(".") Then
            decWeight = Decimal.Parse(strWeight.Trim(), Globalization.CultureInfo.InvariantCulture)
            Return True
        End If
        Return False
    End Function

    Private Function PullTransmission() As String
        If m_sbBuffer.Length > 0 AndAlso m_reWeightRegEx IsNot Nothing Then
            Dim mtchTransmission As Match = m_reWeightRegEx.Match(m_sbBuffer.ToString)
            If mtchTransmission IsNot Nothing AndAlso mtchTransmission.Length > 0 AndAlso mtchTransmission.Groups.Count > 1 Then
                ' Removes everything up to the end of the match, including any noise before it.
                ' For a match at index 3 of length 7, the first 10 characters go.
                m_sbBuffer.Remove(0, mtchTransmission.Index + mtchTransmission.Length)
                Return mtchTransmission.Groups(1).Value
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The flag is set even when disposing is False, but only a True call closes the port; later
    ''' calls do nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not m_blnDisposed Then
            If disposing Then
                ClosePort()
            End If

        End If
        m_blnDisposed = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Class WeightReceivedEventArgs

        Private m_decWeight As Decimal

        Public ReadOnly Property Weight As Decimal
            Get
                Return m_decWeight
            End Get
        End Property

        Friend Sub New(decWeight As Decimal)
            MyBase.New()
            m_decWeight = decWeight
        End Sub

    End Class

End Class
