Public Class frmStartStillage

    ''' <summary>
    ''' RFID readers type into the text box and press Enter, which presses this AcceptButton.
    ''' </summary>
    Private Sub butStartStillage_Click(sender As Object, e As EventArgs) Handles butStartStillage.Click
        Dim strRfid As String = txtStillageRfid.Text.Trim()

        If strRfid.Length = 0 Then
            MsgBox("Please type or scan the stillage RFID.", MsgBoxStyle.Exclamation, "Start Stillage")
            txtStillageRfid.Focus()
            Exit Sub
        End If

        DataStore.StartStillage(strRfid)
        ReplaceForm(New frmCaptureContainer)
    End Sub

End Class
