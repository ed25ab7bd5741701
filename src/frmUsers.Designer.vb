<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUsers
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUsers))
        Me.lvwAccounts = New System.Windows.Forms.ListView()
        Me.lblAccount = New System.Windows.Forms.Label()
        Me.txtAccount = New System.Windows.Forms.TextBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.txtPause = New System.Windows.Forms.TextBox()
        Me.lblPause = New System.Windows.Forms.Label()
        Me.btnCreateShortcut = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lvwAccounts
        '
        Me.lvwAccounts.Location = New System.Drawing.Point(12, 73)
        Me.lvwAccounts.Name = "lvwAccounts"
        Me.lvwAccounts.Size = New System.Drawing.Size(378, 110)
        Me.lvwAccounts.TabIndex = 0
        Me.lvwAccounts.UseCompatibleStateImageBehavior = False
        '
        'lblAccount
        '
        Me.lblAccount.AutoSize = True
        Me.lblAccount.Location = New System.Drawing.Point(13, 13)
        Me.lblAccount.Name = "lblAccount"
        Me.lblAccount.Size = New System.Drawing.Size(47, 13)
        Me.lblAccount.TabIndex = 1
        Me.lblAccount.Text = "Account"
        '
        'txtAccount
        '
        Me.txtAccount.Location = New System.Drawing.Point(66, 10)
        Me.txtAccount.Name = "txtAccount"
        Me.txtAccount.Size = New System.Drawing.Size(183, 20)
        Me.txtAccount.TabIndex = 2
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(66, 36)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(183, 20)
        Me.txtPassword.TabIndex = 4
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(13, 39)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(53, 13)
        Me.lblPassword.TabIndex = 3
        Me.lblPassword.Text = "Password"
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(12, 190)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(92, 23)
        Me.btnAdd.TabIndex = 6
        Me.btnAdd.Text = "Add Account"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(111, 190)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(98, 23)
        Me.btnDelete.TabIndex = 7
        Me.btnDelete.Text = "Delete Account"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'txtPause
        '
        Me.txtPause.Location = New System.Drawing.Point(286, 36)
        Me.txtPause.Name = "txtPause"
        Me.txtPause.Size = New System.Drawing.Size(73, 20)
        Me.txtPause.TabIndex = 8
        Me.txtPause.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblPause
        '
        Me.lblPause.AutoSize = True
        Me.lblPause.Location = New System.Drawing.Point(272, 20)
        Me.lblPause.Name = "lblPause"
        Me.lblPause.Size = New System.Drawing.Size(118, 13)
        Me.lblPause.TabIndex = 9
        Me.lblPause.Text = "Pause (Max: 30000 ms)"
        '
        'btnCreateShortcut
        '
        Me.btnCreateShortcut.Location = New System.Drawing.Point(282, 190)
        Me.btnCreateShortcut.Name = "btnCreateShortcut"
        Me.btnCreateShortcut.Size = New System.Drawing.Size(107, 23)
        Me.btnCreateShortcut.TabIndex = 10
        Me.btnCreateShortcut.Text = "Shortcut"
        Me.btnCreateShortcut.UseVisualStyleBackColor = True
        Me.btnCreateShortcut.Visible = False
        '
        'frmUsers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(402, 226)
        Me.Controls.Add(Me.btnCreateShortcut)
        Me.Controls.Add(Me.lblPause)
        Me.Controls.Add(Me.txtPause)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.txtAccount)
        Me.Controls.Add(Me.lblAccount)
        Me.Controls.Add(Me.lvwAccounts)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUsers"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Skype accounts"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvwAccounts As System.Windows.Forms.ListView
    Friend WithEvents lblAccount As System.Windows.Forms.Label
    Friend WithEvents txtAccount As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents txtPause As System.Windows.Forms.TextBox
    Friend WithEvents lblPause As System.Windows.Forms.Label
    Friend WithEvents btnCreateShortcut As System.Windows.Forms.Button
End Class
