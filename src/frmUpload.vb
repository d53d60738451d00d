Imports System.ComponentModel

Public Class frmUpload

    Private WithEvents m_bwUploadWorker As BackgroundWorker

    ''' <summary>
    ''' When form loads, create and start a BackgroundWorker.
    ''' </summary>
    Private Sub frmUpload_Load( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles MyBase.Load

        Call SetFormMode(False)

        m_bwUploadWorker = New BackgroundWorker
        m_bwUploadWorker.WorkerReportsProgress = True
        m_bwUploadWorker.WorkerSupportsCancellation = True
        ' The upload runs off the UI thread, while ProgressChanged and RunWorkerCompleted are
        ' raised back on the UI thread.
        m_bwUploadWorker.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' If the form is resized, we need to recenter the progress panels.
    ''' </summary>
    Private Sub frmUpload_Resize( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles Me.Resize

        Dim intHeight As Integer
        Dim intWidth As Integer
        Dim intLeft As Integer
        Dim intTop As Integer

        intWidth = Me.ClientSize.Width
        intHeight = Me.ClientSize.Height - lblTitle.Height

        ' For example, a 981x665 client, a 60-high title and a 690x256 panel give left CInt(145.5)
        ' = 146 and top CInt(174.5) + 60 = 234.
        intLeft = CInt((intWidth - pnlUpload.Width) / 2)
        intTop = CInt(((intHeight - pnlUpload.Height) / 2) + lblTitle.Height)

        pnlUpload.Location = New Point(intLeft, intTop)
        ' Both panels share one position because SetFormMode shows only one of them.
        pnlError.Location = New Point(intLeft, intTop)

    End Sub

#Region " Upload user interface "

    ''' <summary>
    ''' Sets the mode of the form.
    ''' Only one panel is visible at a time.
    ''' </summary>
    Private Sub SetFormMode(ByVal blnError As Boolean)

        pnlError.Visible = blnError
        pnlUpload.Visible = Not blnError

    End Sub

    ''' <summary>
    ''' Set the progress bars.
    ''' </summary>
    ''' <param name="usStatus">
    ''' The new progress.
    ''' </param>
    Private Sub SetProgress(ByVal usStatus As UploadStatus)

        ' Set the caption text.
        lblStillage.Text = _
            "Stillage " & CStr(usStatus.UploadStillageCount + 1) & _
            "/" & CStr(usStatus.UploadStillageTotal)

        lblContainer.Text = _
            "Container " & CStr(usStatus.UploadContainerCount + 1) & _
            "/" & CStr(usStatus.UploadContainerTotal)

        ' Set progress bar.
        pbStillageProgress.Maximum = usStatus.UploadContainerTotal
        pbStillageProgress.Value = usStatus.UploadContainerCount

    End Sub

#End Region

#Region " Upload worker "

    ''' <summary>
    ''' Upload all completed stillages to the upload folder.
    ''' </summary>
    Private Sub m_bwUploadWorker_DoWork( _
            ByVal sender As System.Object, _
            ByVal e As System.ComponentModel.DoWorkEventArgs) _
            Handles m_bwUploadWorker.DoWork

        Dim usStatus As New UploadStatus
        Dim lstStillageIDs As List(Of Integer)
        Dim clsData As New clsUpload.UploadData
        Dim dtbContainers As DataTable

        Dim intStillageID As Integer
        Dim drRow As DataRow
        Dim abytSide1() As Byte = Nothing
        Dim abytSide2() As Byte = Nothing
        Dim abytSide3() As Byte = Nothing
        Dim abytSide4() As Byte = Nothing
        Dim abytTop() As Byte = Nothing

        ' If cancellation is pending, terminate immediately.
        If m_bwUploadWorker.CancellationPending Then Return

        ' Get completed stillages list.
        lstStillageIDs = DataStore.GetCompletedStillages

        ' Set items count.
        usStatus.UploadStillageTotal = lstStillageIDs.Count
        usStatus.UploadStillageCount = 0

        Using clsUploader As New clsUpload

            ' Step through each one.
            For Each intStillageID In lstStillageIDs

                ' If cancellation is pending, terminate immediately.
                If m_bwUploadWorker.CancellationPending Then Return

                ' Get RFID.
                clsData.RFID = DataStore.GetStillageRfid(intStillageID)

                ' Get list of containers for this stillage.
                dtbContainers = DataStore.GetContainersForExport(intStillageID)

                ' The counts and the progress bar cover only the current stillage's containers and
                ' restart at 0 for each stillage.
                usStatus.UploadContainerTotal = dtbContainers.Rows.Count
                usStatus.UploadContainerCount = 0
                ' UploadStatus is a structure, so every report passes a copy of the counts as they
                ' are when it is made.
                m_bwUploadWorker.ReportProgress(0, usStatus)

                ' Step through each container.
                For Each drRow In dtbContainers.Rows

                    ' If cancellation is pending, terminate immediately.
                    If m_bwUploadWorker.CancellationPending Then Return

                    ' Report progress.
                    m_bwUploadWorker.ReportProgress(0, usStatus)

                    ' Fill container data.
                    clsData.SetProperties(drRow)

                    ' Get images.
                    ImageStore.LoadImagesData(CInt(drRow("ContainerID")), abytSide1, abytSide2, abytSide3, abytSide4, abytTop)
                    ' Upload runs before any local removal, so a container is deleted only after
                    ' Upload returns without throwing. An exception ends DoWork and reaches
                    ' RunWorkerCompleted as e.Error, and the failed container and everything after
                    ' it stay stored.
                    clsData.SetImages( _
                        abytSide1, abytSide2, abytSide3, abytSide4, abytTop)


                    ' Upload the record and its images.
                    clsUploader.Upload(clsData)

                    ' Remove container from image data store and containers database.
                    ImageStore.RemoveContainer(CInt(drRow("ContainerID")))
                    DataStore.RemoveContainer(CInt(drRow("ContainerID")))

                    ' Track progress.
                    usStatus.UploadContainerCount += 1
                Next

                ' A stillage is removed only after all its containers were sent and removed, so a
                ' failure part-way leaves the stillage in place.
                DataStore.RemoveStillage(intStillageID)

                usStatus.UploadStillageCount += 1

            Next
        End Using

        ' After the loops the stillage count equals its total and the container count equals the
        ' last stillage's total. With no stillages both totals are 0.
        m_bwUploadWorker.ReportProgress(0, usStatus)

    End Sub

    Private Sub m_bwUploadWorker_ProgressChanged( _
        ByVal sender As System.Object, _
        ByVal e As System.ComponentModel.ProgressChangedEventArgs) _
        Handles m_bwUploadWorker.ProgressChanged

        ' Update progress bars.
        Dim usStatus As UploadStatus

        usStatus = CType(e.UserState, UploadStatus)

        ' Set the caption text.
        lblStillage.Text = _
            "Stillage " & _
            CStr(Math.Min(usStatus.UploadStillageCount + 1, usStatus.UploadStillageTotal)) & _
            "/" & CStr(usStatus.UploadStillageTotal)

        ' Math.Min keeps the final report in range: 12 of 12 containers sent gives "Container
        ' 12/12" instead of "13/12". With a total of 0 it shows "0/0".
        lblContainer.Text = _
            "Container " & _
            CStr(Math.Min(usStatus.UploadContainerCount + 1, usStatus.UploadContainerTotal)) & _
            "/" & CStr(usStatus.UploadContainerTotal)

        ' Set progress bar.
        pbStillageProgress.Maximum = usStatus.UploadContainerTotal
        ' Maximum is set before Value, so Value stays within 0..Maximum.
        pbStillageProgress.Value = usStatus.UploadContainerCount

    End Sub

    Private Sub m_bwUploadWorker_RunWorkerCompleted( _
        ByVal sender As System.Object, _
        ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) _
        Handles m_bwUploadWorker.RunWorkerCompleted

        If e.Cancelled Then
            ' User cancelled. Do nothing.

        ElseIf e.Error IsNot Nothing Then
            ' Error occurred. Warn user.
            Call SetFormMode(True)

            ' The exception type name goes first, so the error stays identifiable even when the
            ' message is vague.
            txtErrorText.Text = _
                e.Error.GetType().Name & _
                ControlChars.NewLine & _
                e.Error.Message

        Else
            ' We're all done!
            pbStillageProgress.Value = pbStillageProgress.Maximum
            lblUploadCaption.Text = "Upload complete."
            ' The 2000 ms interval leaves "Upload complete." on screen for about two seconds. Tick
            ' disables the timer, so the form is replaced once.
            timComplete.Enabled = True

        End If

    End Sub

    ' Create a structure to represent the current status of the upload.
    Private Structure UploadStatus

        Public UploadStillageCount As Integer
        Public UploadStillageTotal As Integer

        Public UploadContainerCount As Integer
        Public UploadContainerTotal As Integer

    End Structure

#End Region

    Private Sub timComplete_Tick( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles timComplete.Tick

        ' Upload complete.
        timComplete.Enabled = False

        Call ReplaceForm(New frmStartStillage)

    End Sub

    Private Sub butClose_Click( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles butClose.Click

        ' After a failed upload, an active stillage returns to capturing instead of starting a new
        ' one.
        If DataStore.HasActiveStillage Then
            Call ReplaceForm(New frmCaptureContainer)
        Else
            Call ReplaceForm(New frmStartStillage)
        End If

    End Sub

End Class
