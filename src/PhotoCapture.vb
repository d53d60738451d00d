' Hosts a Camera, asks it for a photo and shows the last returned image stretched over the
' control, tracking the capture through a state value that other controls can observe. OpenCamera
' must succeed before TakePhoto. TakePhoto clears the old image, reports Capturing and asks the
' camera; the result comes back through the camera's PhotoTaken or CaptureError events, which set
' Complete or Errored. Each state change raises CaptureStateChanged, and a finished photo also
' raises PhotoCaptured with the decoded bitmap. Painting comes from a back buffer that the Resize
' handler, RedrawBackBuffer, OnPaint and Dispose access under a lock on the instance.
Option Explicit On
Option Strict On
Option Infer On

Imports System.ComponentModel
Imports System.IO

<DefaultEvent("PhotoCaptured")>
Public Class PhotoCapture : Inherits System.Windows.Forms.Control

#Region " Declarations "
    Private m_bmpBackBuffer As Bitmap 'back buffer for no-flicker draws
    ''' <summary>
    ''' Declared WithEvents, so assigning it attaches the PhotoTaken and CaptureError handlers
    ''' below, and assigning Nothing detaches them.
    ''' </summary>
    Private WithEvents m_cCamera As Camera
    ''' <summary>
    ''' Held by the control: TakePhoto disposes it before the next capture.
    ''' </summary>
    Private m_bmpCapture As Bitmap 'captured photo
    ''' <summary>
    ''' Changed only by TakePhoto, ClearCapture and the two camera handlers, and each of those
    ''' changes raises CaptureStateChanged.
    ''' </summary>
    Private m_cseState As CaptureStateEnum = CaptureStateEnum.Idle
    Private m_blnShowBorder As Boolean = True
#End Region

#Region " Events "
    Public Class PhotoCapturedEventArgs : Inherits EventArgs
        Private m_bBitmap As Bitmap
        ReadOnly Property Bitmap() As Bitmap
            Get
                Return Me.m_bBitmap
            End Get
        End Property

        ''' <summary>
        ''' Friend, so only code in this assembly creates these args; the bitmap passed in is the
        ''' control's own capture, not a copy.
        ''' </summary>
        Friend Sub New(ByVal bBitmap As Bitmap)
            Me.m_bBitmap = bBitmap
        End Sub
    End Class

    'Encapsulates the state of the capture process, and any associated error
    Public Enum CaptureStateEnum
        Idle
        Capturing
        Complete
        Errored
    End Enum

    'EventArgs for when the state of the capture process changes.
    Public Class CaptureStateChangedEventArgs : Inherits EventArgs
        Private m_cseCaptureState As CaptureStateEnum
        Private m_eException As Exception

        ReadOnly Property CaptureState() As CaptureStateEnum
            Get
                Return Me.m_cseCaptureState
            End Get
        End Property

        ReadOnly Property Exception() As Exception
            Get
                Return Me.m_eException
            End Get
        End Property

        Public Sub New(ByVal cseCaptureState As CaptureStateEnum)
            Me.m_cseCaptureState = cseCaptureState
        End Sub

        ''' <summary>
        ''' This overload fixes the state to Errored; the other overload leaves Exception as
        ''' Nothing.
        ''' </summary>
        Public Sub New(ByVal eException As Exception)
            Me.m_cseCaptureState = CaptureStateEnum.Errored
            Me.m_eException = eException
        End Sub
    End Class

    Public Event PhotoCaptured(ByVal sender As Object, ByVal e As PhotoCapturedEventArgs)
    Public Event CaptureStateChanged(ByVal sender As Object, ByVal e As CaptureStateChangedEventArgs)
#End Region

#Region " Properties "
    ''' <summary>
    ''' Returns the live bitmap, which the next TakePhoto disposes.
    ''' </summary>
    <Browsable(False)> _
    ReadOnly Property Photo() As Bitmap
        Get
            Return Me.m_bmpCapture
        End Get
    End Property

    <Browsable(False)> _
    ReadOnly Property CaptureState() As CaptureStateEnum
        Get
            Return Me.m_cseState
        End Get
    End Property

    ''' <summary>
    ''' True from a successful OpenCamera until CloseCamera or Dispose clears the field; the device
    ''' itself is not queried.
    ''' </summary>
    ReadOnly Property DeviceOpen() As Boolean
        Get
            Return Not Me.m_cCamera Is Nothing
        End Get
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

#Region " Method Implementations "
    Public Sub OpenCamera(ByVal cCamera As Camera)
        If Not cCamera Is Nothing Then
            Try
                ' The field is set before OpenDevice so the event handlers are attached before the
                ' device can report anything; on failure it is reset and the exception is rethrown
                ' to the caller. A Nothing argument is ignored.
                Me.m_cCamera = cCamera
                Me.m_cCamera.OpenDevice()
            Catch ex As Exception
                Me.m_cCamera = Nothing
                Throw
            End Try
        End If
    End Sub

    Public Sub CloseCamera()
        If Not Me.m_cCamera Is Nothing Then
            Try
                Me.m_cCamera.CloseDevice()
            Catch ex As Exception
                ' swallow exception during close
            Finally
                ' Cleared even when CloseDevice throws, so DeviceOpen turns False and the handlers
                ' are detached.
                Me.m_cCamera = Nothing
            End Try
        End If
    End Sub

    Public Sub TakePhoto()
        If Not Me.m_bmpCapture Is Nothing Then
            Me.m_bmpCapture.Dispose()
            Me.m_bmpCapture = Nothing
        End If
        ' Redrawing now removes the old photo from the screen before the capture begins.
        Me.RedrawBackBuffer()

        Me.m_cseState = CaptureStateEnum.Capturing
        ' Capturing is reported before the camera is asked, so a status display shows it before
        ' any PhotoTaken or CaptureError event arrives.
        RaiseEvent CaptureStateChanged(Me, New CaptureStateChangedEventArgs(Me.m_cseState))

        Try
            ' Any failure, a camera SDK exception or no open camera, makes the state Errored.
            Me.m_cCamera.TakePhoto()
        Catch ex As Exception
            ' The exception travels in the event args; TakePhoto itself does not rethrow.
            Me.m_cseState = CaptureStateEnum.Errored
            RaiseEvent CaptureStateChanged(Me, New CaptureStateChangedEventArgs(ex))
        End Try
    End Sub

    Public Sub ClearCapture()
        Me.m_cseState = CaptureStateEnum.Idle
        RaiseEvent CaptureStateChanged(Me, New CaptureStateChangedEventArgs(Me.m_cseState))
        Me.m_bmpCapture = Nothing
        RedrawBackBuffer()
        ' Refresh repaints at once rather than waiting for the Invalidate queued by
        ' RedrawBackBuffer.
        Refresh()
    End Sub
