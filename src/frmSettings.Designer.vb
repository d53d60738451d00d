<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.chkScaleEnableXFlow = New System.Windows.Forms.CheckBox()
        Me.chkScaleEnableDsr = New System.Windows.Forms.CheckBox()
        Me.chkScaleEnableRts = New System.Windows.Forms.CheckBox()
        Me.lblScaleStopBitsLabel = New System.Windows.Forms.Label()
        Me.cmbScaleStopBits = New System.Windows.Forms.ComboBox()
        Me.lblScaleDataBitsLabel = New System.Windows.Forms.Label()
        Me.cmbScaleDataBits = New System.Windows.Forms.ComboBox()
        Me.lblScaleParityLabel = New System.Windows.Forms.Label()
        Me.cmbScaleParity = New System.Windows.Forms.ComboBox()
        Me.lblScaleBaudRateLabel = New System.Windows.Forms.Label()
        Me.cmbScaleBaudRate = New System.Windows.Forms.ComboBox()
        Me.lblScaleSerialPortLabel = New System.Windows.Forms.Label()
        Me.cmbScaleSerialPort = New System.Windows.Forms.ComboBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.cmbCameraTop = New System.Windows.Forms.ComboBox()
        Me.lblCameraTopLabel = New System.Windows.Forms.Label()
        Me.cmbCameraSide4 = New System.Windows.Forms.ComboBox()
        Me.lblCameraSide4Label = New System.Windows.Forms.Label()
        Me.cmbCameraSide3 = New System.Windows.Forms.ComboBox()
        Me.lblCameraSide3Label = New System.Windows.Forms.Label()
        Me.cmbCameraSide2 = New System.Windows.Forms.ComboBox()
        Me.lblCameraSide2Label = New System.Windows.Forms.Label()
        Me.cmbCameraSide1 = New System.Windows.Forms.ComboBox()
        Me.lblCameraSide1Label = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.rbUploadDeferred = New System.Windows.Forms.RadioButton()
        Me.rbUploadImmediate = New System.Windows.Forms.RadioButton()
        Me.butUploadPathBrowse = New System.Windows.Forms.Button()
        Me.txtUploadPath = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.butOK = New System.Windows.Forms.Button()
        Me.butCancel = New System.Windows.Forms.Button()
        Me.lblUploadImageQualityLabel = New System.Windows.Forms.Label()
        Me.nudUploadImageQuality = New System.Windows.Forms.NumericUpDown()
        Me.lblUploadImageQualityPercentLabel = New System.Windows.Forms.Label()
        Me.lblScaleFormatLabel = New System.Windows.Forms.Label()
        Me.txtScaleFormat = New System.Windows.Forms.TextBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.nudUploadImageQuality, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(699, 262)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.txtScaleFormat)
        Me.TabPage2.Controls.Add(Me.lblScaleFormatLabel)
        Me.TabPage2.Controls.Add(Me.chkScaleEnableXFlow)
        Me.TabPage2.Controls.Add(Me.chkScaleEnableDsr)
        Me.TabPage2.Controls.Add(Me.chkScaleEnableRts)
        Me.TabPage2.Controls.Add(Me.lblScaleStopBitsLabel)
        Me.TabPage2.Controls.Add(Me.cmbScaleStopBits)
        Me.TabPage2.Controls.Add(Me.lblScaleDataBitsLabel)
        Me.TabPage2.Controls.Add(Me.cmbScaleDataBits)
        Me.TabPage2.Controls.Add(Me.lblScaleParityLabel)
        Me.TabPage2.Controls.Add(Me.cmbScaleParity)
        Me.TabPage2.Controls.Add(Me.lblScaleBaudRateLabel)
        Me.TabPage2.Controls.Add(Me.cmbScaleBaudRate)
        Me.TabPage2.Controls.Add(Me.lblScaleSerialPortLabel)
        Me.TabPage2.Controls.Add(Me.cmbScaleSerialPort)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(691, 236)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Scale"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'chkScaleEnableXFlow
        '
        Me.chkScaleEnableXFlow.AutoSize = True
        Me.chkScaleEnableXFlow.Location = New System.Drawing.Point(88, 187)
        Me.chkScaleEnableXFlow.Name = "chkScaleEnableXFlow"
        Me.chkScaleEnableXFlow.Size = New System.Drawing.Size(162, 17)
        Me.chkScaleEnableXFlow.TabIndex = 12
        Me.chkScaleEnableXFlow.Text = "Enable Xon/Xoff flow control"
        Me.chkScaleEnableXFlow.UseVisualStyleBackColor = True
        '
        'chkScaleEnableDsr
        '
        Me.chkScaleEnableDsr.AutoSize = True
        Me.chkScaleEnableDsr.Location = New System.Drawing.Point(88, 164)
        Me.chkScaleEnableDsr.Name = "chkScaleEnableDsr"
        Me.chkScaleEnableDsr.Size = New System.Drawing.Size(179, 17)
        Me.chkScaleEnableDsr.TabIndex = 11
        Me.chkScaleEnableDsr.Text = "Enable DSR/DTR Handshaking"
        Me.chkScaleEnableDsr.UseVisualStyleBackColor = True
        '
        'chkScaleEnableRts
        '
        Me.chkScaleEnableRts.AutoSize = True
        Me.chkScaleEnableRts.Location = New System.Drawing.Point(88, 141)
        Me.chkScaleEnableRts.Name = "chkScaleEnableRts"
        Me.chkScaleEnableRts.Size = New System.Drawing.Size(176, 17)
        Me.chkScaleEnableRts.TabIndex = 10
        Me.chkScaleEnableRts.Text = "Enable RTS/CTS Handshaking"
        Me.chkScaleEnableRts.UseVisualStyleBackColor = True
        '
        'lblScaleStopBitsLabel
        '
        Me.lblScaleStopBitsLabel.AutoSize = True
        Me.lblScaleStopBitsLabel.Location = New System.Drawing.Point(6, 117)
        Me.lblScaleStopBitsLabel.Name = "lblScaleStopBitsLabel"
        Me.lblScaleStopBitsLabel.Size = New System.Drawing.Size(52, 13)
        Me.lblScaleStopBitsLabel.TabIndex = 8
        Me.lblScaleStopBitsLabel.Text = "Stop Bits:"
        '
        'cmbScaleStopBits
        '
        Me.cmbScaleStopBits.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbScaleStopBits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScaleStopBits.FormattingEnabled = True
        Me.cmbScaleStopBits.Items.AddRange(New Object() {"None", "One", "OnePointFive", "Two"})
        Me.cmbScaleStopBits.Location = New System.Drawing.Point(88, 114)
        Me.cmbScaleStopBits.Name = "cmbScaleStopBits"
        Me.cmbScaleStopBits.Size = New System.Drawing.Size(597, 21)
        Me.cmbScaleStopBits.TabIndex = 9
        '
        'lblScaleDataBitsLabel
        '
        Me.lblScaleDataBitsLabel.AutoSize = True
        Me.lblScaleDataBitsLabel.Location = New System.Drawing.Point(6, 90)
        Me.lblScaleDataBitsLabel.Name = "lblScaleDataBitsLabel"
        Me.lblScaleDataBitsLabel.Size = New System.Drawing.Size(53, 13)
        Me.lblScaleDataBitsLabel.TabIndex = 6
        Me.lblScaleDataBitsLabel.Text = "Data Bits:"
        '
        'cmbScaleDataBits
        '
        Me.cmbScaleDataBits.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbScaleDataBits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScaleDataBits.FormattingEnabled = True
        Me.cmbScaleDataBits.Items.AddRange(New Object() {"5", "6", "7", "8"})
        Me.cmbScaleDataBits.Location = New System.Drawing.Point(88, 87)
        Me.cmbScaleDataBits.Name = "cmbScaleDataBits"
        Me.cmbScaleDataBits.Size = New System.Drawing.Size(597, 21)
        Me.cmbScaleDataBits.TabIndex = 7
        '
        'lblScaleParityLabel
        '
        Me.lblScaleParityLabel.AutoSize = True
        Me.lblScaleParityLabel.Location = New System.Drawing.Point(6, 63)
        Me.lblScaleParityLabel.Name = "lblScaleParityLabel"
        Me.lblScaleParityLabel.Size = New System.Drawing.Size(36, 13)
        Me.lblScaleParityLabel.TabIndex = 4
        Me.lblScaleParityLabel.Text = "Parity:"
        '
        'cmbScaleParity
        '
        Me.cmbScaleParity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbScaleParity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScaleParity.FormattingEnabled = True
        Me.cmbScaleParity.Items.AddRange(New Object() {"None", "Odd", "Even", "Mark", "Space"})
        Me.cmbScaleParity.Location = New System.Drawing.Point(88, 60)
        Me.cmbScaleParity.Name = "cmbScaleParity"
        Me.cmbScaleParity.Size = New System.Drawing.Size(597, 21)
        Me.cmbScaleParity.TabIndex = 5
        '
        'lblScaleBaudRateLabel
        '
        Me.lblScaleBaudRateLabel.AutoSize = True
        Me.lblScaleBaudRateLabel.Location = New System.Drawing.Point(6, 36)
        Me.lblScaleBaudRateLabel.Name = "lblScaleBaudRateLabel"
        Me.lblScaleBaudRateLabel.Size = New System.Drawing.Size(66, 13)
        Me.lblScaleBaudRateLabel.TabIndex = 2
        Me.lblScaleBaudRateLabel.Text = "BAUD Rate:"
        '
        'cmbScaleBaudRate
        '
        Me.cmbScaleBaudRate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbScaleBaudRate.FormattingEnabled = True
        Me.cmbScaleBaudRate.Items.AddRange(New Object() {"110", "300", "600", "1200", "2400", "4800", "9600", "14400", "19200", "28800", "38400", "56000", "57600", "115200"})
        Me.cmbScaleBaudRate.Location = New System.Drawing.Point(88, 33)
        Me.cmbScaleBaudRate.Name = "cmbScaleBaudRate"
        Me.cmbScaleBaudRate.Size = New System.Drawing.Size(597, 21)
        Me.cmbScaleBaudRate.TabIndex = 3
        '
        'lblScaleSerialPortLabel
        '
        Me.lblScaleSerialPortLabel.AutoSize = True
        Me.lblScaleSerialPortLabel.Location = New System.Drawing.Point(6, 9)
        Me.lblScaleSerialPortLabel.Name = "lblScaleSerialPortLabel"
        Me.lblScaleSerialPortLabel.Size = New System.Drawing.Size(58, 13)
        Me.lblScaleSerialPortLabel.TabIndex = 0
        Me.lblScaleSerialPortLabel.Text = "Serial Port:"
        '
        'cmbScaleSerialPort
        '
        Me.cmbScaleSerialPort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbScaleSerialPort.FormattingEnabled = True
        Me.cmbScaleSerialPort.Location = New System.Drawing.Point(88, 6)
        Me.cmbScaleSerialPort.Name = "cmbScaleSerialPort"
        Me.cmbScaleSerialPort.Size = New System.Drawing.Size(597, 21)
        Me.cmbScaleSerialPort.TabIndex = 1
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.cmbCameraTop)
        Me.TabPage3.Controls.Add(Me.lblCameraTopLabel)
        Me.TabPage3.Controls.Add(Me.cmbCameraSide4)
        Me.TabPage3.Controls.Add(Me.lblCameraSide4Label)
        Me.TabPage3.Controls.Add(Me.cmbCameraSide3)
        Me.TabPage3.Controls.Add(Me.lblCameraSide3Label)
        Me.TabPage3.Controls.Add(Me.cmbCameraSide2)
        Me.TabPage3.Controls.Add(Me.lblCameraSide2Label)
        Me.TabPage3.Controls.Add(Me.cmbCameraSide1)
        Me.TabPage3.Controls.Add(Me.lblCameraSide1Label)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(691, 272)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Cameras"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'cmbCameraTop
        '
        Me.cmbCameraTop.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCameraTop.FormattingEnabled = True
        Me.cmbCameraTop.Location = New System.Drawing.Point(52, 114)
        Me.cmbCameraTop.Name = "cmbCameraTop"
        Me.cmbCameraTop.Size = New System.Drawing.Size(633, 21)
        Me.cmbCameraTop.TabIndex = 9
        '
        'lblCameraTopLabel
        '
        Me.lblCameraTopLabel.AutoSize = True
        Me.lblCameraTopLabel.Location = New System.Drawing.Point(6, 117)
        Me.lblCameraTopLabel.Name = "lblCameraTopLabel"
        Me.lblCameraTopLabel.Size = New System.Drawing.Size(29, 13)
        Me.lblCameraTopLabel.TabIndex = 8
        Me.lblCameraTopLabel.Text = "Top:"
        '
        'cmbCameraSide4
        '
        Me.cmbCameraSide4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCameraSide4.FormattingEnabled = True
        Me.cmbCameraSide4.Location = New System.Drawing.Point(52, 87)
        Me.cmbCameraSide4.Name = "cmbCameraSide4"
        Me.cmbCameraSide4.Size = New System.Drawing.Size(633, 21)
        Me.cmbCameraSide4.TabIndex = 7
        '
        'lblCameraSide4Label
        '
        Me.lblCameraSide4Label.AutoSize = True
        Me.lblCameraSide4Label.Location = New System.Drawing.Point(6, 90)
        Me.lblCameraSide4Label.Name = "lblCameraSide4Label"
        Me.lblCameraSide4Label.Size = New System.Drawing.Size(40, 13)
        Me.lblCameraSide4Label.TabIndex = 6
        Me.lblCameraSide4Label.Text = "Side 4:"
        '
        'cmbCameraSide3
        '
        Me.cmbCameraSide3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCameraSide3.FormattingEnabled = True
        Me.cmbCameraSide3.Location = New System.Drawing.Point(52, 60)
        Me.cmbCameraSide3.Name = "cmbCameraSide3"
        Me.cmbCameraSide3.Size = New System.Drawing.Size(633, 21)
        Me.cmbCameraSide3.TabIndex = 5
        '
        'lblCameraSide3Label
        '
        Me.lblCameraSide3Label.AutoSize = True
        Me.lblCameraSide3Label.Location = New System.Drawing.Point(6, 63)
        Me.lblCameraSide3Label.Name = "lblCameraSide3Label"
        Me.lblCameraSide3Label.Size = New System.Drawing.Size(40, 13)
        Me.lblCameraSide3Label.TabIndex = 4
        Me.lblCameraSide3Label.Text = "Side 3:"
        '
        'cmbCameraSide2
        '
        Me.cmbCameraSide2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCameraSide2.FormattingEnabled = True
        Me.cmbCameraSide2.Location = New System.Drawing.Point(52, 33)
        Me.cmbCameraSide2.Name = "cmbCameraSide2"
        Me.cmbCameraSide2.Size = New System.Drawing.Size(633, 21)
        Me.cmbCameraSide2.TabIndex = 3
        '
        'lblCameraSide2Label
        '
        Me.lblCameraSide2Label.AutoSize = True
        Me.lblCameraSide2Label.Location = New System.Drawing.Point(6, 36)
        Me.lblCameraSide2Label.Name = "lblCameraSide2Label"
        Me.lblCameraSide2Label.Size = New System.Drawing.Size(40, 13)
        Me.lblCameraSide2Label.TabIndex = 2
        Me.lblCameraSide2Label.Text = "Side 2:"
        '
        'cmbCameraSide1
        '
        Me.cmbCameraSide1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCameraSide1.FormattingEnabled = True
        Me.cmbCameraSide1.Location = New System.Drawing.Point(52, 6)
        Me.cmbCameraSide1.Name = "cmbCameraSide1"
        Me.cmbCameraSide1.Size = New System.Drawing.Size(633, 21)
        Me.cmbCameraSide1.TabIndex = 1
        '
        'lblCameraSide1Label
        '
        Me.lblCameraSide1Label.AutoSize = True
        Me.lblCameraSide1Label.Location = New System.Drawing.Point(6, 9)
        Me.lblCameraSide1Label.Name = "lblCameraSide1Label"
        Me.lblCameraSide1Label.Size = New System.Drawing.Size(40, 13)
        Me.lblCameraSide1Label.TabIndex = 0
        Me.lblCameraSide1Label.Text = "Side 1:"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.lblUploadImageQualityPercentLabel)
        Me.TabPage4.Controls.Add(Me.nudUploadImageQuality)
        Me.TabPage4.Controls.Add(Me.lblUploadImageQualityLabel)
        Me.TabPage4.Controls.Add(Me.rbUploadDeferred)
        Me.TabPage4.Controls.Add(Me.rbUploadImmediate)
        Me.TabPage4.Controls.Add(Me.butUploadPathBrowse)
        Me.TabPage4.Controls.Add(Me.txtUploadPath)
        Me.TabPage4.Controls.Add(Me.Label1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(691, 272)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Upload"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'rbUploadDeferred
        '
        Me.rbUploadDeferred.AutoSize = True
        Me.rbUploadDeferred.Location = New System.Drawing.Point(9, 81)
        Me.rbUploadDeferred.Name = "rbUploadDeferred"
        Me.rbUploadDeferred.Size = New System.Drawing.Size(194, 17)
        Me.rbUploadDeferred.TabIndex = 6
        Me.rbUploadDeferred.Text = "Defer uploads until stillage complete"
        Me.rbUploadDeferred.UseVisualStyleBackColor = True
        '
        'rbUploadImmediate
        '
        Me.rbUploadImmediate.AutoSize = True
        Me.rbUploadImmediate.Checked = True
        Me.rbUploadImmediate.Location = New System.Drawing.Point(9, 58)
        Me.rbUploadImmediate.Name = "rbUploadImmediate"
        Me.rbUploadImmediate.Size = New System.Drawing.Size(117, 17)
        Me.rbUploadImmediate.TabIndex = 5
        Me.rbUploadImmediate.TabStop = True
        Me.rbUploadImmediate.Text = "Upload Immediately"
        Me.rbUploadImmediate.UseVisualStyleBackColor = True
        '
        'butUploadPathBrowse
        '
        Me.butUploadPathBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butUploadPathBrowse.Location = New System.Drawing.Point(610, 6)
        Me.butUploadPathBrowse.Name = "butUploadPathBrowse"
        Me.butUploadPathBrowse.Size = New System.Drawing.Size(75, 23)
        Me.butUploadPathBrowse.TabIndex = 34
        Me.butUploadPathBrowse.Text = "Browse..."
        Me.butUploadPathBrowse.UseVisualStyleBackColor = True
        '
        'txtUploadPath
        '
        Me.txtUploadPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUploadPath.Location = New System.Drawing.Point(86, 6)
        Me.txtUploadPath.Name = "txtUploadPath"
        Me.txtUploadPath.Size = New System.Drawing.Size(518, 20)
        Me.txtUploadPath.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Path:"
        '
        'butOK
        '
        Me.butOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butOK.Location = New System.Drawing.Point(551, 280)
        Me.butOK.Name = "butOK"
        Me.butOK.Size = New System.Drawing.Size(75, 23)
        Me.butOK.TabIndex = 1
        Me.butOK.Text = "&OK"
        Me.butOK.UseVisualStyleBackColor = True
        '
        'butCancel
        '
        Me.butCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.butCancel.Location = New System.Drawing.Point(632, 280)
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Size = New System.Drawing.Size(75, 23)
        Me.butCancel.TabIndex = 2
        Me.butCancel.Text = "&Cancel"
        Me.butCancel.UseVisualStyleBackColor = True
        '
        'lblUploadImageQualityLabel
        '
        Me.lblUploadImageQualityLabel.AutoSize = True
        Me.lblUploadImageQualityLabel.Location = New System.Drawing.Point(6, 34)
        Me.lblUploadImageQualityLabel.Name = "lblUploadImageQualityLabel"
        Me.lblUploadImageQualityLabel.Size = New System.Drawing.Size(74, 13)
        Me.lblUploadImageQualityLabel.TabIndex = 2
        Me.lblUploadImageQualityLabel.Text = "Image Quality:"
        '
        'nudUploadImageQuality
        '
        Me.nudUploadImageQuality.Location = New System.Drawing.Point(86, 32)
        Me.nudUploadImageQuality.Name = "nudUploadImageQuality"
        Me.nudUploadImageQuality.Size = New System.Drawing.Size(54, 20)
        Me.nudUploadImageQuality.TabIndex = 3
        Me.nudUploadImageQuality.Value = New Decimal(New Integer() {90, 0, 0, 0})
        '
        'lblUploadImageQualityPercentLabel
        '
        Me.lblUploadImageQualityPercentLabel.AutoSize = True
        Me.lblUploadImageQualityPercentLabel.Location = New System.Drawing.Point(146, 34)
        Me.lblUploadImageQualityPercentLabel.Name = "lblUploadImageQualityPercentLabel"
        Me.lblUploadImageQualityPercentLabel.Size = New System.Drawing.Size(49, 13)
        Me.lblUploadImageQualityPercentLabel.TabIndex = 4
        Me.lblUploadImageQualityPercentLabel.Text = "(percent)"
        '
        'lblScaleFormatLabel
        '
        Me.lblScaleFormatLabel.AutoSize = True
        Me.lblScaleFormatLabel.Location = New System.Drawing.Point(6, 213)
        Me.lblScaleFormatLabel.Name = "lblScaleFormatLabel"
        Me.lblScaleFormatLabel.Size = New System.Drawing.Size(76, 13)
        Me.lblScaleFormatLabel.TabIndex = 13
        Me.lblScaleFormatLabel.Text = "Format Regex:"
        '
        'txtScaleFormat
        '
        Me.txtScaleFormat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtScaleFormat.Location = New System.Drawing.Point(88, 210)
        Me.txtScaleFormat.Name = "txtScaleFormat"
        Me.txtScaleFormat.Size = New System.Drawing.Size(597, 20)
        Me.txtScaleFormat.TabIndex = 14
        Me.txtScaleFormat.Text = "(\d+\.\d+)\r"
        '
        'frmSettings
        '
        Me.AcceptButton = Me.butOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.butCancel
        Me.ClientSize = New System.Drawing.Size(723, 315)
        Me.Controls.Add(Me.butCancel)
        Me.Controls.Add(Me.butOK)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.ShowInTaskbar = False
        Me.Text = "Settings"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.nudUploadImageQuality, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents butOK As System.Windows.Forms.Button
    Friend WithEvents butCancel As System.Windows.Forms.Button
    Friend WithEvents chkScaleEnableXFlow As System.Windows.Forms.CheckBox
    Friend WithEvents chkScaleEnableDsr As System.Windows.Forms.CheckBox
    Friend WithEvents chkScaleEnableRts As System.Windows.Forms.CheckBox
    Friend WithEvents lblScaleStopBitsLabel As System.Windows.Forms.Label
    Friend WithEvents cmbScaleStopBits As System.Windows.Forms.ComboBox
    Friend WithEvents lblScaleDataBitsLabel As System.Windows.Forms.Label
    Friend WithEvents cmbScaleDataBits As System.Windows.Forms.ComboBox
    Friend WithEvents lblScaleParityLabel As System.Windows.Forms.Label
    Friend WithEvents cmbScaleParity As System.Windows.Forms.ComboBox
    Friend WithEvents lblScaleBaudRateLabel As System.Windows.Forms.Label
    Friend WithEvents cmbScaleBaudRate As System.Windows.Forms.ComboBox
    Friend WithEvents lblScaleSerialPortLabel As System.Windows.Forms.Label
    Friend WithEvents cmbScaleSerialPort As System.Windows.Forms.ComboBox
    Friend WithEvents cmbCameraSide1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblCameraSide1Label As System.Windows.Forms.Label
    Friend WithEvents cmbCameraTop As System.Windows.Forms.ComboBox
    Friend WithEvents lblCameraTopLabel As System.Windows.Forms.Label
    Friend WithEvents cmbCameraSide4 As System.Windows.Forms.ComboBox
    Friend WithEvents lblCameraSide4Label As System.Windows.Forms.Label
    Friend WithEvents cmbCameraSide3 As System.Windows.Forms.ComboBox
    Friend WithEvents lblCameraSide3Label As System.Windows.Forms.Label
    Friend WithEvents cmbCameraSide2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblCameraSide2Label As System.Windows.Forms.Label
    Friend WithEvents butUploadPathBrowse As System.Windows.Forms.Button
    Friend WithEvents txtUploadPath As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rbUploadDeferred As System.Windows.Forms.RadioButton
    Friend WithEvents rbUploadImmediate As System.Windows.Forms.RadioButton
    Friend WithEvents lblUploadImageQualityPercentLabel As System.Windows.Forms.Label
    Friend WithEvents nudUploadImageQuality As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblUploadImageQualityLabel As System.Windows.Forms.Label
    Friend WithEvents txtScaleFormat As System.Windows.Forms.TextBox
    Friend WithEvents lblScaleFormatLabel As System.Windows.Forms.Label
End Class
