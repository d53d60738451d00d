Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Base of the tests: moves the real settings folder aside and puts it back afterwards, and sets
''' the globals as modMain.Main does, with the five emulator cameras and temporary folders.
''' </summary>
Public MustInherit Class StationTest
    Implements IDisposable

    Private ReadOnly m_strSettingsBackup As String = clsSettings.SettingsPath & ".test-backup"
    Protected ReadOnly TempPath As String = Path.Combine(Path.GetTempPath(), "sellavio-test-" & Guid.NewGuid.ToString("N"))
    Protected MainForm As frmMain

    Protected Sub New()
        If Directory.Exists(clsSettings.SettingsPath) Then Directory.Move(clsSettings.SettingsPath, m_strSettingsBackup)
        Directory.CreateDirectory(TempPath)
        Settings = New clsSettings
        Settings.CameraDevice1Port = "Emulator: Side 1"
        Settings.CameraDevice2Port = "Emulator: Side 2"
        Settings.CameraDevice3Port = "Emulator: Side 3"
        Settings.CameraDevice4Port = "Emulator: Side 4"
        Settings.CameraDevice5Port = "Emulator: Top"
        Settings.UploadImagePath = Path.Combine(TempPath, "upload")
        DataStore = New clsDataStore
        ImageStore = New clsImageStore
        WeightScale = New clsScale
    End Sub

    ''' <summary>
    ''' Opens the main window and the image window as modMain.Main does, without its message loop.
    ''' </summary>
    Protected Sub StartProgram()
        MainForm = New frmMain
        GetType(frmMain).Assembly.GetType("SellaVio.modMain").GetField("m_frmMain", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, MainForm)
        ImageCapture = New frmImageDisplay
        ImageCapture.Show()
        MainForm.Show()
        Application.DoEvents()
    End Sub

    Protected ReadOnly Property CurrentForm As Form
        Get
            Return DirectCast(GetType(frmMain).GetField("_m_frmCurrentForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(MainForm), Form)
        End Get
    End Property

    ''' <summary>
    ''' Pumps the message queue until the condition holds, for at most the given seconds.
    ''' </summary>
    Protected Shared Function WaitFor(fCondition As Func(Of Boolean), Optional dblSeconds As Double = 10) As Boolean
        Dim swWatch As Stopwatch = Stopwatch.StartNew
        Do Until fCondition()
            If swWatch.Elapsed.TotalSeconds > dblSeconds Then Return False
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Runs aOpen, which shows a modal form, and calls aInside with that form once it is up.
    ''' </summary>
    Protected Shared Sub WhileModal(strFormType As String, aOpen As Action, aInside As Action(Of Form))
        Using timWatch As New System.Windows.Forms.Timer With {.Interval = 100}
            AddHandler timWatch.Tick,
                Sub()
                    For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).ToList
                        If frmOpen.GetType.Name.Contains(strFormType) AndAlso frmOpen.Visible Then aInside(frmOpen)
                    Next
                End Sub
            timWatch.Start()
            aOpen()
            timWatch.Stop()
        End Using
    End Sub

    ''' <summary>
    ''' Runs the action, closes the message box it shows and returns the box's caption, or Nothing
    ''' when no box came up.
    ''' </summary>
    Protected Shared Function CloseMessageBox(aAction As Action) As String
        Dim strCaption As String = Nothing
        WhileModal("MessageBox", aAction, Sub(frmBox)
                                              strCaption = frmBox.Text
                                              frmBox.Close()
                                          End Sub)
        Return strCaption
    End Function

    ''' <summary>
    ''' Clicks a control that has no PerformClick, as a mouse click does.
    ''' </summary>
    Protected Shared Sub Click(ctlControl As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctlControl, {EventArgs.Empty})
    End Sub

    Protected Overridable Sub Finish()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Finish()
        If MainForm IsNot Nothing Then MainForm.Close() : MainForm.Dispose()
        If ImageCapture IsNot Nothing Then ImageCapture.Dispose() : ImageCapture = Nothing
        WeightScale.Dispose()
        If Directory.Exists(clsSettings.SettingsPath) Then Directory.Delete(clsSettings.SettingsPath, True)
        If Directory.Exists(m_strSettingsBackup) Then Directory.Move(m_strSettingsBackup, clsSettings.SettingsPath)
        Directory.Delete(TempPath, True)
    End Sub

End Class
