''' <summary>
''' Hosts a stack of child forms inside the main window, showing only the top one in pnlContainer
''' and mirroring its caption in the title bar. PushForm embeds and shows a form, PopForm removes
''' one and reveals the form directly beneath it, and ReplaceForm swaps the top. A child that closes
''' itself is popped through the FormClosed handler, and the main window closes once the stack is
''' empty. Stack changes and the current-form field are guarded by SyncLock on the window.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' Ordered bottom to top; the last item is the top of the stack.
    ''' </summary>
    Private m_lstFormStack As New List(Of Form)
    ''' <summary>
    ''' The visible child; it becomes Nothing when activation is given no new form.
    ''' </summary>
    Private WithEvents m_frmCurrentForm As Form

    Private Sub frmMain_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Use primary display for fullscreen
        Dim bFullScreen As Boolean
        ' Only the primary screen is used; if no screen reports Primary, the window stays a normal
        ' sizable window.
        For Each scrDisplay In Screen.AllScreens
            ' Use primary screen
            If scrDisplay.Primary Then
                ' Do fullscreen
                Me.ShowIcon = False
                Me.MaximizeBox = False
                Me.MinimizeBox = False
                Me.ControlBox = False
                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
                Me.StartPosition = FormStartPosition.Manual
                Me.ShowInTaskbar = True
                Me.TopMost = True
                Me.Location = scrDisplay.Bounds.Location
                Me.ClientSize = scrDisplay.Bounds.Size
                bFullScreen = True
                Exit For
            End If
        Next

        ' Do not use fullscreen
        If Not bFullScreen Then
            Me.WindowState = System.Windows.Forms.FormWindowState.Normal
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        End If

        ' Load initial screen
        If modGlobals.DataStore.HasActiveStillage Then
            ' Active stillage will be in progress so the container form is the initial one
            Me.PushForm(New frmCaptureContainer)
        ElseIf modGlobals.DataStore.GetCompletedStillages.Count > 0 Then
            ' At least one stillage was completed, which can be uploaded
            Me.PushForm(New frmUpload)
        Else
            ' No previous stillage was in progress nor completed, so start a new stillage
            Me.PushForm(New frmStartStillage)
        End If
    End Sub

    Private Sub frmMain_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Unloading removes each form's FormClosed handler before closing it, so this teardown
        ' does not re-enter PopForm.
        Me.ClearFormStack()
        ' The image window's cameras close here, while the EOS SDK still runs; it terminates at
        ' ApplicationExit, before Main's teardown.
        modGlobals.ImageCapture.Dispose()
    End Sub

    Private Sub Form_TextChanged(sender As Object, e As System.EventArgs)
        SyncLock Me
            ' The title follows the current form rather than the sender, so a hidden form changing
            ' its caption leaves the title unchanged.
            Me.Text = "Package Capture - " & m_frmCurrentForm.Text
        End SyncLock

    End Sub

    Private Sub Form_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs)
        ' A child closing itself is removed from the stack, and the form beneath it is shown.
        Me.PopForm(sender)
    End Sub

    Public Sub PushForm(frmForm As Form)
        SyncLock Me
            Me.LoadForm(frmForm)
            m_lstFormStack.Add(frmForm)
            ' The form just added is the last item, so it becomes the visible one.
            Me.ActivateForm(m_lstFormStack.Item(m_lstFormStack.Count - 1))
        End SyncLock

    End Sub

    Public Sub ReplaceForm(frmForm As Form)
        If frmForm IsNot Nothing Then
            Dim frmOriginalForm As Form
            ' The old top is captured first and popped after the push, so the stack never empties
            ' during the swap, which would close the main window.
            SyncLock Me
                If m_lstFormStack.Count > 0 Then
                    frmOriginalForm = m_lstFormStack.Item(m_lstFormStack.Count - 1)
                Else
                    frmOriginalForm = Nothing
                End If
            End SyncLock

            PushForm(frmForm)
            If frmOriginalForm IsNot Nothing Then
                PopForm(frmOriginalForm)
            End If
        End If
    End Sub

    Public Sub PopForm(frmForm As Form)
        Dim frmPreviousForm As Form = Nothing
        SyncLock Me
            If frmForm Is m_frmCurrentForm Then
                ' Keeps the last entry other than the popped form, the one directly below it; with
                ' [A, B, C], popping C activates B, and popping a lone form passes Nothing, which
                ' only hides it.
                For Each frmStackForm As Form In m_lstFormStack
                    If frmForm IsNot frmStackForm Then
                        frmPreviousForm = frmStackForm
                    End If
                Next

                Me.ActivateForm(frmPreviousForm)
            End If

            If frmForm IsNot Nothing Then
                Me.UnloadForm(frmForm)
                m_lstFormStack.Remove(frmForm)
            End If

            If m_lstFormStack.Count = 0 Then
                ' An empty stack closes the main window, running FormClosing.
                Me.Close()
            End If
        End SyncLock

    End Sub

    Private Sub ClearFormStack()
        Dim frmForm As Form
        SyncLock Me
            ' Hides the visible form and clears the current-form field before the forms are
            ' disposed.
            Me.ActivateForm(Nothing)
            For Each frmForm In m_lstFormStack
                Me.UnloadForm(frmForm)
            Next

            m_lstFormStack.Clear()
        End SyncLock

    End Sub

    Private Sub LoadForm(frmForm As Form)
        AddHandler frmForm.TextChanged, AddressOf Form_TextChanged
        AddHandler frmForm.FormClosed, AddressOf Form_FormClosed
        ' Embeds the form in pnlContainer as a borderless, fill-docked page rather than a separate
        ' window.
        frmForm.MdiParent = Me
        frmForm.Parent = Me.pnlContainer
        frmForm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        frmForm.Dock = DockStyle.Fill
    End Sub

    Private Sub UnloadForm(frmForm As Form)
        ' Handlers come off before Close, so the FormClosed event it raises does not call PopForm
        ' again.
        RemoveHandler frmForm.TextChanged, AddressOf Form_TextChanged
        RemoveHandler frmForm.FormClosed, AddressOf Form_FormClosed
        frmForm.Parent = Nothing
        frmForm.MdiParent = Nothing
        frmForm.Close()
        frmForm.Dispose()
    End Sub

    Private Sub ActivateForm(frmNewForm As Form)
        Dim frmOldForm As Form = m_frmCurrentForm
        If frmNewForm IsNot Nothing Then
            ' The new form is shown before the old one is hidden, so the panel is never left blank
            ' between them.
            frmNewForm.Show()
            frmNewForm.BringToFront()
            m_frmCurrentForm = frmNewForm
            Me.Text = "Package Capture - " & frmNewForm.Text
        End If

        If frmOldForm IsNot Nothing Then
            frmOldForm.Hide()
            ' True only when no new form was given, leaving no current form.
            If frmOldForm Is m_frmCurrentForm Then
                m_frmCurrentForm = Nothing
            End If
        End If
    End Sub

    Private Sub mnuFileExit_Click(sender As Object, e As EventArgs) Handles mnuFileExit.Click
        Me.Close()
    End Sub

    Private Sub mnuSettingsConfiguration_Click(sender As Object, e As EventArgs) Handles mnuSettingsConfiguration.Click
        Using frmSettings As New frmSettings
            ' Modal over the main window; Using disposes the dialog after it closes.
            frmSettings.ShowDialog(Me)
        End Using
    End Sub
End Class
