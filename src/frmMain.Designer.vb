<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.lvwData = New System.Windows.Forms.ListView
        Me.var = New System.Windows.Forms.ColumnHeader
        Me.value = New System.Windows.Forms.ColumnHeader
        Me.mnuMain = New System.Windows.Forms.MenuStrip
        Me.mnuUpdateNow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSettings = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuResetLog = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNextUpdate = New System.Windows.Forms.ToolStripMenuItem
        Me.txtLog = New System.Windows.Forms.TextBox
        Me.tmrUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.lblCopyright = New System.Windows.Forms.Label
        Me.notIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.txtUsername = New System.Windows.Forms.TextBox
        Me.lblUsername = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.mnuMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvwData
        '
        Me.lvwData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwData.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.var, Me.value})
        Me.lvwData.Location = New System.Drawing.Point(12, 75)
        Me.lvwData.Name = "lvwData"
        Me.lvwData.Size = New System.Drawing.Size(519, 234)
        Me.lvwData.TabIndex = 0
        Me.lvwData.UseCompatibleStateImageBehavior = False
        Me.lvwData.View = System.Windows.Forms.View.Details
        '
        'var
        '
        Me.var.Text = "Variable"
        Me.var.Width = 79
        '
        'value
        '
        Me.value.Text = "Value"
        Me.value.Width = 285
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUpdateNow, Me.mnuSettings, Me.mnuResetLog, Me.mnuNextUpdate})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(543, 24)
        Me.mnuMain.TabIndex = 1
        Me.mnuMain.Text = "MenuStrip1"
        '
        'mnuUpdateNow
        '
        Me.mnuUpdateNow.Name = "mnuUpdateNow"
        Me.mnuUpdateNow.Size = New System.Drawing.Size(78, 20)
        Me.mnuUpdateNow.Text = "Update Now"
        '
        'mnuSettings
        '
        Me.mnuSettings.Name = "mnuSettings"
        Me.mnuSettings.Size = New System.Drawing.Size(70, 20)
        Me.mnuSettings.Text = "Settings..."
        '
        'mnuResetLog
        '
        Me.mnuResetLog.Name = "mnuResetLog"
        Me.mnuResetLog.Size = New System.Drawing.Size(67, 20)
        Me.mnuResetLog.Text = "Reset Log"
        '
        'mnuNextUpdate
        '
        Me.mnuNextUpdate.Enabled = False
        Me.mnuNextUpdate.Name = "mnuNextUpdate"
        Me.mnuNextUpdate.Size = New System.Drawing.Size(105, 20)
        Me.mnuNextUpdate.Text = "Next update in ..."
        '
        'txtLog
        '
        Me.txtLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLog.Location = New System.Drawing.Point(12, 315)
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLog.Size = New System.Drawing.Size(519, 120)
        Me.txtLog.TabIndex = 2
        '
        'tmrUpdate
        '
        Me.tmrUpdate.Enabled = True
        Me.tmrUpdate.Interval = 1000
        '
        'lblCopyright
        '
        Me.lblCopyright.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCopyright.AutoSize = True
        Me.lblCopyright.BackColor = System.Drawing.SystemColors.Control
        Me.lblCopyright.Location = New System.Drawing.Point(135, 460)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(396, 13)
        Me.lblCopyright.TabIndex = 7
        Me.lblCopyright.Text = "Dynamic-Sig.com Client, ©2005, 2006 Brirofen (http://www.vendor.example/)"
        '
        'notIcon
        '
        Me.notIcon.Icon = CType(resources.GetObject("notIcon.Icon"), System.Drawing.Icon)
        Me.notIcon.Text = "Dynamic-Sig.com Client"
        '
        'txtPassword
        '
        Me.txtPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPassword.Location = New System.Drawing.Point(71, 49)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(460, 20)
        Me.txtPassword.TabIndex = 21
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(8, 52)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(59, 13)
        Me.lblPassword.TabIndex = 20
        Me.lblPassword.Text = "Password: "
        '
        'txtUsername
        '
        Me.txtUsername.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUsername.Location = New System.Drawing.Point(71, 27)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(460, 20)
        Me.txtUsername.TabIndex = 19
        '
        'lblUsername
        '
        Me.lblUsername.AutoSize = True
        Me.lblUsername.Location = New System.Drawing.Point(9, 30)
        Me.lblUsername.Name = "lblUsername"
        Me.lblUsername.Size = New System.Drawing.Size(58, 13)
        Me.lblUsername.TabIndex = 18
        Me.lblUsername.Text = "Username:"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 442)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(515, 13)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "To view your signature image (and change some image settings), please visit http:/" & _
            "/www.signature-service.example/"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(543, 479)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.txtUsername)
        Me.Controls.Add(Me.lblUsername)
        Me.Controls.Add(Me.lblCopyright)
        Me.Controls.Add(Me.txtLog)
        Me.Controls.Add(Me.lvwData)
        Me.Controls.Add(Me.mnuMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "frmMain"
        Me.Text = "Dynamic-Sig.com Client"
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvwData As System.Windows.Forms.ListView
    Friend WithEvents var As System.Windows.Forms.ColumnHeader
    Friend WithEvents value As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuUpdateNow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtLog As System.Windows.Forms.TextBox
    Friend WithEvents mnuNextUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrUpdate As System.Windows.Forms.Timer
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents mnuResetLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents notIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents mnuSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents lblUsername As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
