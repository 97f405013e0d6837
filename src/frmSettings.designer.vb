<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lblUpdateEvery2 = New System.Windows.Forms.Label
        Me.numUpdateEvery = New System.Windows.Forms.NumericUpDown
        Me.lblUpdateEvery1 = New System.Windows.Forms.Label
        Me.chkStartOnStartup = New System.Windows.Forms.CheckBox
        Me.chkSavePassword = New System.Windows.Forms.CheckBox
        Me.lblNetwork = New System.Windows.Forms.Label
        Me.cboNetwork = New System.Windows.Forms.ComboBox
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.numUpdateEvery, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.cmdOK, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdCancel, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(288, 158)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdOK.Location = New System.Drawing.Point(3, 3)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(67, 23)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(76, 3)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(67, 23)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        '
        'lblUpdateEvery2
        '
        Me.lblUpdateEvery2.AutoSize = True
        Me.lblUpdateEvery2.Location = New System.Drawing.Point(145, 9)
        Me.lblUpdateEvery2.Name = "lblUpdateEvery2"
        Me.lblUpdateEvery2.Size = New System.Drawing.Size(47, 13)
        Me.lblUpdateEvery2.TabIndex = 13
        Me.lblUpdateEvery2.Text = "seconds"
        '
        'numUpdateEvery
        '
        Me.numUpdateEvery.Location = New System.Drawing.Point(92, 7)
        Me.numUpdateEvery.Maximum = New Decimal(New Integer() {32767, 0, 0, 0})
        Me.numUpdateEvery.Name = "numUpdateEvery"
        Me.numUpdateEvery.Size = New System.Drawing.Size(47, 20)
        Me.numUpdateEvery.TabIndex = 12
        '
        'lblUpdateEvery1
        '
        Me.lblUpdateEvery1.AutoSize = True
        Me.lblUpdateEvery1.Location = New System.Drawing.Point(12, 9)
        Me.lblUpdateEvery1.Name = "lblUpdateEvery1"
        Me.lblUpdateEvery1.Size = New System.Drawing.Size(74, 13)
        Me.lblUpdateEvery1.TabIndex = 11
        Me.lblUpdateEvery1.Text = "Update every:"
        '
        'chkStartOnStartup
        '
        Me.chkStartOnStartup.AutoSize = True
        Me.chkStartOnStartup.Location = New System.Drawing.Point(12, 69)
        Me.chkStartOnStartup.Name = "chkStartOnStartup"
        Me.chkStartOnStartup.Size = New System.Drawing.Size(170, 17)
        Me.chkStartOnStartup.TabIndex = 14
        Me.chkStartOnStartup.Text = "Start client at Windows startup"
        Me.chkStartOnStartup.UseVisualStyleBackColor = True
        '
        'chkSavePassword
        '
        Me.chkSavePassword.AutoSize = True
        Me.chkSavePassword.Location = New System.Drawing.Point(12, 46)
        Me.chkSavePassword.Name = "chkSavePassword"
        Me.chkSavePassword.Size = New System.Drawing.Size(148, 17)
        Me.chkSavePassword.TabIndex = 15
        Me.chkSavePassword.Text = "Remember your password"
        Me.chkSavePassword.UseVisualStyleBackColor = True
        '
        'lblNetwork
        '
        Me.lblNetwork.AutoSize = True
        Me.lblNetwork.Location = New System.Drawing.Point(12, 111)
        Me.lblNetwork.Name = "lblNetwork"
        Me.lblNetwork.Size = New System.Drawing.Size(106, 13)
        Me.lblNetwork.TabIndex = 16
        Me.lblNetwork.Text = "Network card to use:"
        '
        'cboNetwork
        '
        Me.cboNetwork.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNetwork.DropDownWidth = 800
        Me.cboNetwork.FormattingEnabled = True
        Me.cboNetwork.Location = New System.Drawing.Point(124, 108)
        Me.cboNetwork.Name = "cboNetwork"
        Me.cboNetwork.Size = New System.Drawing.Size(315, 21)
        Me.cboNetwork.Sorted = True
        Me.cboNetwork.TabIndex = 17
        '
        'frmSettings
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(446, 199)
        Me.Controls.Add(Me.cboNetwork)
        Me.Controls.Add(Me.lblNetwork)
        Me.Controls.Add(Me.chkSavePassword)
        Me.Controls.Add(Me.chkStartOnStartup)
        Me.Controls.Add(Me.lblUpdateEvery2)
        Me.Controls.Add(Me.numUpdateEvery)
        Me.Controls.Add(Me.lblUpdateEvery1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Settings"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.numUpdateEvery, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblUpdateEvery2 As System.Windows.Forms.Label
    Friend WithEvents numUpdateEvery As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblUpdateEvery1 As System.Windows.Forms.Label
    Friend WithEvents chkStartOnStartup As System.Windows.Forms.CheckBox
    Friend WithEvents chkSavePassword As System.Windows.Forms.CheckBox
    Friend WithEvents lblNetwork As System.Windows.Forms.Label
    Friend WithEvents cboNetwork As System.Windows.Forms.ComboBox
End Class