#End Region

#Region " Event Handlers "
    'During the event, set the photo to the BackBuffer and raise the PhotoCaptured event
    Private Sub m_cCamera_PhotoTaken(sender As Object, e As CameraPhotoTakenEventArgs) Handles m_cCamera.PhotoTaken
        ' A copy, because an image read from a stream needs that stream for as long as it lives.
        Using strm As New MemoryStream(e.ImageData), imgPhoto As Image = Image.FromStream(strm)
            Me.m_bmpCapture = New Bitmap(imgPhoto)
        End Using
        ' The buffer is redrawn before Complete is raised, so handlers of both events find Photo
        ' set and already on screen.
        Me.RedrawBackBuffer()
        Me.m_cseState = CaptureStateEnum.Complete
        RaiseEvent CaptureStateChanged(Me, New CaptureStateChangedEventArgs(Me.m_cseState))
        ' The args carry the same bitmap as Photo; a handler that keeps it past the next TakePhoto
        ' must copy it.
        RaiseEvent PhotoCaptured(Me, New PhotoCapturedEventArgs(Me.m_bmpCapture))
    End Sub

    'If a capture error occurs, set the state accordingly and notify the client
    Private Sub m_cCamera_CaptureError(sender As Object, e As CameraCaptureErrorEventArgs) Handles m_cCamera.CaptureError
        Me.m_cseState = CaptureStateEnum.Errored
        RaiseEvent CaptureStateChanged(Me, New CaptureStateChangedEventArgs(e.Exception))
    End Sub

    ' Size the back buffer to match the current size
    Private Sub PhotoCapture_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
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
#End Region

#Region " Overrides "

    'Drive all stages of cleanup
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        SyncLock Me
            If Not Me.m_cCamera Is Nothing Then
                Try
                    Me.m_cCamera.CloseDevice()
                Catch ex As Exception
                    ' swallow exception during close, so the camera and the buffer are still released
                End Try
                ' Disposed after the close attempt whatever its outcome; the reference is then
                ' cleared so the handlers detach.
                Me.m_cCamera.Dispose()
                Me.m_cCamera = Nothing
            End If

            If Not Me.m_bmpBackBuffer Is Nothing Then
                Me.m_bmpBackBuffer.Dispose()
                Me.m_bmpBackBuffer = Nothing
            End If
        End SyncLock
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Empty because the back buffer paints every pixel of the client area.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        ' Don't call base
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        SyncLock Me
            If Not Me.m_bmpBackBuffer Is Nothing Then
                e.Graphics.DrawImageUnscaled(Me.m_bmpBackBuffer, 0, 0)
            End If
        End SyncLock
    End Sub
#End Region

#Region " Method Implementations "

    'Draws the current photo to the screen with no flicker draws.
    Private Sub RedrawBackBuffer()
        SyncLock Me
            If Not Me.m_bmpBackBuffer Is Nothing Then
                Using g As Graphics = Graphics.FromImage(Me.m_bmpBackBuffer)
                    ' Cleared first, so with no photo the control shows only BackColor and, if
                    ' enabled, the border.
                    g.Clear(Me.BackColor)
                    If Not Me.m_bmpCapture Is Nothing Then
                        If Me.m_blnShowBorder Then
                            ' The photo is stretched to the buffer without keeping its aspect
                            ' ratio. With the border it is inset by 1 pixel, e.g. (1, 1, 198, 148)
                            ' in a 200 by 150 buffer, leaving the outer ring for the rectangle
                            ' drawn next.
                            g.DrawImage(Me.m_bmpCapture, New Rectangle(1, 1, Me.m_bmpBackBuffer.Width - 2, Me.m_bmpBackBuffer.Height - 2))
                        Else
                            g.DrawImage(Me.m_bmpCapture, New Rectangle(0, 0, Me.m_bmpBackBuffer.Width, Me.m_bmpBackBuffer.Height))
                        End If
                    End If
                    If Me.m_blnShowBorder Then
                        Using p As New Pen(Me.ForeColor)
                            ' Width - 1 and Height - 1 keep the pen's right and bottom edges
                            ' inside the bitmap.
                            g.DrawRectangle(p, New Rectangle(0, 0, Me.m_bmpBackBuffer.Width - 1, Me.m_bmpBackBuffer.Height - 1))
                        End Using
                    End If
                    g.Flush()
                End Using
                Me.Invalidate()
            End If
        End SyncLock
    End Sub
#End Region
End Class
