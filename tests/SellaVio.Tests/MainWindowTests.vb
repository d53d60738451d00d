''' <summary>
''' The main window's menu: Settings > Configuration... and File > Exit.
''' </summary>
Public Class MainWindowTests
    Inherits StationTest

    ''' <summary>
    ''' Device name the side-1 camera list must offer; choosing it is expected to make side-1
    ''' captures 640 pixels wide.
    ''' </summary>
    Private Const EOS_CAMERA As String = "EOS Camera: stand-in 1"

    <Fact>
    Public Sub SettingsOkSavesAndReopensCameras()
        StartProgram()
        Dim strUploadPath As String = Path.Combine(TempPath, "elsewhere")

        ' WhileModal starts a timer before the click, so its ticks run inside the dialog's modal
        ' loop and fill in the form; OK closes the dialog so PerformClick returns.
        WhileModal("frmSettings", Sub() MainForm.mnuSettingsConfiguration.PerformClick(),
                   Sub(frmOpen)
                       Dim frmDialog As frmSettings = DirectCast(frmOpen, frmSettings)
                       Assert.Contains(EOS_CAMERA, frmDialog.cmbCameraSide1.Items.Cast(Of String))
                       frmDialog.cmbCameraSide1.Text = EOS_CAMERA
                       frmDialog.txtUploadPath.Text = strUploadPath
                       frmDialog.rbUploadDeferred.Checked = True
                       frmDialog.nudUploadImageQuality.Value = 55
                       frmDialog.butOK.PerformClick()
                   End Sub)

        ' Reads from disk rather than the global, which shows that OK saved the file.
        Dim sSaved As clsSettings = clsSettings.LoadSettings()
        Assert.Equal(EOS_CAMERA, sSaved.CameraDevice1Port)
        Assert.Equal(strUploadPath, sSaved.UploadImagePath)
        Assert.False(sSaved.UploadImmediate)
        Assert.Equal(55, sSaved.UploadImageQuality)
        ' Saving also writes a backup file identical to the main one.
        Assert.Equal(File.ReadAllText(clsSettings.SettingsFile), File.ReadAllText(clsSettings.SettingsBackupFile))

        ImageCapture.CapturePhotos(1D, "Bucket", False, "Opened")
        ' Capture runs asynchronously, so messages are pumped until both side 1 and top have an
        ' image.
        Assert.True(WaitFor(Function() ImageCapture.Image1 IsNot Nothing AndAlso ImageCapture.Image5 IsNot Nothing))
        ' Width 640 shows side 1 now uses the newly chosen camera, while top stays at 1024.
        Assert.Equal(640, ImageCapture.Image1.Width)
        Assert.Equal(1024, ImageCapture.Image5.Width)
    End Sub

    <Fact>
    Public Sub SettingsCancelChangesNothing()
        StartProgram()

        WhileModal("frmSettings", Sub() MainForm.mnuSettingsConfiguration.PerformClick(),
                   Sub(frmOpen)
                       Dim frmDialog As frmSettings = DirectCast(frmOpen, frmSettings)
                       frmDialog.txtUploadPath.Text = "/nowhere"
                       frmDialog.cmbCameraSide1.Text = "Disabled"
                       frmDialog.butCancel.PerformClick()
                   End Sub)

        ' The global keeps the base-class values and no settings file exists, so Cancel neither
        ' applied nor saved the edits.
        Assert.Equal(Path.Combine(TempPath, "upload"), Settings.UploadImagePath)
        Assert.Equal("Emulator: Side 1", Settings.CameraDevice1Port)
        Assert.False(File.Exists(clsSettings.SettingsFile))
    End Sub

    <Fact>
    Public Sub FileExitEndsTheProcess()
        ' Written to the settings file because the launched process has its own globals and only
        ' shares what is on disk.
        Settings.CameraDevice1Port = EOS_CAMERA
        Settings.SaveSettings()
        ' Runs the built executable under mono as a separate process, so its exit and exit code
        ' can be observed.
        Dim psiProgram As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SellaVio.exe") & """") With {.UseShellExecute = False}

        Using prcProgram As Process = Process.Start(psiProgram)
            ' Waits for the window titled "Package Capture", then clicks two fixed screen points
            ' to open File and choose Exit; moving the menu breaks this.
            Using prcClick As Process = Process.Start("xdotool", "search --sync --name ""Package Capture"" sleep 2 mousemove 28 14 click 1 sleep 1 mousemove 40 40 click 1")
                Assert.True(prcClick.WaitForExit(60000))
            End Using

            Assert.True(prcProgram.WaitForExit(20000))
            ' Exit code 0 means the program shut down normally after Exit.
            Assert.Equal(0, prcProgram.ExitCode)
        End Using
    End Sub

End Class
