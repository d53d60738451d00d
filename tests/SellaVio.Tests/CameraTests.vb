Imports System.Threading

Public Class CameraTests
    Inherits StationTest

    ''' <summary>
    ''' Takes one photo and waits for its bytes.
    ''' </summary>
    Private Shared Function Shoot(cCamera As Camera) As Byte()
        ' The handler writes the captured local and sets the event, so it works even when
        ' PhotoTaken is raised on another thread. The handler is kept in a variable so the same
        ' delegate can be removed before the event object is disposed.
        Dim abytPhoto As Byte() = Nothing
        Using mreTaken As New ManualResetEvent(False)
            Dim pteHandler As Camera.PhotoTakenEventHandler = Sub(sender, e)
                                                                  abytPhoto = e.ImageData
                                                                  mreTaken.Set()
                                                              End Sub
            ' The handler is attached before TakePhoto, so a photo raised during the call itself
            ' is not missed.
            AddHandler cCamera.PhotoTaken, pteHandler
            cCamera.TakePhoto()
            ' Waits at most 10 seconds. A camera that never raises PhotoTaken fails the test here
            ' instead of hanging it.
            Assert.True(mreTaken.WaitOne(10000))
            RemoveHandler cCamera.PhotoTaken, pteHandler
        End Using
        Return abytPhoto
    End Function

    <Fact>
    Public Sub CameraListHoldsEosStandInAndEmulatorsWithoutDirectShow()
        Dim astrNames As String() = Camera.GetCameraList().Select(Function(c) c.DeviceName).ToArray

        Assert.Equal({"EOS Camera: stand-in 1", "Emulator: Side 1", "Emulator: Side 2", "Emulator: Side 3", "Emulator: Side 4", "Emulator: Top"}, astrNames)
    End Sub

    <Fact>
    Public Sub EosCameraTakesDifferentPhotos()
        Dim cEos As Camera = Camera.GetCameraList().First(Function(c) c.DeviceName = "EOS Camera: stand-in 1")
        cEos.OpenDevice()

        ' Two shots in a row on one open device. The NotEqual below compares the byte arrays by
        ' content, so two identical photos would fail.
        Dim abytFirst As Byte() = Shoot(cEos)
        Dim abytSecond As Byte() = Shoot(cEos)

        Using imgPhoto As Image = Image.FromStream(New MemoryStream(abytFirst))
            Assert.Equal(New Size(640, 480), imgPhoto.Size)
        End Using
        Assert.NotEqual(abytFirst, abytSecond)
        cEos.CloseDevice()
        cEos.Dispose()
    End Sub

    <Fact>
    Public Sub PhotoCaptureWithEosCameraRaisesPhotoCaptured()
        ' The control is only 160×120, but the bitmap is expected to be 640 wide. The captured
        ' photo therefore keeps the camera's size and is not scaled to the control.
        Using pceCapture As New PhotoCapture With {.Size = New Size(160, 120)}
            Dim bmpCaptured As Bitmap = Nothing
            AddHandler pceCapture.PhotoCaptured, Sub(sender, e) bmpCaptured = e.Bitmap
            pceCapture.OpenCamera(Camera.GetCameraList().First(Function(c) c.DeviceName.StartsWith("EOS")))

            pceCapture.TakePhoto()

            ' PhotoCaptured may arrive after TakePhoto returns, so the test waits on the condition
            ' instead of checking at once.
            Assert.True(WaitFor(Function() bmpCaptured IsNot Nothing))
            Assert.Equal(640, bmpCaptured.Width)
            Assert.Equal(PhotoCapture.CaptureStateEnum.Complete, pceCapture.CaptureState)
        End Using
    End Sub

    <Fact>
    Public Sub PhotoCaptureReportsEosCameraWhoseSessionClosed()
        Using pceCapture As New PhotoCapture With {.Size = New Size(160, 120)}
            Dim cEos As Camera = Camera.GetCameraList().First(Function(c) c.DeviceName.StartsWith("EOS"))
            pceCapture.OpenCamera(cEos)
            Dim eError As Exception = Nothing
            AddHandler pceCapture.CaptureStateChanged, Sub(sender, e) eError = e.Exception
            ' As the camera's Shutdown event does.
            cEos.CloseDevice()

            ' Taking a photo after the camera's session closed must leave the control in Errored.
            ' The EDSDKException must reach CaptureStateChanged instead of escaping from
            ' TakePhoto.
            pceCapture.TakePhoto()

            Assert.Equal(PhotoCapture.CaptureStateEnum.Errored, pceCapture.CaptureState)
            Assert.IsType(Of EDSDKException)(eError)
        End Using
    End Sub

    <Fact>
    Public Sub EosStreamClosedInsideUsingIsReleasedOnce()
        ' Close is called, and then End Using disposes the stream again. The test passes only if
        ' that second release throws nothing.
        Using stmPhoto As New EDSDKInternal.EDSDKFileStream(16)
            stmPhoto.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ControlsResizedToNothingKeepWorking()
        ' Each control is set to zero height and back, and then given text. The test passes only
        ' if none of these steps throws, and the Using disposes each control.
        For Each ctlControl As Control In {New PhotoCapture, New PhotoCaptureStatus, New ColoredOptionButton}
            Using ctlControl
                ctlControl.Size = New Size(120, 0)
                ctlControl.Size = New Size(120, 90)
                ctlControl.Text = "Bucket"
            End Using
        Next
    End Sub

End Class
