<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmImageDisplay
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.tlpLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.PhotoCaptureStatus5 = New SellaVio.PhotoCaptureStatus()
        Me.pceSide5 = New SellaVio.PhotoCapture()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PhotoCaptureStatus4 = New SellaVio.PhotoCaptureStatus()
        Me.pceSide4 = New SellaVio.PhotoCapture()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PhotoCaptureStatus3 = New SellaVio.PhotoCaptureStatus()
        Me.pceSide3 = New SellaVio.PhotoCapture()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PhotoCaptureStatus2 = New SellaVio.PhotoCaptureStatus()
        Me.pceSide2 = New SellaVio.PhotoCapture()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PhotoCaptureStatus1 = New SellaVio.PhotoCaptureStatus()
        Me.pceSide1 = New SellaVio.PhotoCapture()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.pnlDetails = New System.Windows.Forms.Panel()
        Me.lblContainerCondition = New System.Windows.Forms.Label()
        Me.lblContainerWeight = New System.Windows.Forms.Label()
        Me.lblContainerType = New System.Windows.Forms.Label()
        Me.pbFullView = New System.Windows.Forms.PictureBox()
        Me.lblContainerMarkings = New System.Windows.Forms.Label()
        Me.tlpLayout.SuspendLayout()
        Me.pnlDetails.SuspendLayout()
        CType(Me.pbFullView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpLayout
        '
        Me.tlpLayout.ColumnCount = 6
        Me.tlpLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33332!))
        Me.tlpLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tlpLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.tlpLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tlpLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.tlpLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 77.0!))
        Me.tlpLayout.Controls.Add(Me.PhotoCaptureStatus5, 3, 2)
        Me.tlpLayout.Controls.Add(Me.Label4, 0, 0)
        Me.tlpLayout.Controls.Add(Me.PhotoCaptureStatus4, 1, 2)
        Me.tlpLayout.Controls.Add(Me.Label5, 2, 0)
        Me.tlpLayout.Controls.Add(Me.PhotoCaptureStatus3, 5, 0)
        Me.tlpLayout.Controls.Add(Me.Label6, 4, 0)
        Me.tlpLayout.Controls.Add(Me.PhotoCaptureStatus2, 3, 0)
        Me.tlpLayout.Controls.Add(Me.Label7, 0, 2)
        Me.tlpLayout.Controls.Add(Me.PhotoCaptureStatus1, 1, 0)
        Me.tlpLayout.Controls.Add(Me.pceSide1, 0, 1)
        Me.tlpLayout.Controls.Add(Me.Label8, 2, 2)
        Me.tlpLayout.Controls.Add(Me.pceSide2, 2, 1)
        Me.tlpLayout.Controls.Add(Me.pceSide3, 4, 1)
        Me.tlpLayout.Controls.Add(Me.pceSide4, 0, 3)
        Me.tlpLayout.Controls.Add(Me.pceSide5, 2, 3)
        Me.tlpLayout.Controls.Add(Me.pnlDetails, 4, 3)
        Me.tlpLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpLayout.Location = New System.Drawing.Point(0, 0)
        Me.tlpLayout.Name = "tlpLayout"
        Me.tlpLayout.RowCount = 4
        Me.tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 64.0!))
        Me.tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpLayout.Size = New System.Drawing.Size(1110, 703)
        Me.tlpLayout.TabIndex = 1
        '
        'PhotoCaptureStatus5
        '
        Me.PhotoCaptureStatus5.CaptureControl = Me.pceSide5
        Me.PhotoCaptureStatus5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PhotoCaptureStatus5.Location = New System.Drawing.Point(666, 351)
        Me.PhotoCaptureStatus5.Margin = New System.Windows.Forms.Padding(0)
        Me.PhotoCaptureStatus5.Name = "PhotoCaptureStatus5"
        Me.PhotoCaptureStatus5.ShowBorder = False
        Me.PhotoCaptureStatus5.Size = New System.Drawing.Size(64, 64)
        Me.PhotoCaptureStatus5.TabIndex = 10
        Me.PhotoCaptureStatus5.Text = "PhotoCaptureStatus5"
        '
        'pceSide5
        '
        Me.tlpLayout.SetColumnSpan(Me.pceSide5, 2)
        Me.pceSide5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pceSide5.Location = New System.Drawing.Point(368, 418)
        Me.pceSide5.Name = "pceSide5"
        Me.pceSide5.Size = New System.Drawing.Size(359, 282)
        Me.pceSide5.TabIndex = 8
        Me.pceSide5.Text = "PhotoCaptureEOS5"
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(295, 64)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Side 1"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'PhotoCaptureStatus4
        '
        Me.PhotoCaptureStatus4.CaptureControl = Me.pceSide4
        Me.PhotoCaptureStatus4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PhotoCaptureStatus4.Location = New System.Drawing.Point(301, 351)
        Me.PhotoCaptureStatus4.Margin = New System.Windows.Forms.Padding(0)
        Me.PhotoCaptureStatus4.Name = "PhotoCaptureStatus4"
        Me.PhotoCaptureStatus4.ShowBorder = False
        Me.PhotoCaptureStatus4.Size = New System.Drawing.Size(64, 64)
        Me.PhotoCaptureStatus4.TabIndex = 9
        Me.PhotoCaptureStatus4.Text = "PhotoCaptureStatus4"
        '
        'pceSide4
        '
        Me.tlpLayout.SetColumnSpan(Me.pceSide4, 2)
        Me.pceSide4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pceSide4.Location = New System.Drawing.Point(3, 418)
        Me.pceSide4.Name = "pceSide4"
        Me.pceSide4.Size = New System.Drawing.Size(359, 282)
        Me.pceSide4.TabIndex = 7
        Me.pceSide4.Text = "PhotoCaptureEOS4"
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(368, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(295, 64)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Side 2"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'PhotoCaptureStatus3
        '
        Me.PhotoCaptureStatus3.CaptureControl = Me.pceSide3
        Me.PhotoCaptureStatus3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PhotoCaptureStatus3.Location = New System.Drawing.Point(1031, 0)
        Me.PhotoCaptureStatus3.Margin = New System.Windows.Forms.Padding(0)
        Me.PhotoCaptureStatus3.Name = "PhotoCaptureStatus3"
        Me.PhotoCaptureStatus3.ShowBorder = False
        Me.PhotoCaptureStatus3.Size = New System.Drawing.Size(79, 64)
        Me.PhotoCaptureStatus3.TabIndex = 8
        Me.PhotoCaptureStatus3.Text = "PhotoCaptureStatus3"
        '
        'pceSide3
        '
        Me.tlpLayout.SetColumnSpan(Me.pceSide3, 2)
        Me.pceSide3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pceSide3.Location = New System.Drawing.Point(733, 67)
        Me.pceSide3.Name = "pceSide3"
        Me.pceSide3.Size = New System.Drawing.Size(374, 281)
        Me.pceSide3.TabIndex = 6
        Me.pceSide3.Text = "PhotoCaptureEOS3"
        '
        'Label6
        '
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(733, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(295, 64)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Side 3"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'PhotoCaptureStatus2
        '
        Me.PhotoCaptureStatus2.CaptureControl = Me.pceSide2
        Me.PhotoCaptureStatus2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PhotoCaptureStatus2.Location = New System.Drawing.Point(666, 0)
        Me.PhotoCaptureStatus2.Margin = New System.Windows.Forms.Padding(0)
        Me.PhotoCaptureStatus2.Name = "PhotoCaptureStatus2"
        Me.PhotoCaptureStatus2.ShowBorder = False
        Me.PhotoCaptureStatus2.Size = New System.Drawing.Size(64, 64)
        Me.PhotoCaptureStatus2.TabIndex = 7
        Me.PhotoCaptureStatus2.Text = "PhotoCaptureStatus2"
        '
        'pceSide2
        '
        Me.tlpLayout.SetColumnSpan(Me.pceSide2, 2)
        Me.pceSide2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pceSide2.Location = New System.Drawing.Point(368, 67)
        Me.pceSide2.Name = "pceSide2"
        Me.pceSide2.Size = New System.Drawing.Size(359, 281)
        Me.pceSide2.TabIndex = 5
        Me.pceSide2.Text = "PhotoCaptureEOS2"
        '
        'Label7
        '
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(3, 351)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(295, 64)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Side 4"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'PhotoCaptureStatus1
        '
        Me.PhotoCaptureStatus1.CaptureControl = Me.pceSide1
        Me.PhotoCaptureStatus1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PhotoCaptureStatus1.Location = New System.Drawing.Point(301, 0)
        Me.PhotoCaptureStatus1.Margin = New System.Windows.Forms.Padding(0)
        Me.PhotoCaptureStatus1.Name = "PhotoCaptureStatus1"
        Me.PhotoCaptureStatus1.ShowBorder = False
        Me.PhotoCaptureStatus1.Size = New System.Drawing.Size(64, 64)
        Me.PhotoCaptureStatus1.TabIndex = 6
        Me.PhotoCaptureStatus1.Text = "PhotoCaptureStatus1"
        '
        'pceSide1
        '
        Me.tlpLayout.SetColumnSpan(Me.pceSide1, 2)
        Me.pceSide1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pceSide1.Location = New System.Drawing.Point(3, 67)
        Me.pceSide1.Name = "pceSide1"
        Me.pceSide1.Size = New System.Drawing.Size(359, 281)
        Me.pceSide1.TabIndex = 0
        Me.pceSide1.Text = "PhotoCaptureEOS1"
        '
        'Label8
        '
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(368, 351)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(295, 64)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Top"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'pnlDetails
        '
        Me.tlpLayout.SetColumnSpan(Me.pnlDetails, 2)
        Me.pnlDetails.Controls.Add(Me.lblContainerMarkings)
        Me.pnlDetails.Controls.Add(Me.lblContainerCondition)
        Me.pnlDetails.Controls.Add(Me.lblContainerWeight)
        Me.pnlDetails.Controls.Add(Me.lblContainerType)
        Me.pnlDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDetails.Location = New System.Drawing.Point(730, 415)
        Me.pnlDetails.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlDetails.Name = "pnlDetails"
        Me.pnlDetails.Size = New System.Drawing.Size(380, 288)
        Me.pnlDetails.TabIndex = 9
        '
        'lblContainerCondition
        '
        Me.lblContainerCondition.AutoSize = True
        Me.lblContainerCondition.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContainerCondition.Location = New System.Drawing.Point(3, 129)
        Me.lblContainerCondition.Name = "lblContainerCondition"
        Me.lblContainerCondition.Size = New System.Drawing.Size(348, 42)
        Me.lblContainerCondition.TabIndex = 4
        Me.lblContainerCondition.Text = "Container Condition"
        Me.lblContainerCondition.Visible = False
        '
        'lblContainerWeight
        '
        Me.lblContainerWeight.AutoSize = True
        Me.lblContainerWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContainerWeight.Location = New System.Drawing.Point(3, 3)
        Me.lblContainerWeight.Name = "lblContainerWeight"
        Me.lblContainerWeight.Size = New System.Drawing.Size(283, 42)
        Me.lblContainerWeight.TabIndex = 2
        Me.lblContainerWeight.Text = "Weight: 0.00 Kg"
        Me.lblContainerWeight.Visible = False
        '
        'lblContainerType
        '
        Me.lblContainerType.AutoSize = True
        Me.lblContainerType.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContainerType.Location = New System.Drawing.Point(3, 45)
        Me.lblContainerType.Name = "lblContainerType"
        Me.lblContainerType.Size = New System.Drawing.Size(274, 42)
        Me.lblContainerType.TabIndex = 3
        Me.lblContainerType.Text = "Container Type"
        Me.lblContainerType.Visible = False
        '
        'pbFullView
        '
        Me.pbFullView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbFullView.Location = New System.Drawing.Point(0, 0)
        Me.pbFullView.Name = "pbFullView"
        Me.pbFullView.Size = New System.Drawing.Size(1110, 703)
        Me.pbFullView.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbFullView.TabIndex = 2
        Me.pbFullView.TabStop = False
        Me.pbFullView.Visible = False
        '
        'lblContainerMarkings
        '
        Me.lblContainerMarkings.AutoSize = True
        Me.lblContainerMarkings.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContainerMarkings.Location = New System.Drawing.Point(3, 87)
        Me.lblContainerMarkings.Name = "lblContainerMarkings"
        Me.lblContainerMarkings.Size = New System.Drawing.Size(268, 42)
        Me.lblContainerMarkings.TabIndex = 6
        Me.lblContainerMarkings.Text = "Has Markings?"
        Me.lblContainerMarkings.Visible = False
        '
        'frmImageDisplay
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1110, 703)
        Me.Controls.Add(Me.tlpLayout)
        Me.Controls.Add(Me.pbFullView)
        Me.Name = "frmImageDisplay"
        Me.Text = "Image Display"
        Me.tlpLayout.ResumeLayout(False)
        Me.pnlDetails.ResumeLayout(False)
        Me.pnlDetails.PerformLayout()
        CType(Me.pbFullView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pceSide1 As PhotoCapture
    Friend WithEvents tlpLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblContainerWeight As System.Windows.Forms.Label
    Friend WithEvents lblContainerType As System.Windows.Forms.Label
    Friend WithEvents lblContainerCondition As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents pceSide2 As PhotoCapture
    Friend WithEvents pceSide3 As PhotoCapture
    Friend WithEvents pceSide4 As PhotoCapture
    Friend WithEvents pceSide5 As PhotoCapture
    Friend WithEvents pnlDetails As System.Windows.Forms.Panel
    Friend WithEvents PhotoCaptureStatus5 As PhotoCaptureStatus
    Friend WithEvents PhotoCaptureStatus4 As PhotoCaptureStatus
    Friend WithEvents PhotoCaptureStatus3 As PhotoCaptureStatus
    Friend WithEvents PhotoCaptureStatus2 As PhotoCaptureStatus
    Friend WithEvents PhotoCaptureStatus1 As PhotoCaptureStatus
    Friend WithEvents pbFullView As System.Windows.Forms.PictureBox
    Friend WithEvents lblContainerMarkings As System.Windows.Forms.Label
End Class
