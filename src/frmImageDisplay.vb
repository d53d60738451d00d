' Shows five camera views, takes a photo from every open camera at the same time, and reports the
' result of each capture round as a single event. CapturePhotos resets the round and queues one
' TakePhoto per open camera on the thread pool. Each PhotoCaptured handler stores its bitmap and
' calls TestForCompletion, which raises CaptureComplete once every open camera has delivered. The
' first Errored state raises CaptureFailed instead. The shared m_blnEventFired flag, set under
' SyncLock Me, lets only one of these two events fire until CapturePhotos or ClearCapture clears
' it.
Imports System.Threading

Public Class frmImageDisplay

#Region "Events"

    ''' <summary>
    ''' Image1 to Image5 follow the pceSide1 to pceSide5 order; a slot is Nothing when that camera
    ''' was not open during the round.
    ''' </summary>
    Public Event CaptureComplete(sender As Object, ByVal e As CaptureCompleteEventArgs)

    Public Event CaptureFailed(sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Holds the five bitmap references given to the constructor and exposes them read-only to
    ''' handlers of CaptureComplete.
    ''' </summary>
    Public Class CaptureCompleteEventArgs
        Inherits EventArgs

#Region "Member Variables"

        Private m_bImage1 As Bitmap
        Private m_bImage2 As Bitmap
        Private m_bImage3 As Bitmap
        Private m_bImage4 As Bitmap
        Private m_bImage5 As Bitmap

#End Region
#Region "Properties"
        Public ReadOnly Property Image1() As Bitmap
            Get
                Image1 = m_bImage1
            End Get
        End Property

        Public ReadOnly Property Image2() As Bitmap
            Get
                Image2 = m_bImage2
            End Get
        End Property

        Public ReadOnly Property Image3() As Bitmap
            Get
                Image3 = m_bImage3
            End Get
        End Property

        Public ReadOnly Property Image4() As Bitmap
            Get
                Image4 = m_bImage4
            End Get
        End Property

        Public ReadOnly Property Image5() As Bitmap
            Get
                Image5 = m_bImage5
            End Get
        End Property

#End Region
#Region "Constructor"
        Public Sub New(ByVal bImage1 As Bitmap, bImage2 As Bitmap, bImage3 As Bitmap, bImage4 As Bitmap, bImage5 As Bitmap)
            m_bImage1 = bImage1
            m_bImage2 = bImage2
            m_bImage3 = bImage3
            m_bImage4 = bImage4
            m_bImage5 = bImage5

        End Sub

#End Region
    End Class

#End Region
#Region "Member Variables"

    ''' <summary>
    ''' Set by whichever of TestForCompletion or the error handler first reaches it under SyncLock
    ''' Me; this blocks any further outcome event for the current round.
    ''' </summary>
    Private m_blnEventFired As Boolean

    ''' <summary>
    ''' Nothing means that side has not delivered a photo in the current round; the PhotoCaptured
    ''' handlers fill these slots.
    ''' </summary>
    Private m_bImage1 As Bitmap
    Private m_bImage2 As Bitmap
    Private m_bImage3 As Bitmap
    Private m_bImage4 As Bitmap
    Private m_bImage5 As Bitmap

#End Region
#Region "Properties"
    Public ReadOnly Property Image1() As Bitmap
        Get
            Image1 = m_bImage1
        End Get
    End Property

    Public ReadOnly Property Image2() As Bitmap
        Get
            Image2 = m_bImage2
        End Get
    End Property

    Public ReadOnly Property Image3() As Bitmap
        Get
            Image3 = m_bImage3
        End Get
    End Property

    Public ReadOnly Property Image4() As Bitmap
        Get
            Image4 = m_bImage4
        End Get
    End Property

    Public ReadOnly Property Image5() As Bitmap
        Get
            Image5 = m_bImage5
        End Get
    End Property

#End Region
#Region "Public Methods"
    ''' <summary>
    ''' Shows the container details on the labels, resets the round, and starts all open cameras
    ''' capturing; results arrive later through the PhotoCaptured and CaptureStateChanged handlers.
    ''' </summary>
    Public Sub CapturePhotos(decWeight As Decimal, strContainerType As String, blnHasMarkings As Boolean, strContainerCondition As String)
        lblContainerWeight.Text = String.Format("Weight: {0:0.00} Kg", decWeight)
        lblContainerType.Text = strContainerType
        ' IIf returns Object, which is converted to String for the label.
        lblContainerMarkings.Text = IIf(blnHasMarkings, "Markings Present", "No Markings")
        lblContainerCondition.Text = strContainerCondition
        lblContainerWeight.Visible = True
        lblContainerType.Visible = True
        lblContainerMarkings.Visible = True
        lblContainerCondition.Visible = True
        ' The flag and slots are cleared before TestForCompletion runs, so bitmaps from the
        ' previous round cannot complete this one.
        m_blnEventFired = False
        m_bImage1 = Nothing
        m_bImage2 = Nothing
        m_bImage3 = Nothing
        m_bImage4 = Nothing
        m_bImage5 = Nothing
        ' If no camera is open, every side counts as done and CaptureComplete fires here with five
        ' Nothing images; otherwise an empty slot of an open camera makes this call do nothing.
        TestForCompletion()
        If pceSide1.DeviceOpen Then
            ' Each capture runs on its own pool thread, so slow cameras do not delay one another;
            ' SetThreadPoolSize makes threads for these items available without waiting.
            ThreadPool.QueueUserWorkItem(Sub()
                                             pceSide1.TakePhoto()
                                         End Sub)
        End If
        If pceSide2.DeviceOpen Then
            ThreadPool.QueueUserWorkItem(Sub()
                                             pceSide2.TakePhoto()
                                         End Sub)
        End If
        If pceSide3.DeviceOpen Then
            ThreadPool.QueueUserWorkItem(Sub()
                                             pceSide3.TakePhoto()
                                         End Sub)
        End If
        If pceSide4.DeviceOpen Then
            ThreadPool.QueueUserWorkItem(Sub()
                                             pceSide4.TakePhoto()
                                         End Sub)
        End If
        If pceSide5.DeviceOpen Then
            ThreadPool.QueueUserWorkItem(Sub()
                                             pceSide5.TakePhoto()
                                         End Sub)
        End If
    End Sub

    ''' <summary>
    ''' Hides the detail labels and resets the round state and every capture control, ready for the
    ''' next CapturePhotos.
    ''' </summary>
    Public Sub ClearCapture()
        lblContainerWeight.Visible = False
        lblContainerType.Visible = False
        lblContainerMarkings.Visible = False
        lblContainerCondition.Visible = False
        m_blnEventFired = False
        m_bImage1 = Nothing
        m_bImage2 = Nothing
        m_bImage3 = Nothing
        m_bImage4 = Nothing
        m_bImage5 = Nothing
        pceSide1.ClearCapture()
        pceSide2.ClearCapture()
        pceSide3.ClearCapture()
        pceSide4.ClearCapture()
        pceSide5.ClearCapture()
    End Sub

    ''' <summary>
    ''' Closes all cameras before enumerating again, so devices are matched against the list present
    ''' now rather than the one found at load.
    ''' </summary>
    Public Sub Reopen()
        pceSide1.CloseCamera()
        pceSide2.CloseCamera()
        pceSide3.CloseCamera()
        pceSide4.CloseCamera()
        pceSide5.CloseCamera()
        Dim lstCameras As List(Of Camera) = Camera.GetCameraList()
        pceSide1.OpenCamera(GetCameraByDeviceName(lstCameras, Settings.CameraDevice1Port))
        pceSide2.OpenCamera(GetCameraByDeviceName(lstCameras, Settings.CameraDevice2Port))
        pceSide3.OpenCamera(GetCameraByDeviceName(lstCameras, Settings.CameraDevice3Port))
        pceSide4.OpenCamera(GetCameraByDeviceName(lstCameras, Settings.CameraDevice4Port))
        pceSide5.OpenCamera(GetCameraByDeviceName(lstCameras, Settings.CameraDevice5Port))
    End Sub

#End Region
#Region "Private Methods"

    Private Sub frmImageDisplay_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim blnHasSecondary As Boolean
        ' The first non-primary screen wins. The form becomes borderless and topmost and covers
        ' that screen's bounds; for example, a screen at (1920,0) sized 1280x1024 gives Location
        ' (1920,0) and ClientSize 1280x1024.
        For Each scrDisplay As Screen In Screen.AllScreens
            If Not scrDisplay.Primary Then
                ShowIcon = False
                MaximizeBox = False
                MinimizeBox = False
                ControlBox = False
                FormBorderStyle = Windows.Forms.FormBorderStyle.None
                StartPosition = Windows.Forms.FormStartPosition.Manual
                ShowInTaskbar = False
                TopMost = True
                Location = scrDisplay.Bounds.Location
                ClientSize = scrDisplay.Bounds.Size
                blnHasSecondary = True
                Exit For
            End If
        Next
        ' With only a primary screen, the form stays an ordinary sizable window.
        If Not blnHasSecondary Then
            WindowState = Windows.Forms.FormWindowState.Normal
            FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        End If

        ' Runs before any capture can be queued, so the pool already has enough minimum threads
        ' for the five concurrent TakePhoto items.
        SetThreadPoolSize()

        ' Each side is bound to the camera whose device name matches its configured port; a side
        ' with no match receives Nothing.
        Dim lstCameras As List(Of Camera) = Camera.GetCameraList()
        pceSide1.OpenCamera(GetCameraByDeviceName(lstCameras, Settings.CameraDevice1Port))
        pceSide2.OpenCamera(GetCameraByDeviceName(lstCameras, Settings.CameraDevice2Port))
        pceSide3.OpenCamera(GetCameraByDeviceName(lstCameras, Settings.CameraDevice3Port))
        pceSide4.OpenCamera(GetCameraByDeviceName(lstCameras, Settings.CameraDevice4Port))
        pceSide5.OpenCamera(GetCameraByDeviceName(lstCameras, Settings.CameraDevice5Port))

    End Sub

    ''' <summary>
    ''' One handler serves all five sides. The first Errored state in a round raises CaptureFailed.
    ''' Later errors, and a completion that would otherwise follow, are suppressed because the flag
    ''' is already set.
    ''' </summary>
    Private Sub pceSideX_CaptureStateChanged(sender As Object, e As PhotoCapture.CaptureStateChangedEventArgs) Handles pceSide1.CaptureStateChanged, pceSide2.CaptureStateChanged, pceSide4.CaptureStateChanged, pceSide3.CaptureStateChanged, pceSide5.CaptureStateChanged
        If e.CaptureState = PhotoCapture.CaptureStateEnum.Errored Then
            SyncLock Me
                If Not m_blnEventFired Then
                    m_blnEventFired = True
                    RaiseEvent CaptureFailed(Me, EventArgs.Empty)
                End If
            End SyncLock
        End If
    End Sub

#Region "Photo Captured Events"

    ''' <summary>
    ''' Clicking a side opens its photo full-size in place of the grid, but only once that side has
    ''' a bitmap in the current round.
    ''' </summary>
    Private Sub pceSide1_Click(sender As Object, e As EventArgs) Handles pceSide1.Click
        If Not m_bImage1 Is Nothing Then
            pbFullView.Image = m_bImage1
            pbFullView.Visible = True
            tlpLayout.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Each side's handler stores the bitmap in its own slot and then re-checks whether the round
    ''' is finished.
    ''' </summary>
    Private Sub pceSide1_PhotoCaptured(sender As Object, ByVal e As PhotoCapture.PhotoCapturedEventArgs) Handles pceSide1.PhotoCaptured
        m_bImage1 = e.Bitmap
        TestForCompletion()
    End Sub

    Private Sub pceSide2_Click(sender As Object, e As EventArgs) Handles pceSide2.Click
        If Not m_bImage2 Is Nothing Then
            pbFullView.Image = m_bImage2
            pbFullView.Visible = True
            tlpLayout.Visible = False
        End If
    End Sub

    Private Sub pceSide2_PhotoCaptured(sender As Object, ByVal e As PhotoCapture.PhotoCapturedEventArgs) Handles pceSide2.PhotoCaptured
        m_bImage2 = e.Bitmap
        TestForCompletion()
    End Sub

    Private Sub pceSide3_Click(sender As Object, e As EventArgs) Handles pceSide3.Click
        If Not m_bImage3 Is Nothing Then
            pbFullView.Image = m_bImage3
            pbFullView.Visible = True
            tlpLayout.Visible = False
        End If
    End Sub

    Private Sub pceSide3_PhotoCaptured(sender As Object, ByVal e As PhotoCapture.PhotoCapturedEventArgs) Handles pceSide3.PhotoCaptured
        m_bImage3 = e.Bitmap
        TestForCompletion()
    End Sub

    Private Sub pceSide4_Click(sender As Object, e As EventArgs) Handles pceSide4.Click
        If Not m_bImage4 Is Nothing Then
            pbFullView.Image = m_bImage4
            pbFullView.Visible = True
            tlpLayout.Visible = False
        End If
    End Sub

    Private Sub pceSide4_PhotoCaptured(sender As Object, ByVal e As PhotoCapture.PhotoCapturedEventArgs) Handles pceSide4.PhotoCaptured
        m_bImage4 = e.Bitmap
        TestForCompletion()
    End Sub

    Private Sub pceSide5_Click(sender As Object, e As EventArgs) Handles pceSide5.Click
        If Not m_bImage5 Is Nothing Then
            pbFullView.Image = m_bImage5
            pbFullView.Visible = True
            tlpLayout.Visible = False
        End If
    End Sub

    Private Sub pceSide5_PhotoCaptured(sender As Object, ByVal e As PhotoCapture.PhotoCapturedEventArgs) Handles pceSide5.PhotoCaptured
        m_bImage5 = e.Bitmap
        TestForCompletion()
    End Sub

    ''' <summary>
    ''' Clicking the full view returns to the five-side grid and releases the picture box's
    ''' reference to the bitmap.
    ''' </summary>
    Private Sub pbFullView_Click(sender As Object, e As EventArgs) Handles pbFullView.Click
        pbFullView.Visible = False
        tlpLayout.Visible = True
        pbFullView.Image = Nothing
    End Sub

#End Region
    ''' <summary>
    ''' Only raises the pool minimums to at least 10 and never lowers them. For example, a worker
    ''' minimum of 4 becomes 10, while 16 stays 16.
    ''' </summary>
    Private Sub SetThreadPoolSize()
        Dim intMinWorker As Integer
        Dim intMinIOC As Integer
        ThreadPool.GetMinThreads(intMinWorker, intMinIOC)
        ThreadPool.SetMinThreads(Math.Max(intMinWorker, 10), Math.Max(intMinIOC, 10))
    End Sub

    ''' <summary>
    ''' Returns the first camera whose DeviceName equals the setting. A Nothing setting, or no
    ''' match, yields Nothing.
    ''' </summary>
    Private Function GetCameraByDeviceName(lstCameras As List(Of Camera), strDeviceName As String) As Camera
        If Not strDeviceName Is Nothing Then
            For Each cCam As Camera In lstCameras
                If cCam.DeviceName = strDeviceName Then Return cCam
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' A side counts as done when it holds a bitmap or its device is not open. For example, with
    ''' cameras 1, 2 and 4 open, the event waits until images 1, 2 and 4 have all arrived; it then
    ''' passes Nothing for sides 3 and 5.
    ''' </summary>
    Private Sub TestForCompletion()
        If Not m_bImage1 Is Nothing OrElse Not pceSide1.DeviceOpen Then
            If Not m_bImage2 Is Nothing OrElse Not pceSide2.DeviceOpen Then
                If Not m_bImage3 Is Nothing OrElse Not pceSide3.DeviceOpen Then
                    If Not m_bImage4 Is Nothing OrElse Not pceSide4.DeviceOpen Then
                        If Not m_bImage5 Is Nothing OrElse Not pceSide5.DeviceOpen Then
                            ' The checks above run without the lock, so concurrent handlers may
                            ' all get this far; the flag test inside the lock lets only the first
                            ' of them raise the event.
                            SyncLock Me
                                If Not m_blnEventFired Then
                                    m_blnEventFired = True
                                    RaiseEvent CaptureComplete(Me, New CaptureCompleteEventArgs(m_bImage1, m_bImage2, m_bImage3, m_bImage4, m_bImage5))
                                End If
                            End SyncLock
                        End If
                    End If
                End If
            End If
        End If
    End Sub

#End Region

End Class
