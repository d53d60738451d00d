' Records containers onto the current stillage one at a time. Pressing Capture freezes the scale
' weight and the radio-button choices and asks the shared image window to take photos; the user
' then accepts or rejects them. Accepting either uploads the container at once or stores it and
' its images locally. A locked capture state stops scale events from changing the displayed weight
' between Capture and the accept, reject or failure that ends it. Scale and image-window events
' are moved onto the UI thread with BeginInvoke when they arrive from another thread.
Imports System.Security.Principal


Public Class frmCaptureContainer

    ''' <summary>
    ''' The state goes from Idle to Capturing on Capture, to CaptureReady when the photos complete,
    ''' and back to Idle on accept, reject or a failed capture.
    ''' </summary>
    Private Enum CaptureStateEnum
        Idle
        Capturing
        CaptureReady
    End Enum

    Private WithEvents m_sScale As clsScale
    Private WithEvents m_idImageCapture As frmImageDisplay


    Private m_cseCaptureState As CaptureStateEnum = CaptureStateEnum.Idle
    ''' <summary>
    ''' The lock is needed because m_sScale_WeightReceived reads the state on whatever thread raises
    ''' the scale event, while the UI thread writes it.
    ''' </summary>
    Private Property CaptureState() As CaptureStateEnum
        Get
            Dim cseTemp As CaptureStateEnum

            SyncLock Me
                cseTemp = m_cseCaptureState
            End SyncLock
            Return cseTemp
        End Get
        Set(ByVal cseState As CaptureStateEnum)
            SyncLock Me
                m_cseCaptureState = cseState
            End SyncLock
        End Set
    End Property
    ''' <summary>
    ''' These four hold the snapshot taken in butCapture_Click; butAccept_Click saves them rather
    ''' than re-reading the scale or controls, so the record matches what was photographed.
    ''' </summary>
    Private m_decCaptureWeight As Decimal
    Private m_strCaptureContainerType As String
    Private m_blnCaptureMarkings As Boolean
    Private m_strCaptureCondition As String

    Private Sub frmCaptureContainer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        m_sScale = WeightScale
        ' Shows the scale's last reading at once instead of leaving the label blank until the next
        ' scale event.
        WeightReceived(m_sScale.LastWeight)

        m_idImageCapture = ImageCapture

        lblStillageRfid.Text = DataStore.StillageRfid
    End Sub

    Private Sub frmCaptureContainer_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' The image window and the scale outlive this screen, so their events must stop reaching it.
        m_sScale = Nothing
        m_idImageCapture = Nothing
    End Sub

    Private Sub butCompleteStillage_Click(sender As Object, e As EventArgs) Handles butCompleteStillage.Click
        Try
            ' On failure the screen stays as it is and no stillages are removed.
            DataStore.CompleteStillage()
        Catch exError As Exception
            MsgBox("Failed to complete stillage." + vbCrLf + vbCrLf + exError.Message, MsgBoxStyle.Critical, "Error")
            Exit Sub
        End Try

        ' Pending uploads take priority; completed stillages are only removed locally when nothing
        ' is left to upload.
        If DataStore.AreUploadsPending() Then
            ' Need to do some uploads first
            ReplaceForm(New frmUpload)

        Else

            Dim aintCompletedStillageIDs As List(Of Integer)
            aintCompletedStillageIDs = DataStore.GetCompletedStillages()
            If aintCompletedStillageIDs.Count > 0 Then
                For Each intStillageId As Integer In aintCompletedStillageIDs
                    DataStore.RemoveStillage(intStillageId)
                Next
            End If

            ' Return to Start Stillage Screen
            ReplaceForm(New frmStartStillage)
        End If

    End Sub

    Private Sub butCapture_Click(sender As Object, e As EventArgs) Handles butCapture.Click

        ' The state is set before the weight is read, so scale events are ignored from here on and
        ' cannot replace the frozen value on the label.
        CaptureState = CaptureStateEnum.Capturing

        ' Prevent user changing screen controls
        m_decCaptureWeight = m_sScale.LastWeight
        m_strCaptureContainerType = GetSelectedContainerType()
        m_blnCaptureMarkings = GetSelectedMarkings()
        m_strCaptureCondition = GetSelectedCondition()

        gbContainerType.Enabled = False
        gbMarkings.Enabled = False
        gbCondition.Enabled = False
        butCapture.Enabled = False

        ' Disable capture button
        butCapture.Visible = False

        ' Update display in case user is there to see it
        WeightReceived(m_decCaptureWeight)

        ' The form now waits in Capturing with every action button hidden or disabled, until the
        ' image window raises CaptureComplete or CaptureFailed.
        m_idImageCapture.CapturePhotos(m_decCaptureWeight, m_strCaptureContainerType, m_blnCaptureMarkings, m_strCaptureCondition)
    End Sub

    Private Sub m_idImageCapture_CaptureComplete(sender As Object, e As frmImageDisplay.CaptureCompleteEventArgs) Handles m_idImageCapture.CaptureComplete
        If Me.InvokeRequired Then
            ' BeginInvoke queues the call on the UI thread without blocking the thread that raised
            ' the event.
            Me.BeginInvoke(New OnCaptureCompleteDelegate(AddressOf OnCaptureComplete))

        Else
            OnCaptureComplete()

        End If
    End Sub

    Private Delegate Sub OnCaptureCompleteDelegate()
    Private Sub OnCaptureComplete()

        ' CaptureReady still blocks scale updates, so the label keeps the captured weight while
        ' the user decides.
        CaptureState = CaptureStateEnum.CaptureReady

        butAccept.Visible = True
        butReject.Visible = True

    End Sub

    Private Sub m_idImageCapture_CaptureFailed(sender As Object, e As EventArgs) Handles m_idImageCapture.CaptureFailed
        If Me.InvokeRequired Then
            Me.BeginInvoke(New OnCaptureFailedDelegate(AddressOf OnCaptureFailed))

        Else
            OnCaptureFailed()

        End If
    End Sub

    Private Delegate Sub OnCaptureFailedDelegate()
    Private Sub OnCaptureFailed()
        MessageBox.Show(Me, "One or more photos failed to capture. Please try again." + vbCrLf + vbCrLf + "If the photos continue to fail to capture, please contact your IT department.", "Image Capture Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
        ' The failed photos are discarded and the controls are restored exactly as on reject, so
        ' the user can retry with the same choices.
        m_idImageCapture.ClearCapture()

        gbContainerType.Enabled = True
        gbMarkings.Enabled = True
        gbCondition.Enabled = True
        butCapture.Enabled = True

        butCapture.Visible = True
        butAccept.Visible = False
        butReject.Visible = False

        CaptureState = CaptureStateEnum.Idle
    End Sub

    Private Sub butAccept_Click(sender As Object, e As EventArgs) Handles butAccept.Click

        If Settings.UploadImmediate Then
            Using clsUploader As New clsUpload
                Dim clsData As clsUpload.UploadData
                ' AddContainer supplies the id used as BarcodeID below, and the container is
                ' removed again straight away; the data itself goes only into the upload.
                Dim intContainerID As Integer = DataStore.AddContainer(m_decCaptureWeight, m_strCaptureContainerType, m_blnCaptureMarkings, m_strCaptureCondition)

                DataStore.RemoveContainer(intContainerID)

                clsData = New clsUpload.UploadData
                clsData.RFID = DataStore.StillageRfid
                clsData.BarcodeID = intContainerID
                clsData.Weight = m_decCaptureWeight
                clsData.Username = WindowsIdentity.GetCurrent.Name
                clsData.DateTime = Date.Now
                clsData.ContainerType = m_strCaptureContainerType
                clsData.Condition = m_strCaptureCondition
                ' The flag is inverted: with cobMarkings2 checked, m_blnCaptureMarkings is True
                ' and NoMarkings is sent as False.
                clsData.NoMarkings = Not m_blnCaptureMarkings

                ' A missing image leaves its field unset; Image1 to Image4 are the sides and
                ' Image5 is sent as the top view.
                If m_idImageCapture.Image1 IsNot Nothing Then
                    clsData.ImageSide1 = clsImageStore.ImageToByteArray(m_idImageCapture.Image1)
                End If
                If m_idImageCapture.Image2 IsNot Nothing Then
                    clsData.ImageSide2 = clsImageStore.ImageToByteArray(m_idImageCapture.Image2)
                End If
                If m_idImageCapture.Image3 IsNot Nothing Then
                    clsData.ImageSide3 = clsImageStore.ImageToByteArray(m_idImageCapture.Image3)
                End If
                If m_idImageCapture.Image4 IsNot Nothing Then
                    clsData.ImageSide4 = clsImageStore.ImageToByteArray(m_idImageCapture.Image4)
                End If
                If m_idImageCapture.Image5 IsNot Nothing Then
                    clsData.ImageTop = clsImageStore.ImageToByteArray(m_idImageCapture.Image5)
                End If

                ' If Upload throws, the reset below is skipped, so Accept and Reject stay visible
                ' and the state stays CaptureReady.
                clsUploader.Upload(clsData)
            End Using

        Else
            Dim intContainerID As Integer = DataStore.AddContainer(m_decCaptureWeight, m_strCaptureContainerType, m_blnCaptureMarkings, m_strCaptureCondition)
            ' All five images are passed in order, including any that are Nothing.
            ImageStore.StoreImages(intContainerID, m_idImageCapture.Image1, m_idImageCapture.Image2, m_idImageCapture.Image3, m_idImageCapture.Image4, m_idImageCapture.Image5)
        End If

        ' Capture more 
        butCapture.Visible = True
        butAccept.Visible = False
        butReject.Visible = False

        ' Clearing happens only after the images have been converted or stored above.
        m_idImageCapture.ClearCapture()

        gbContainerType.Enabled = True
        gbMarkings.Enabled = True
        gbCondition.Enabled = True
        butCapture.Enabled = True

        CaptureState = CaptureStateEnum.Idle
    End Sub

    ''' <summary>
    ''' Nothing is saved; the snapshot fields are overwritten on the next Capture.
    ''' </summary>
    Private Sub butReject_Click(sender As Object, e As EventArgs) Handles butReject.Click

        ' Delete photos and allow re-take
        butCapture.Visible = True
        butAccept.Visible = False
        butReject.Visible = False

        m_idImageCapture.ClearCapture()

        gbContainerType.Enabled = True
        gbMarkings.Enabled = True
        gbCondition.Enabled = True
        butCapture.Enabled = True

        CaptureState = CaptureStateEnum.Idle

    End Sub

    Private Sub m_sScale_WeightReceived(sender As Object, e As clsScale.WeightReceivedEventArgs) Handles m_sScale.WeightReceived

        ' Readings are dropped while Capturing or CaptureReady, so the label keeps showing the
        ' weight that belongs to the photos.
        If CaptureState = CaptureStateEnum.Idle Then
            WeightReceived(e.Weight)
        End If

    End Sub

    Private Delegate Sub WeightReceivedDelegate(decWeight As Decimal)
    Private Sub WeightReceived(decWeight As Decimal)

        If Me.InvokeRequired Then
            ' Calls itself again on the UI thread with the same weight, which then takes the Else
            ' branch.
            Me.BeginInvoke(New WeightReceivedDelegate(AddressOf WeightReceived), decWeight)

        Else
            ' Always three decimals; for example 12.5 shows as "12.500 Kg".
            lblWeight.Text = decWeight.ToString("0.000") + " Kg"

        End If

    End Sub

    ''' <summary>
    ''' The first checked option of the five wins; if none is checked, "Other" is returned.
    ''' </summary>
    Private Function GetSelectedContainerType() As String
        If cobContainerType1.Checked Then
            Return cobContainerType1.Text
        ElseIf cobContainerType2.Checked Then
            Return cobContainerType2.Text
        ElseIf cobContainerType3.Checked Then
            Return cobContainerType3.Text
        ElseIf cobContainerType4.Checked Then
            Return cobContainerType4.Text
        ElseIf cobContainerType5.Checked Then
            Return cobContainerType5.Text
        End If

        Return "Other"
    End Function

    Private Function GetSelectedMarkings() As Boolean
        ' Markings count as present only when the second option is checked.
        Return cobMarkings2.Checked
    End Function

    Private Function GetSelectedCondition() As String
        If cobCondition1.Checked Then
            Return cobCondition1.Text
        ElseIf cobCondition2.Checked Then
            Return cobCondition2.Text
        ElseIf cobCondition3.Checked Then
            Return cobCondition3.Text
        End If

        ' Fallback when none of the three condition options is checked.
        Return "Original State"
    End Function
End Class
