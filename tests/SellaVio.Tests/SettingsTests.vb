''' <summary>
''' Tests clsSettings persistence on disk. SaveSettings writes both the main and backup files.
''' LoadSettings returns a new instance holding the saved values and untouched ones, such as the top
''' camera set by the base class. Loading must succeed while other streams hold both files open for
''' reading with read sharing. When the main file is malformed XML, loading falls back to the
''' backup. With the backup deleted as well, it returns defaults: quality 90 and side-1 camera
''' "Disabled".
''' </summary>
Public Class SettingsTests
    Inherits StationTest

    <Fact>
    Public Sub SavedSettingsLoadBack()
        Settings.UploadImagePath = "/srv/upload"
        Settings.UploadImmediate = False
        Settings.ScaleStopBots = IO.Ports.StopBits.Two
        Settings.SaveSettings()

        Dim sLoaded As clsSettings = clsSettings.LoadSettings()

        Assert.Equal("/srv/upload", sLoaded.UploadImagePath)
        Assert.False(sLoaded.UploadImmediate)
        Assert.Equal(IO.Ports.StopBits.Two, sLoaded.ScaleStopBots)
        Assert.Equal("Emulator: Top", sLoaded.CameraDevice5Port)
    End Sub

    <Fact>
    Public Sub SettingsLoadWhileAnotherReaderHoldsTheFiles()
        Settings.UploadImageQuality = 42
        Settings.SaveSettings()

        Using fsMain As New FileStream(clsSettings.SettingsFile, FileMode.Open, FileAccess.Read, FileShare.Read),
              fsBackup As New FileStream(clsSettings.SettingsBackupFile, FileMode.Open, FileAccess.Read, FileShare.Read)
            Assert.Equal(42, clsSettings.LoadSettings().UploadImageQuality)
        End Using
    End Sub

    <Fact>
    Public Sub UnreadableFileFallsBackToBackupThenDefaults()
        Settings.UploadImageQuality = 42
        Settings.SaveSettings()
        File.WriteAllText(clsSettings.SettingsFile, "<Settings><broken")

        Assert.Equal(42, clsSettings.LoadSettings().UploadImageQuality)

        File.Delete(clsSettings.SettingsBackupFile)

        Dim sDefaults As clsSettings = clsSettings.LoadSettings()
        Assert.Equal(90, sDefaults.UploadImageQuality)
        Assert.Equal("Disabled", sDefaults.CameraDevice1Port)
    End Sub

End Class
