<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStartStillage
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
        Me.tlpLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.lblStillageRfidLabel = New System.Windows.Forms.Label()
        Me.txtStillageRfid = New System.Windows.Forms.TextBox()
        Me.butStartStillage = New System.Windows.Forms.Button()
        Me.tlpLayout.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpLayout
        '
        Me.tlpLayout.ColumnCount = 3
        Me.tlpLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.tlpLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpLayout.Controls.Add(Me.lblStillageRfidLabel, 1, 1)
        Me.tlpLayout.Controls.Add(Me.txtStillageRfid, 1, 2)
        Me.tlpLayout.Controls.Add(Me.butStartStillage, 1, 3)
        Me.tlpLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpLayout.Location = New System.Drawing.Point(0, 0)
        Me.tlpLayout.Name = "tlpLayout"
        Me.tlpLayout.RowCount = 5
        Me.tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpLayout.Size = New System.Drawing.Size(1186, 714)
        Me.tlpLayout.TabIndex = 0
        '
        'lblStillageRfidLabel
        '
        Me.lblStillageRfidLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStillageRfidLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStillageRfidLabel.Location = New System.Drawing.Point(240, 217)
        Me.lblStillageRfidLabel.Name = "lblStillageRfidLabel"
        Me.lblStillageRfidLabel.Size = New System.Drawing.Size(705, 80)
        Me.lblStillageRfidLabel.TabIndex = 0
        Me.lblStillageRfidLabel.Text = "Scan or type the stillage RFID:"
        Me.lblStillageRfidLabel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'txtStillageRfid
        '
        Me.txtStillageRfid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtStillageRfid.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStillageRfid.Location = New System.Drawing.Point(240, 300)
        Me.txtStillageRfid.Name = "txtStillageRfid"
        Me.txtStillageRfid.Size = New System.Drawing.Size(705, 49)
        Me.txtStillageRfid.TabIndex = 1
        Me.txtStillageRfid.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'butStartStillage
        '
        Me.butStartStillage.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.butStartStillage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.butStartStillage.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butStartStillage.Location = New System.Drawing.Point(240, 380)
        Me.butStartStillage.Name = "butStartStillage"
        Me.butStartStillage.Size = New System.Drawing.Size(705, 114)
        Me.butStartStillage.TabIndex = 2
        Me.butStartStillage.Text = "Start Stillage"
        Me.butStartStillage.UseVisualStyleBackColor = False
        '
        'frmStartStillage
        '
        Me.AcceptButton = Me.butStartStillage
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1186, 714)
        Me.Controls.Add(Me.tlpLayout)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmStartStillage"
        Me.ShowInTaskbar = False
        Me.Text = "Start Stillage"
        Me.tlpLayout.ResumeLayout(False)
        Me.tlpLayout.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblStillageRfidLabel As System.Windows.Forms.Label
    Friend WithEvents txtStillageRfid As System.Windows.Forms.TextBox
    Friend WithEvents butStartStillage As System.Windows.Forms.Button
End Class
