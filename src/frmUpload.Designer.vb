<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpload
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
        Me.components = New System.ComponentModel.Container()
        Me.lblContainer = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.pbStillageProgress = New System.Windows.Forms.ProgressBar()
        Me.lblUploadCaption = New System.Windows.Forms.Label()
        Me.lblStillage = New System.Windows.Forms.Label()
        Me.timComplete = New System.Windows.Forms.Timer(Me.components)
        Me.pnlUpload = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlError = New System.Windows.Forms.Panel()
        Me.tlpError = New System.Windows.Forms.TableLayoutPanel()
        Me.lblErrorTitle = New System.Windows.Forms.Label()
        Me.butClose = New System.Windows.Forms.Button()
        Me.txtErrorText = New System.Windows.Forms.TextBox()
        Me.pnlUpload.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.pnlError.SuspendLayout()
        Me.tlpError.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblContainer
        '
        Me.lblContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblContainer.Location = New System.Drawing.Point(3, 180)
        Me.lblContainer.Name = "lblContainer"
        Me.lblContainer.Size = New System.Drawing.Size(684, 35)
        Me.lblContainer.TabIndex = 5
        Me.lblContainer.Text = "Container 1/1056"
        Me.lblContainer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(981, 60)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Upload Stillages"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbStillageProgress
        '
        Me.pbStillageProgress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbStillageProgress.Location = New System.Drawing.Point(3, 148)
        Me.pbStillageProgress.Name = "pbStillageProgress"
        Me.pbStillageProgress.Size = New System.Drawing.Size(684, 29)
        Me.pbStillageProgress.TabIndex = 4
        '
        'lblUploadCaption
        '
        Me.lblUploadCaption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUploadCaption.Location = New System.Drawing.Point(3, 40)
        Me.lblUploadCaption.Name = "lblUploadCaption"
        Me.lblUploadCaption.Size = New System.Drawing.Size(684, 35)
        Me.lblUploadCaption.TabIndex = 2
        Me.lblUploadCaption.Text = "Please wait while completed stillages are uploaded."
        Me.lblUploadCaption.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblStillage
        '
        Me.lblStillage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStillage.Location = New System.Drawing.Point(3, 110)
        Me.lblStillage.Name = "lblStillage"
        Me.lblStillage.Size = New System.Drawing.Size(684, 35)
        Me.lblStillage.TabIndex = 3
        Me.lblStillage.Text = "Stillage 1/1"
        Me.lblStillage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'timComplete
        '
        Me.timComplete.Interval = 2000
        '
        'pnlUpload
        '
        Me.pnlUpload.Controls.Add(Me.TableLayoutPanel1)
        Me.pnlUpload.Location = New System.Drawing.Point(139, 397)
        Me.pnlUpload.Name = "pnlUpload"
        Me.pnlUpload.Size = New System.Drawing.Size(690, 256)
        Me.pnlUpload.TabIndex = 6
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblUploadCaption, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblContainer, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lblStillage, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.pbStillageProgress, 0, 4)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 7
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(690, 256)
        Me.TableLayoutPanel1.TabIndex = 6
        '
        'pnlError
        '
        Me.pnlError.Controls.Add(Me.tlpError)
        Me.pnlError.Location = New System.Drawing.Point(139, 95)
        Me.pnlError.Name = "pnlError"
        Me.pnlError.Size = New System.Drawing.Size(690, 256)
        Me.pnlError.TabIndex = 7
        '
        'tlpError
        '
        Me.tlpError.ColumnCount = 3
        Me.tlpError.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpError.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.tlpError.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpError.Controls.Add(Me.lblErrorTitle, 0, 0)
        Me.tlpError.Controls.Add(Me.butClose, 1, 3)
        Me.tlpError.Controls.Add(Me.txtErrorText, 0, 2)
        Me.tlpError.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpError.Location = New System.Drawing.Point(0, 0)
        Me.tlpError.Name = "tlpError"
        Me.tlpError.RowCount = 4
        Me.tlpError.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tlpError.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tlpError.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpError.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tlpError.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpError.Size = New System.Drawing.Size(690, 256)
        Me.tlpError.TabIndex = 4
        '
        'lblErrorTitle
        '
        Me.tlpError.SetColumnSpan(Me.lblErrorTitle, 3)
        Me.lblErrorTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblErrorTitle.ForeColor = System.Drawing.Color.Red
        Me.lblErrorTitle.Location = New System.Drawing.Point(3, 0)
        Me.lblErrorTitle.Name = "lblErrorTitle"
        Me.lblErrorTitle.Size = New System.Drawing.Size(684, 35)
        Me.lblErrorTitle.TabIndex = 3
        Me.lblErrorTitle.Text = "There was an error uploading stillages to the server."
        Me.lblErrorTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'butClose
        '
        Me.butClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.butClose.Location = New System.Drawing.Point(248, 214)
        Me.butClose.Name = "butClose"
        Me.butClose.Size = New System.Drawing.Size(194, 39)
        Me.butClose.TabIndex = 7
        Me.butClose.Text = "Close"
        Me.butClose.UseVisualStyleBackColor = True
        '
        'txtErrorText
        '
        Me.txtErrorText.BackColor = System.Drawing.SystemColors.Control
        Me.txtErrorText.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tlpError.SetColumnSpan(Me.txtErrorText, 3)
        Me.txtErrorText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtErrorText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtErrorText.Location = New System.Drawing.Point(3, 73)
        Me.txtErrorText.Multiline = True
        Me.txtErrorText.Name = "txtErrorText"
        Me.txtErrorText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtErrorText.Size = New System.Drawing.Size(684, 135)
        Me.txtErrorText.TabIndex = 8
        Me.txtErrorText.Text = "<Error text goes here>"
        '
        'frmUpload
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(981, 665)
        Me.Controls.Add(Me.pnlError)
        Me.Controls.Add(Me.pnlUpload)
        Me.Controls.Add(Me.lblTitle)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmUpload"
        Me.Text = "Upload"
        Me.pnlUpload.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.pnlError.ResumeLayout(False)
        Me.tlpError.ResumeLayout(False)
        Me.tlpError.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblUploadCaption As System.Windows.Forms.Label
    Friend WithEvents lblStillage As System.Windows.Forms.Label
    Friend WithEvents pbStillageProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lblContainer As System.Windows.Forms.Label
    Friend WithEvents timComplete As System.Windows.Forms.Timer
    Friend WithEvents pnlUpload As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlError As System.Windows.Forms.Panel
    Friend WithEvents lblErrorTitle As System.Windows.Forms.Label
    Friend WithEvents tlpError As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents butClose As System.Windows.Forms.Button
    Friend WithEvents txtErrorText As System.Windows.Forms.TextBox

End Class
