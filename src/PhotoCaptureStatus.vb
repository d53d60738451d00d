' Shows the capture state of a linked PhotoCapture control as a centred 64-pixel icon: nothing
' when idle, a camera image while capturing, and a success or failure image when done. The link is
' made through CaptureControl; its CaptureStateChanged events copy the state into this control and
' redraw the back buffer, which OnPaint copies to the screen. The buffer is rebuilt on every
' resize and exists only while the client area has a positive width and height.
Option Explicit On
Option Strict On
Option Infer On

Imports System.ComponentModel

Public Class PhotoCaptureStatus : Inherits System.Windows.Forms.Control

#Region " Declarations "
    Private m_bmpBackBuffer As Bitmap 'back buffer for no-flicker draws
    ''' <summary>
    ''' A copy of the monitored control's state, used only for drawing.
    ''' </summary>
    Private m_cseState As PhotoCapture.CaptureStateEnum = PhotoCapture.CaptureStateEnum.Idle 'current drawing state
    ''' <summary>
    ''' WithEvents, so setting CaptureControl detaches from the old control and attaches to the new
    ''' one. The state is not read from the new control; the display changes only when its next
    ''' CaptureStateChanged arrives.
    ''' </summary>
    Private WithEvents m_pceCaptureControl As PhotoCapture
    Private m_blnShowBorder As Boolean = True
#End Region

#Region " Properties "
    <Category("Data")> <DefaultValue(GetType(PhotoCapture), Nothing)> <Description("Gets or sets the PhotoCaptureEOS control to monitor.")> _
    Public Property CaptureControl() As PhotoCapture
        Get
            Return Me.m_pceCaptureControl
        End Get
        Set(ByVal value As PhotoCapture)
            Me.m_pceCaptureControl = value
        End Set
    End Property

    <Description("When True, the control will draw a border around it's bounds.")> <Category("Appearance")> <DefaultValue(True)> _
    Public Property ShowBorder() As Boolean
        Get
            Return Me.m_blnShowBorder
        End Get
        Set(ByVal value As Boolean)
            SyncLock Me
                Me.m_blnShowBorder = value
            End SyncLock
            Me.RedrawBackBuffer()
        End Set
    End Property

#End Region

#Region " Constructors "
    Public Sub New()
        If (ClientSize.Width > 0 AndAlso ClientSize.Height <> 0) Then
            SyncLock Me
                Me.m_bmpBackBuffer = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height)
            End SyncLock
            Me.RedrawBackBuffer()
        End If
    End Sub
#End Region

#Region " Event Handlers "
    'Resize the back buffer to match the size of the control bounds.
    Private Sub PhotoCaptureStatus_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        SyncLock Me
            If Not Me.m_bmpBackBuffer Is Nothing Then
                Me.m_bmpBackBuffer.Dispose()
                Me.m_bmpBackBuffer = Nothing
            End If
            ' A zero-sized control has no back buffer, as in the constructor.
            If Me.ClientSize.Width > 0 AndAlso Me.ClientSize.Height > 0 Then
                Me.m_bmpBackBuffer = New Bitmap(Me.ClientSize.Width, Me.ClientSize.Height)
            End If
        End SyncLock
        Me.RedrawBackBuffer()
    End Sub

    'Update the state of the control based on the state of the PhotoCapture control.
    Private Sub m_pceCaptureControl_CaptureStateChanged(ByVal sender As Object, ByVal e As PhotoCapture.CaptureStateChangedEventArgs) Handles m_pceCaptureControl.CaptureStateChanged
        ' Only the state is taken from the args; an attached exception is not shown.
        SyncLock Me
            Me.m_cseState = e.CaptureState
        End SyncLock
        Me.RedrawBackBuffer()
    End Sub
#End Region

#Region " Overrides "
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        SyncLock Me
            If Not Me.m_bmpBackBuffer Is Nothing Then
                Me.m_bmpBackBuffer.Dispose()
                Me.m_bmpBackBuffer = Nothing
            End If
        End SyncLock
        MyBase.Dispose(disposing)
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        'Do not call base for double-buffered draws. Draw is handled in OnPaint method.
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        SyncLock Me
            If Not Me.m_bmpBackBuffer Is Nothing Then
                e.Graphics.DrawImageUnscaled(Me.m_bmpBackBuffer, 0, 0)
            End If
        End SyncLock
    End Sub
#End Region
    Private Sub RedrawBackBuffer()
        SyncLock Me
            If Not Me.m_bmpBackBuffer Is Nothing Then
                Using g As Graphics = Graphics.FromImage(Me.m_bmpBackBuffer)
                    g.Clear(Me.BackColor)
                    ' The difference is halved as a floating value to centre the icon: a 100 by 80
                    ' buffer gives (18, 8, 64, 64). A buffer narrower or shorter than 64 gives a
                    ' negative offset, and the icon is cut at the edges.
                    Dim bmpRect As New RectangleF(CSng((Me.m_bmpBackBuffer.Width - 64) / 2), CSng((Me.m_bmpBackBuffer.Height - 64) / 2), 64, 64)
                    ' Idle leaves only the background and the border.
                    Select Case Me.m_cseState
                        Case PhotoCapture.CaptureStateEnum.Idle
                            'Do nothing
                        Case PhotoCapture.CaptureStateEnum.Capturing
                            g.DrawImage(My.Resources.Camera64, bmpRect)
                        Case PhotoCapture.CaptureStateEnum.Complete
                            g.DrawImage(My.Resources.Yes64, bmpRect)
                        Case PhotoCapture.CaptureStateEnum.Errored
                            g.DrawImage(My.Resources.No64, bmpRect)
                    End Select
                    If Me.m_blnShowBorder Then
                        Using p As New Pen(Me.ForeColor)
                            g.DrawRectangle(p, New Rectangle(0, 0, Me.m_bmpBackBuffer.Width - 1, Me.m_bmpBackBuffer.Height - 1))
                        End Using
                    End If
                    g.Flush()
                End Using
                ' Queues a paint so that OnPaint copies the new image.
                Me.Invalidate()
            End If
        End SyncLock
    End Sub

End Class
