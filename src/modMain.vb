''' <summary>
''' Main creates the shared objects in order, runs the main form, then releases them. The navigation
''' helpers forward to that form.
''' </summary>
Module modMain
    Private m_frmMain As frmMain

    <MTAThread()>
    Public Sub Main()
        Application.EnableVisualStyles()
        ' Loaded first because the clsScale constructor reads Settings.
        Settings = clsSettings.LoadSettings()
        DataStore = New clsDataStore
        ImageStore = New clsImageStore
        WeightScale = New clsScale
        m_frmMain = New frmMain
        ImageCapture = New frmImageDisplay
        ImageCapture.Show()
        ' Blocks until the main form closes.
        Application.Run(m_frmMain)
        ImageStore = Nothing
        ImageCapture.Hide()
        ImageCapture.Dispose()
        ImageCapture = Nothing
        m_frmMain.Dispose()
        m_frmMain = Nothing
    End Sub

    Public Sub PushForm(frmForm As Form)
        m_frmMain.PushForm(frmForm)
    End Sub

    Public Sub ReplaceForm(frmForm As Form)
        m_frmMain.ReplaceForm(frmForm)
    End Sub

    Public Sub PopForm(frmForm As Form)
        m_frmMain.PopForm(frmForm)
    End Sub

End Module
