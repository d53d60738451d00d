' Settings dialog for the weight scale's serial link, the five camera slots and image upload
' options. On load it fills the port and camera lists, then copies the stored Settings values into
' the controls as text, checks and numbers. OK reverses that: controls go back into Settings,
' Settings are persisted, and the scale and camera capture are reopened with the new values.
Imports System.IO.Ports

Public Class frmSettings
#Region "Form Events"
    Private Sub frmSettings_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The lists are filled before the stored values are assigned, so the choices exist when
        ' each box's Text is set.
        PopulateScaleComboBoxes()
        PopulateCameraComboBoxes()
        LoadScaleSettings()
        LoadCameraSettings()
        LoadUploadSettings()
    End Sub
#End Region

#Region "Scale"
    Public Sub PopulateScaleComboBoxes()
        'Populate comPorts ComboBox
        cmbScaleSerialPort.Items.Clear()

        Dim portNames() As String = SerialPort.GetPortNames
        Dim strPortName As String
        For Each strPortName In portNames
            cmbScaleSerialPort.Items.Add(strPortName)
        Next
    End Sub
#End Region

#Region "Common"
    Private Sub butUploadPathBrowse_Click(sender As Object, e As EventArgs) Handles butUploadPathBrowse.Click
        Dim selectedPath As String
        Using mySTAThread As New STAThread
            ' The folder dialog is built and shown inside the function passed to
            ' mySTAThread.Invoke, whose String result comes back here; a cancelled dialog returns
            ' Nothing.
            selectedPath = mySTAThread.Invoke(Of String)(
             Function()
                 Using fbdFolder As New System.Windows.Forms.FolderBrowserDialog
                     fbdFolder.Description = "Select the folder to save container images to."
                     If fbdFolder.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                         Return fbdFolder.SelectedPath
                     Else
                         Return Nothing
                     End If
                 End Using
             End Function)
        End Using

        ' On cancel the text box keeps its previous path.
        If selectedPath IsNot Nothing Then txtUploadPath.Text = selectedPath

    End Sub

    Private Sub butOK_Click(sender As Object, e As EventArgs) Handles butOK.Click
        ' Controls are copied into Settings before saving, and saving comes before the reopen
        ' calls, so the scale and cameras pick up the new values. If a parse in SaveScaleSettings
        ' throws, the later steps are skipped and the dialog stays open.
        SaveScaleSettings()
        SaveCameraSettings()
        SaveUploadSettings()
        Settings.SaveSettings()
        WeightScale.Reopen()
        ImageCapture.Reopen()
        ' Setting DialogResult on a modal form closes it.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
#End Region

#Region "Cameras"
    Public Sub PopulateCameraComboBoxes()
        'Populate camera combo boxes
        cmbCameraSide1.Items.Add("Disabled")
        cmbCameraSide2.Items.Add("Disabled")
        cmbCameraSide3.Items.Add("Disabled")
        cmbCameraSide4.Items.Add("Disabled")
        cmbCameraTop.Items.Add("Disabled")

        For Each cam As Camera In Camera.GetCameraList
            cmbCameraSide1.Items.Add(cam.DeviceName)
            cmbCameraSide2.Items.Add(cam.DeviceName)
            cmbCameraSide3.Items.Add(cam.DeviceName)
            cmbCameraSide4.Items.Add(cam.DeviceName)
            cmbCameraTop.Items.Add(cam.DeviceName)
        Next
    End Sub
#End Region

#Region "Settings <-> Form"
    Private Sub LoadScaleSettings()
        cmbScaleSerialPort.Text = Settings.ScaleSerialPort
        cmbScaleBaudRate.Text = Settings.ScaleBaudRate
        ' Enum values are shown by name, for example Parity.None as "None", which
        ' SaveScaleSettings parses back with Enum.Parse.
        cmbScaleParity.Text = Settings.ScaleParity.ToString
        cmbScaleDataBits.Text = Settings.ScaleDataBits
        cmbScaleStopBits.Text = Settings.ScaleStopBots.ToString
        chkScaleEnableRts.Checked = Settings.ScaleEnableRts
        chkScaleEnableDsr.Checked = Settings.ScaleEnableDsr
        chkScaleEnableXFlow.Checked = Settings.ScaleEnableXFlow
        txtScaleFormat.Text = Settings.ScaleFormat
    End Sub

    Private Sub LoadCameraSettings()
        ' Side 1 to 4 map to devices 1 to 4 and the top camera to device 5; the stored value is
        ' the box's text.
        cmbCameraSide1.Text = Settings.CameraDevice1Port
        cmbCameraSide2.Text = Settings.CameraDevice2Port
        cmbCameraSide3.Text = Settings.CameraDevice3Port
        cmbCameraSide4.Text = Settings.CameraDevice4Port
        cmbCameraTop.Text = Settings.CameraDevice5Port
    End Sub

    Private Sub LoadUploadSettings()
        txtUploadPath.Text = Settings.UploadImagePath
        ' Both radio buttons are set from the one flag, but saving reads only rbUploadImmediate.
        rbUploadDeferred.Checked = Not Settings.UploadImmediate
        rbUploadImmediate.Checked = Settings.UploadImmediate
        ' A stored quality outside the control's Minimum to Maximum range makes this assignment
        ' throw.
        nudUploadImageQuality.Value = Settings.UploadImageQuality
    End Sub

    Private Sub SaveScaleSettings()
        Settings.ScaleSerialPort = cmbScaleSerialPort.Text
        ' CInt throws on text that is not a number, such as an empty box.
        Settings.ScaleBaudRate = CInt(cmbScaleBaudRate.Text)
        ' Enum.Parse throws when the text is not a member name of the enum.
        Settings.ScaleParity = [Enum].Parse(GetType(System.IO.Ports.Parity), cmbScaleParity.Text)
        Settings.ScaleDataBits = CInt(cmbScaleDataBits.Text)
        Settings.ScaleStopBots = [Enum].Parse(GetType(System.IO.Ports.StopBits), cmbScaleStopBits.Text)
        Settings.ScaleEnableRts = chkScaleEnableRts.Checked
        Settings.ScaleEnableDsr = chkScaleEnableDsr.Checked
        Settings.ScaleEnableXFlow = chkScaleEnableXFlow.Checked
        Settings.ScaleFormat = txtScaleFormat.Text
    End Sub

    Private Sub SaveCameraSettings()
        Settings.CameraDevice1Port = cmbCameraSide1.Text
        Settings.CameraDevice2Port = cmbCameraSide2.Text
        Settings.CameraDevice3Port = cmbCameraSide3.Text
        Settings.CameraDevice4Port = cmbCameraSide4.Text
        Settings.CameraDevice5Port = cmbCameraTop.Text
    End Sub

    Private Sub SaveUploadSettings()
        Settings.UploadImagePath = txtUploadPath.Text
        Settings.UploadImmediate = rbUploadImmediate.Checked
        Settings.UploadImageQuality = nudUploadImageQuality.Value
    End Sub

#End Region



End Class
