Imports System.Drawing.Imaging

''' <summary>
''' The capture screen and the image window, with the five emulator cameras, on an active stillage.
''' </summary>
Public Class CaptureTests
    Inherits StationTest

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with its own active STL-1
    ''' stillage and capture form.
    ''' </summary>
    Private ReadOnly m_frmCapture As frmCaptureContainer

    Public Sub New()
        ' The stillage is started before StartProgram, so the program opens on the capture screen,
        ' as the assertion below requires.
        DataStore.StartStillage("STL-1")
        StartProgram()
        m_frmCapture = Assert.IsType(Of frmCaptureContainer)(CurrentForm)
    End Sub

    ''' <summary>
    ''' Capturing runs in the background. Accept becoming visible marks the end of a capture.
    ''' </summary>
    Private Sub Capture()
        m_frmCapture.butCapture.PerformClick()
        Assert.True(WaitFor(Function() m_frmCapture.butAccept.Visible))
    End Sub

    ''' <summary>
    ''' This is the state after Accept, Reject or a failed capture: Capture shown and enabled, the
    ''' verdict buttons hidden, the option groups enabled, the photos cleared and the weight label
    ''' hidden.
    ''' </summary>
    Private Sub AssertReadyForNextContainer()
        Assert.True(m_frmCapture.butCapture.Visible AndAlso m_frmCapture.butCapture.Enabled)
        Assert.False(m_frmCapture.butAccept.Visible OrElse m_frmCapture.butReject.Visible)
        Assert.True(m_frmCapture.gbContainerType.Enabled AndAlso m_frmCapture.gbCondition.Enabled)
        Assert.Null(ImageCapture.Image1)
        Assert.False(ImageCapture.lblContainerWeight.Visible)
    End Sub

    ''' <summary>
    ''' The containers of the stillage once it is completed.
    ''' </summary>
    Private Function CompletedContainers() As DataTable
        ' Completes the constructor's STL-1, which is then the only completed stillage; Single
        ' throws if there is any other. Calling this twice in one test would throw, because no
        ' stillage would be active.
        DataStore.CompleteStillage()
        Return DataStore.GetContainersForExport(DataStore.GetCompletedStillages().Single)
    End Function

    <Fact>
    Public Sub AcceptWithImmediateUploadWritesPhotosAndRow()
        Using slLine As New ScaleLine
            slLine.Connect(WeightScale)
            ' The scale line sends "18.250" with a carriage return, and the form then shows it as
            ' "18.250 Kg".
            slLine.Send(WeightScale, "18.250" & vbCr)
        End Using
        Assert.True(WaitFor(Function() m_frmCapture.lblWeight.Text = "18.250 Kg"))
        Click(m_frmCapture.cobContainerType4)
        Click(m_frmCapture.cobCondition3)

        Capture()
        Assert.Equal("Bucket", ImageCapture.lblContainerType.Text)
        Assert.Equal("Damaged", ImageCapture.lblContainerCondition.Text)
        Assert.Equal("No Markings", ImageCapture.lblContainerMarkings.Text)
        Assert.NotNull(ImageCapture.Image5)
        m_frmCapture.butAccept.PerformClick()

        ' An immediate upload writes into UploadImagePath\STL-1\<container ID>. Single asserts
        ' there is exactly one container folder, and its name gives the ID used in the file names.
        Dim strContainer As String = Directory.GetDirectories(Path.Combine(Settings.UploadImagePath, "STL-1")).Single
        Dim strID As String = Path.GetFileName(strContainer)
        For Each strSide As String In {"Side1", "Side2", "Side3", "Side4", "Top"}
            Using imgPhoto As Image = Image.FromFile(Path.Combine(strContainer, "STL-1_" & strID & "_" & strSide & ".jpg"))
                Assert.Equal(ImageFormat.Jpeg.Guid, imgPhoto.RawFormat.Guid)
                Assert.Equal(1024, imgPhoto.Width)
            End Using
        Next
        ' Index 1 is the first data row, after the header that clsCsv writes to a new file.
        ' Take(3) and Skip(5) together expect exactly 8 fields, the middle two left unchecked.
        Dim astrRow As String() = File.ReadAllLines(Path.Combine(Settings.UploadImagePath, "STL-1", "STL-1.csv"))(1).Split(","c)
        Assert.Equal({"STL-1", strID, "18.250"}, astrRow.Take(3))
        Assert.Equal({"Bucket", "Damaged", "1"}, astrRow.Skip(5))
        AssertReadyForNextContainer()
        ' An immediate upload keeps no record in the data store, so the completed stillage holds
        ' no containers.
        Assert.Equal(0, CompletedContainers().Rows.Count)
    End Sub

    <Fact>
    Public Sub AcceptWithDeferredUploadKeepsRecordAndPhotos()
        ' With a deferred upload, the record and its photos must stay in the stores, and no upload
        ' folder may be created.
        Settings.UploadImmediate = False
        Click(m_frmCapture.cobMarkings2)

        Capture()
        m_frmCapture.butAccept.PerformClick()

        Dim drContainer As DataRow = CompletedContainers().Rows.Cast(Of DataRow).Single
        Assert.True(CBool(drContainer("HasMarkings")))
        ' No container type was clicked in this test, so "Coffin Box" is the form's default type.
        Assert.Equal("Coffin Box", drContainer("ContainerType"))
        ' A jagged array of five. Passing each element ByRef lets LoadImagesData fill it in place.
        Dim aabytPhotos(4)() As Byte
        ImageStore.LoadImagesData(CInt(drContainer("ContainerID")), aabytPhotos(0), aabytPhotos(1), aabytPhotos(2), aabytPhotos(3), aabytPhotos(4))
        Assert.All(aabytPhotos, Sub(abytPhoto) Assert.NotNull(abytPhoto))
        Assert.False(Directory.Exists(Settings.UploadImagePath))
        AssertReadyForNextContainer()
    End Sub

    <Fact>
    Public Sub RejectDropsPhotos()
        Capture()
        m_frmCapture.butReject.PerformClick()

        AssertReadyForNextContainer()
        Assert.Equal(0, CompletedContainers().Rows.Count)
        Assert.False(Directory.Exists(Settings.UploadImagePath))
    End Sub

    ''' <summary>
    ''' TakePhoto throws at once, and opening and closing do nothing. This lets the camera be
    ''' swapped into a PhotoCapture without a device.
    ''' </summary>
    Private Class FailingCamera
        Inherits Camera

        Public Overrides Sub OpenDevice()
        End Sub
        Public Overrides Sub CloseDevice()
        End Sub
        Public Overrides Sub TakePhoto()
            Throw New IOException("The camera did not answer.")
        End Sub
        Protected Overrides Sub DoDispose()
        End Sub
    End Class

    <Fact>
    Public Sub CameraErrorReportsOnceAndResets()
        ' Interlocked is used because CaptureFailed may be raised off the test thread.
        Dim intFailures As Integer
        AddHandler ImageCapture.CaptureFailed, Sub(sender, e) Threading.Interlocked.Increment(intFailures)
        ImageCapture.pceSide2.CloseCamera()
        ImageCapture.pceSide2.OpenCamera(New FailingCamera)
        ImageCapture.pceSide4.CloseCamera()
        ImageCapture.pceSide4.OpenCamera(New FailingCamera)

        ' The click runs inside CloseMessageBox, whose returned caption is checked below. Two
        ' cameras fail here, yet exactly one CaptureFailed and one message box are expected.
        Dim strCaption As String = CloseMessageBox(Sub()
                                                       m_frmCapture.butCapture.PerformClick()
                                                       Assert.True(WaitFor(Function() m_frmCapture.butCapture.Visible))
                                                   End Sub)

        Assert.Equal("Image Capture Failed", strCaption)
        Assert.Equal(1, intFailures)
        AssertReadyForNextContainer()
    End Sub

    <Fact>
    Public Sub ClickingAPhotoShowsItLargeUntilClickedAgain()
        Capture()

        ' Clicking a side's photo hides the grid and shows that same Image object full size.
        ' Clicking the full view reverses both.
        Click(ImageCapture.pceSide3)
        Assert.True(ImageCapture.pbFullView.Visible)
        Assert.Same(ImageCapture.Image3, ImageCapture.pbFullView.Image)
        Assert.False(ImageCapture.tlpLayout.Visible)

        Click(ImageCapture.pbFullView)
        Assert.False(ImageCapture.pbFullView.Visible)
        Assert.True(ImageCapture.tlpLayout.Visible)
    End Sub

    <Fact>
    Public Sub OptionButtonChecksOnlyWithinItsGroup()
        ' Option buttons exclude each other only within their group box. Checking type 3 clears
        ' type 1 but leaves the default first condition and markings buttons checked.
        Click(m_frmCapture.cobContainerType3)

        Assert.True(m_frmCapture.cobContainerType3.Checked)
        Assert.False(m_frmCapture.cobContainerType1.Checked)
        Assert.True(m_frmCapture.cobCondition1.Checked)
        Assert.True(m_frmCapture.cobMarkings1.Checked)
    End Sub

End Class
