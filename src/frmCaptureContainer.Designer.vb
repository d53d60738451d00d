<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCaptureContainer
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
        Me.butCompleteStillage = New System.Windows.Forms.Button()
        Me.lblStillageRfidLabel = New System.Windows.Forms.Label()
        Me.lblStillageRfid = New System.Windows.Forms.Label()
        Me.gbContainerType = New System.Windows.Forms.GroupBox()
        Me.tlpContainerType = New System.Windows.Forms.TableLayoutPanel()
        Me.cobContainerType1 = New SellaVio.ColoredOptionButton()
        Me.cobContainerType5 = New SellaVio.ColoredOptionButton()
        Me.cobContainerType2 = New SellaVio.ColoredOptionButton()
        Me.cobContainerType4 = New SellaVio.ColoredOptionButton()
        Me.cobContainerType3 = New SellaVio.ColoredOptionButton()
        Me.gbMarkings = New System.Windows.Forms.GroupBox()
        Me.tlpMarkings = New System.Windows.Forms.TableLayoutPanel()
        Me.cobMarkings1 = New SellaVio.ColoredOptionButton()
        Me.cobMarkings2 = New SellaVio.ColoredOptionButton()
        Me.gbCondition = New System.Windows.Forms.GroupBox()
        Me.tlpCondition = New System.Windows.Forms.TableLayoutPanel()
        Me.cobCondition1 = New SellaVio.ColoredOptionButton()
        Me.cobCondition2 = New SellaVio.ColoredOptionButton()
        Me.cobCondition3 = New SellaVio.ColoredOptionButton()
        Me.butCapture = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblWeightLabel = New System.Windows.Forms.Label()
        Me.lblWeight = New System.Windows.Forms.Label()
        Me.tlpContainerProperties = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.butAccept = New System.Windows.Forms.Button()
        Me.butReject = New System.Windows.Forms.Button()
        Me.gbContainerType.SuspendLayout()
        Me.tlpContainerType.SuspendLayout()
        Me.gbMarkings.SuspendLayout()
        Me.tlpMarkings.SuspendLayout()
        Me.gbCondition.SuspendLayout()
        Me.tlpCondition.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.tlpContainerProperties.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'butCompleteStillage
        '
        Me.butCompleteStillage.BackColor = System.Drawing.Color.Red
        Me.butCompleteStillage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.butCompleteStillage.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butCompleteStillage.ForeColor = System.Drawing.Color.White
        Me.butCompleteStillage.Location = New System.Drawing.Point(989, 3)
        Me.butCompleteStillage.Name = "butCompleteStillage"
        Me.TableLayoutPanel1.SetRowSpan(Me.butCompleteStillage, 2)
        Me.butCompleteStillage.Size = New System.Drawing.Size(194, 94)
        Me.butCompleteStillage.TabIndex = 0
        Me.butCompleteStillage.Text = "Complete Stillage"
        Me.butCompleteStillage.UseVisualStyleBackColor = False
        '
        'lblStillageRfidLabel
        '
        Me.lblStillageRfidLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStillageRfidLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStillageRfidLabel.Location = New System.Drawing.Point(203, 0)
        Me.lblStillageRfidLabel.Name = "lblStillageRfidLabel"
        Me.lblStillageRfidLabel.Size = New System.Drawing.Size(780, 50)
        Me.lblStillageRfidLabel.TabIndex = 1
        Me.lblStillageRfidLabel.Text = "Stillage RFID: "
        Me.lblStillageRfidLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblStillageRfid
        '
        Me.lblStillageRfid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStillageRfid.Location = New System.Drawing.Point(203, 50)
        Me.lblStillageRfid.Name = "lblStillageRfid"
        Me.lblStillageRfid.Size = New System.Drawing.Size(780, 50)
        Me.lblStillageRfid.TabIndex = 2
        Me.lblStillageRfid.Text = "AAAA AAAA AAAA AAAA AAAA"
        Me.lblStillageRfid.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'gbContainerType
        '
        Me.gbContainerType.Controls.Add(Me.tlpContainerType)
        Me.gbContainerType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbContainerType.Location = New System.Drawing.Point(3, 3)
        Me.gbContainerType.Name = "gbContainerType"
        Me.gbContainerType.Size = New System.Drawing.Size(389, 473)
        Me.gbContainerType.TabIndex = 3
        Me.gbContainerType.TabStop = False
        Me.gbContainerType.Text = "Container Type"
        '
        'tlpContainerType
        '
        Me.tlpContainerType.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpContainerType.ColumnCount = 1
        Me.tlpContainerType.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpContainerType.Controls.Add(Me.cobContainerType1, 0, 0)
        Me.tlpContainerType.Controls.Add(Me.cobContainerType5, 0, 4)
        Me.tlpContainerType.Controls.Add(Me.cobContainerType2, 0, 1)
        Me.tlpContainerType.Controls.Add(Me.cobContainerType4, 0, 3)
        Me.tlpContainerType.Controls.Add(Me.cobContainerType3, 0, 2)
        Me.tlpContainerType.Location = New System.Drawing.Point(6, 30)
        Me.tlpContainerType.Name = "tlpContainerType"
        Me.tlpContainerType.RowCount = 5
        Me.tlpContainerType.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpContainerType.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpContainerType.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpContainerType.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpContainerType.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpContainerType.Size = New System.Drawing.Size(377, 437)
        Me.tlpContainerType.TabIndex = 5
        '
        'cobContainerType1
        '
        Me.cobContainerType1.Checked = True
        Me.cobContainerType1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cobContainerType1.Location = New System.Drawing.Point(3, 3)
        Me.cobContainerType1.Name = "cobContainerType1"
        Me.cobContainerType1.Size = New System.Drawing.Size(371, 81)
        Me.cobContainerType1.TabIndex = 0
        Me.cobContainerType1.Text = "Coffin Box"
        '
        'cobContainerType5
        '
        Me.cobContainerType5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cobContainerType5.Location = New System.Drawing.Point(3, 351)
        Me.cobContainerType5.Name = "cobContainerType5"
        Me.cobContainerType5.Size = New System.Drawing.Size(371, 83)
        Me.cobContainerType5.TabIndex = 4
        Me.cobContainerType5.Text = "Other"
        '
        'cobContainerType2
        '
        Me.cobContainerType2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cobContainerType2.Location = New System.Drawing.Point(3, 90)
        Me.cobContainerType2.Name = "cobContainerType2"
        Me.cobContainerType2.Size = New System.Drawing.Size(371, 81)
        Me.cobContainerType2.TabIndex = 1
        Me.cobContainerType2.Text = "Medium Box"
        '
        'cobContainerType4
        '
        Me.cobContainerType4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cobContainerType4.Location = New System.Drawing.Point(3, 264)
        Me.cobContainerType4.Name = "cobContainerType4"
        Me.cobContainerType4.Size = New System.Drawing.Size(371, 81)
        Me.cobContainerType4.TabIndex = 3
        Me.cobContainerType4.Text = "Bucket"
        '
        'cobContainerType3
        '
        Me.cobContainerType3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cobContainerType3.Location = New System.Drawing.Point(3, 177)
        Me.cobContainerType3.Name = "cobContainerType3"
        Me.cobContainerType3.Size = New System.Drawing.Size(371, 81)
        Me.cobContainerType3.TabIndex = 2
        Me.cobContainerType3.Text = "Large Box"
        '
        'gbMarkings
        '
        Me.gbMarkings.Controls.Add(Me.tlpMarkings)
        Me.gbMarkings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbMarkings.Location = New System.Drawing.Point(398, 3)
        Me.gbMarkings.Name = "gbMarkings"
        Me.gbMarkings.Size = New System.Drawing.Size(389, 473)
        Me.gbMarkings.TabIndex = 4
        Me.gbMarkings.TabStop = False
        Me.gbMarkings.Text = "Markings"
        '
        'tlpMarkings
        '
        Me.tlpMarkings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpMarkings.ColumnCount = 1
        Me.tlpMarkings.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMarkings.Controls.Add(Me.cobMarkings1, 0, 0)
        Me.tlpMarkings.Controls.Add(Me.cobMarkings2, 0, 1)
        Me.tlpMarkings.Location = New System.Drawing.Point(7, 31)
        Me.tlpMarkings.Name = "tlpMarkings"
        Me.tlpMarkings.RowCount = 5
        Me.tlpMarkings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpMarkings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpMarkings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpMarkings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpMarkings.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpMarkings.Size = New System.Drawing.Size(376, 436)
        Me.tlpMarkings.TabIndex = 0
        '
        'cobMarkings1
        '
        Me.cobMarkings1.Checked = True
        Me.cobMarkings1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cobMarkings1.Location = New System.Drawing.Point(3, 3)
        Me.cobMarkings1.Name = "cobMarkings1"
        Me.cobMarkings1.Size = New System.Drawing.Size(370, 81)
        Me.cobMarkings1.TabIndex = 0
        Me.cobMarkings1.Text = "No Markings"
        '
        'cobMarkings2
        '
        Me.cobMarkings2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cobMarkings2.Location = New System.Drawing.Point(3, 90)
        Me.cobMarkings2.Name = "cobMarkings2"
        Me.cobMarkings2.Size = New System.Drawing.Size(370, 81)
        Me.cobMarkings2.TabIndex = 1
        Me.cobMarkings2.Text = "Markings Present"
        '
        'gbCondition
        '
        Me.gbCondition.Controls.Add(Me.tlpCondition)
        Me.gbCondition.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbCondition.Location = New System.Drawing.Point(793, 3)
        Me.gbCondition.Name = "gbCondition"
        Me.gbCondition.Size = New System.Drawing.Size(390, 473)
        Me.gbCondition.TabIndex = 5
        Me.gbCondition.TabStop = False
        Me.gbCondition.Text = "Condition"
        '
        'tlpCondition
        '
        Me.tlpCondition.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpCondition.ColumnCount = 1
        Me.tlpCondition.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpCondition.Controls.Add(Me.cobCondition1, 0, 0)
        Me.tlpCondition.Controls.Add(Me.cobCondition2, 0, 1)
        Me.tlpCondition.Controls.Add(Me.cobCondition3, 0, 2)
        Me.tlpCondition.Location = New System.Drawing.Point(6, 30)
        Me.tlpCondition.Name = "tlpCondition"
        Me.tlpCondition.RowCount = 5
        Me.tlpCondition.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpCondition.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpCondition.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpCondition.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpCondition.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpCondition.Size = New System.Drawing.Size(378, 437)
        Me.tlpCondition.TabIndex = 0
        '
        'cobCondition1
        '
        Me.cobCondition1.Checked = True
        Me.cobCondition1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cobCondition1.Location = New System.Drawing.Point(3, 3)
        Me.cobCondition1.Name = "cobCondition1"
        Me.cobCondition1.Size = New System.Drawing.Size(372, 81)
        Me.cobCondition1.TabIndex = 0
        Me.cobCondition1.Text = "Original State"
        '
        'cobCondition2
        '
        Me.cobCondition2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cobCondition2.Location = New System.Drawing.Point(3, 90)
        Me.cobCondition2.Name = "cobCondition2"
        Me.cobCondition2.Size = New System.Drawing.Size(372, 81)
        Me.cobCondition2.TabIndex = 1
        Me.cobCondition2.Text = "Opened"
        '
        'cobCondition3
        '
        Me.cobCondition3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cobCondition3.Location = New System.Drawing.Point(3, 177)
        Me.cobCondition3.Name = "cobCondition3"
        Me.cobCondition3.Size = New System.Drawing.Size(372, 81)
        Me.cobCondition3.TabIndex = 2
        Me.cobCondition3.Text = "Damaged"
        '
        'butCapture
        '
        Me.butCapture.BackColor = System.Drawing.Color.Lime
        Me.butCapture.Dock = System.Windows.Forms.DockStyle.Fill
        Me.butCapture.Font = New System.Drawing.Font("Microsoft Sans Serif", 48.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butCapture.Location = New System.Drawing.Point(398, 3)
        Me.butCapture.Name = "butCapture"
        Me.butCapture.Size = New System.Drawing.Size(389, 117)
        Me.butCapture.TabIndex = 6
        Me.butCapture.Text = "Go"
        Me.butCapture.UseVisualStyleBackColor = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblStillageRfid, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblStillageRfidLabel, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.butCompleteStillage, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblWeightLabel, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblWeight, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1186, 100)
        Me.TableLayoutPanel1.TabIndex = 7
        '
        'lblWeightLabel
        '
        Me.lblWeightLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWeightLabel.Location = New System.Drawing.Point(3, 0)
        Me.lblWeightLabel.Name = "lblWeightLabel"
        Me.lblWeightLabel.Size = New System.Drawing.Size(194, 50)
        Me.lblWeightLabel.TabIndex = 3
        Me.lblWeightLabel.Text = "Weight:"
        Me.lblWeightLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblWeight
        '
        Me.lblWeight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWeight.Location = New System.Drawing.Point(3, 50)
        Me.lblWeight.Name = "lblWeight"
        Me.lblWeight.Size = New System.Drawing.Size(194, 50)
        Me.lblWeight.TabIndex = 4
        Me.lblWeight.Text = "1.234 Kg"
        Me.lblWeight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tlpContainerProperties
        '
        Me.tlpContainerProperties.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpContainerProperties.ColumnCount = 3
        Me.tlpContainerProperties.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpContainerProperties.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpContainerProperties.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpContainerProperties.Controls.Add(Me.gbContainerType, 0, 0)
        Me.tlpContainerProperties.Controls.Add(Me.gbMarkings, 1, 0)
        Me.tlpContainerProperties.Controls.Add(Me.gbCondition, 2, 0)
        Me.tlpContainerProperties.Location = New System.Drawing.Point(0, 106)
        Me.tlpContainerProperties.Name = "tlpContainerProperties"
        Me.tlpContainerProperties.RowCount = 1
        Me.tlpContainerProperties.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpContainerProperties.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpContainerProperties.Size = New System.Drawing.Size(1186, 479)
        Me.tlpContainerProperties.TabIndex = 8
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.Controls.Add(Me.butCapture, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.butAccept, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.butReject, 2, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 591)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(1186, 123)
        Me.TableLayoutPanel2.TabIndex = 9
        '
        'butAccept
        '
        Me.butAccept.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.butAccept.Dock = System.Windows.Forms.DockStyle.Fill
        Me.butAccept.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butAccept.Location = New System.Drawing.Point(3, 3)
        Me.butAccept.Name = "butAccept"
        Me.butAccept.Size = New System.Drawing.Size(389, 117)
        Me.butAccept.TabIndex = 7
        Me.butAccept.Text = "Accept"
        Me.butAccept.UseVisualStyleBackColor = False
        Me.butAccept.Visible = False
        '
        'butReject
        '
        Me.butReject.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.butReject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.butReject.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butReject.Location = New System.Drawing.Point(793, 3)
        Me.butReject.Name = "butReject"
        Me.butReject.Size = New System.Drawing.Size(390, 117)
        Me.butReject.TabIndex = 8
        Me.butReject.Text = "Reject"
        Me.butReject.UseVisualStyleBackColor = False
        Me.butReject.Visible = False
        '
        'frmCaptureContainer
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1186, 714)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.tlpContainerProperties)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmCaptureContainer"
        Me.ShowInTaskbar = False
        Me.Text = "New Stillage"
        Me.gbContainerType.ResumeLayout(False)
        Me.tlpContainerType.ResumeLayout(False)
        Me.gbMarkings.ResumeLayout(False)
        Me.tlpMarkings.ResumeLayout(False)
        Me.gbCondition.ResumeLayout(False)
        Me.tlpCondition.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.tlpContainerProperties.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents butCompleteStillage As System.Windows.Forms.Button
    Friend WithEvents lblStillageRfidLabel As System.Windows.Forms.Label
    Friend WithEvents lblStillageRfid As System.Windows.Forms.Label
    Friend WithEvents gbContainerType As System.Windows.Forms.GroupBox
    Friend WithEvents gbMarkings As System.Windows.Forms.GroupBox
    Friend WithEvents gbCondition As System.Windows.Forms.GroupBox
    Friend WithEvents butCapture As System.Windows.Forms.Button
    Friend WithEvents cobContainerType3 As SellaVio.ColoredOptionButton
    Friend WithEvents cobContainerType2 As SellaVio.ColoredOptionButton
    Friend WithEvents cobContainerType1 As SellaVio.ColoredOptionButton
    Friend WithEvents cobContainerType5 As SellaVio.ColoredOptionButton
    Friend WithEvents cobContainerType4 As SellaVio.ColoredOptionButton
    Friend WithEvents tlpContainerType As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpMarkings As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpCondition As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cobCondition1 As SellaVio.ColoredOptionButton
    Friend WithEvents cobCondition2 As SellaVio.ColoredOptionButton
    Friend WithEvents cobCondition3 As SellaVio.ColoredOptionButton
    Friend WithEvents cobMarkings1 As SellaVio.ColoredOptionButton
    Friend WithEvents cobMarkings2 As SellaVio.ColoredOptionButton
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpContainerProperties As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblWeightLabel As System.Windows.Forms.Label
    Friend WithEvents lblWeight As System.Windows.Forms.Label
    Friend WithEvents butAccept As System.Windows.Forms.Button
    Friend WithEvents butReject As System.Windows.Forms.Button
End Class
