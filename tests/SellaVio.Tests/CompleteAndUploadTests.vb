''' <summary>
''' Completing a stillage and the upload screen, with records kept for a deferred upload.
''' </summary>
Public Class CompleteAndUploadTests
    Inherits StationTest

    ''' <summary>
    ''' Starts a stillage and keeps a record with five photos for it, as a deferred Accept does.
    ''' </summary>
    Private Function KeepRecord(strRfid As String) As Integer
        ' Only the first call for a stillage starts it. Later calls add to whatever stillage is
        ' active, whatever RFID they are given.
        If Not DataStore.HasActiveStillage Then DataStore.StartStillage(strRfid)
        Dim intID As Integer = DataStore.AddContainer(4.5D, "Bucket", False, "Opened")
        ' One bitmap serves all five sides. Its Using ends only after StoreImages has written the
        ' JPEG files.
        Using bmpPhoto As New Bitmap(64, 48)
            ImageStore.StoreImages(intID, bmpPhoto, bmpPhoto, bmpPhoto, bmpPhoto, bmpPhoto)
        End Using
        Return intID
    End Function

    <Fact>
    Public Sub CompleteWithoutRecordsRemovesStillagesAndStartsAnew()
        ' OLD is completed with no containers, and NEW is active with none. Completing NEW must
        ' then remove both stillages and return to the start screen, since nothing is left to
        ' upload.
        DataStore.StartStillage("OLD")
        DataStore.CompleteStillage()
        DataStore.StartStillage("NEW")
        StartProgram()

        Assert.IsType(Of frmCaptureContainer)(CurrentForm).butCompleteStillage.PerformClick()

        Assert.IsType(Of frmStartStillage)(CurrentForm)
        Assert.Empty(DataStore.GetCompletedStillages())
        Assert.False(DataStore.HasActiveStillage)
    End Sub

    <Fact>
    Public Sub SecondStillageAfterCompleteWeighsAndUploads()
        StartProgram()
        For Each strRfid As String In {"STL-A", "STL-B"}
            Dim frmStart As frmStartStillage = Assert.IsType(Of frmStartStillage)(CurrentForm)
            frmStart.txtStillageRfid.Text = strRfid
            frmStart.butStartStillage.PerformClick()
            ' STL-A is completed at once with no containers, so the loop's second pass finds the
            ' start screen again and starts STL-B.
            If strRfid = "STL-A" Then Assert.IsType(Of frmCaptureContainer)(CurrentForm).butCompleteStillage.PerformClick()
        Next
        Dim frmCapture As frmCaptureContainer = Assert.IsType(Of frmCaptureContainer)(CurrentForm)

        Using slLine As New ScaleLine
            slLine.Connect(WeightScale)
            slLine.Send(WeightScale, "7.125" & vbCr)
        End Using
        Assert.True(WaitFor(Function() frmCapture.lblWeight.Text = "7.125 Kg"))
        frmCapture.butCapture.PerformClick()
        Assert.True(WaitFor(Function() frmCapture.butAccept.Visible))
        frmCapture.butAccept.PerformClick()

        Dim strContainer As String = Directory.GetDirectories(Path.Combine(Settings.UploadImagePath, "STL-B")).Single
        ' Five side files are expected, all named after STL-B and none after STL-A.
        Assert.Equal(5, Directory.GetFiles(strContainer, "STL-B_*.jpg").Length)
        Assert.StartsWith("STL-B,", File.ReadAllLines(Path.Combine(Settings.UploadImagePath, "STL-B", "STL-B.csv"))(1))
    End Sub

    <Fact>
    Public Sub UploadScreenSendsEveryCompletedStillage()
        ' Two records go to STL-A, and a third, after STL-A is completed, goes to STL-B.
        ' StartProgram then finds completed stillages and opens the upload screen.
        Dim intFirst As Integer = KeepRecord("STL-A")
        KeepRecord("STL-A")
        DataStore.CompleteStillage()
        Dim intThird As Integer = KeepRecord("STL-B")
        DataStore.CompleteStillage()
        StartProgram()

        Dim frmUploading As frmUpload = Assert.IsType(Of frmUpload)(CurrentForm)
        Assert.True(WaitFor(Function() frmUploading.lblUploadCaption.Text = "Upload complete."))
        ' The counter shows the last stillage uploaded, STL-B, which holds one container.
        Assert.Equal("Container 1/1", frmUploading.lblContainer.Text)
        Assert.True(WaitFor(Function() TypeOf CurrentForm Is frmStartStillage))

        Assert.True(File.Exists(Path.Combine(Settings.UploadImagePath, "STL-A", intFirst.ToString, "STL-A_" & intFirst & "_Top.jpg")))
        Assert.True(File.Exists(Path.Combine(Settings.UploadImagePath, "STL-B", intThird.ToString, "STL-B_" & intThird & "_Side1.jpg")))
        ' Three lines: the header plus the two STL-A rows.
        Assert.Equal(3, File.ReadAllLines(Path.Combine(Settings.UploadImagePath, "STL-A", "STL-A.csv")).Length)
        Assert.Empty(DataStore.GetCompletedStillages())
        Dim abytSide1 As Byte() = Nothing, abytTop As Byte() = Nothing
        ' A literal Nothing passed ByRef only fills a temporary. Side1 being Nothing shows the
        ' uploaded container's photos were removed from the image store.
        ImageStore.LoadImagesData(intThird, abytSide1, Nothing, Nothing, Nothing, abytTop)
        Assert.Null(abytSide1)
    End Sub

    <Fact>
    Public Sub CompleteWithRecordsUploadsAndShowsErrors()
        Dim intID As Integer = KeepRecord("STL-C")
        ' A file takes the place of the upload folder's parent, so creating the upload folder
        ' fails with an IOException.
        File.WriteAllText(Path.Combine(TempPath, "not-a-folder"), "")
        Settings.UploadImagePath = Path.Combine(TempPath, "not-a-folder", "upload")
        StartProgram()

        Assert.IsType(Of frmCaptureContainer)(CurrentForm).butCompleteStillage.PerformClick()

        Dim frmUploading As frmUpload = Assert.IsType(Of frmUpload)(CurrentForm)
        Assert.True(WaitFor(Function() frmUploading.pnlError.Visible))
        Assert.StartsWith("IOException", frmUploading.txtErrorText.Text)
        ' The failed upload keeps the completed stillage's record pending.
        Assert.True(DataStore.AreUploadsPending())

        frmUploading.butClose.PerformClick()
        Assert.IsType(Of frmStartStillage)(CurrentForm)
    End Sub

End Class
