<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_SysAccount_Edit
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Btn_Close = New System.Windows.Forms.Button()
        Me.Btn_Edit = New System.Windows.Forms.Button()
        Me.Txt_Password = New System.Windows.Forms.TextBox()
        Me.Txt_Description = New System.Windows.Forms.TextBox()
        Me.Txt_FullName = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Txt_UserName = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.clb_Groups = New System.Windows.Forms.CheckedListBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Ckb_IsStop = New System.Windows.Forms.CheckBox()
        Me.Ckb_LoginCPWD = New System.Windows.Forms.CheckBox()
        Me.Ckb_NotExpire = New System.Windows.Forms.CheckBox()
        Me.Ckb_NotChangePWD = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Btn_Close
        '
        Me.Btn_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_Close.Location = New System.Drawing.Point(202, 327)
        Me.Btn_Close.Name = "Btn_Close"
        Me.Btn_Close.Size = New System.Drawing.Size(75, 23)
        Me.Btn_Close.TabIndex = 26
        Me.Btn_Close.Text = "关闭"
        Me.Btn_Close.UseVisualStyleBackColor = True
        '
        'Btn_Edit
        '
        Me.Btn_Edit.Location = New System.Drawing.Point(97, 327)
        Me.Btn_Edit.Name = "Btn_Edit"
        Me.Btn_Edit.Size = New System.Drawing.Size(75, 23)
        Me.Btn_Edit.TabIndex = 25
        Me.Btn_Edit.Text = "保存"
        Me.Btn_Edit.UseVisualStyleBackColor = True
        '
        'Txt_Password
        '
        Me.Txt_Password.Location = New System.Drawing.Point(97, 122)
        Me.Txt_Password.MaxLength = 20
        Me.Txt_Password.Name = "Txt_Password"
        Me.Txt_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Txt_Password.Size = New System.Drawing.Size(259, 21)
        Me.Txt_Password.TabIndex = 23
        '
        'Txt_Description
        '
        Me.Txt_Description.Location = New System.Drawing.Point(97, 91)
        Me.Txt_Description.MaxLength = 40
        Me.Txt_Description.Name = "Txt_Description"
        Me.Txt_Description.Size = New System.Drawing.Size(259, 21)
        Me.Txt_Description.TabIndex = 22
        '
        'Txt_FullName
        '
        Me.Txt_FullName.Location = New System.Drawing.Point(97, 60)
        Me.Txt_FullName.MaxLength = 40
        Me.Txt_FullName.Name = "Txt_FullName"
        Me.Txt_FullName.Size = New System.Drawing.Size(259, 21)
        Me.Txt_FullName.TabIndex = 21
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(28, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 12)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "描述:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(28, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 12)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "全名:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(28, 127)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 12)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "密码:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(28, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 12)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "用户名:"
        '
        'Txt_UserName
        '
        Me.Txt_UserName.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Txt_UserName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_UserName.Location = New System.Drawing.Point(97, 31)
        Me.Txt_UserName.MaxLength = 20
        Me.Txt_UserName.Name = "Txt_UserName"
        Me.Txt_UserName.Size = New System.Drawing.Size(259, 14)
        Me.Txt_UserName.TabIndex = 32
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(96, 150)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(101, 12)
        Me.Label5.TabIndex = 33
        Me.Label5.Text = "(密码留空不修改)"
        '
        'clb_Groups
        '
        Me.clb_Groups.FormattingEnabled = True
        Me.clb_Groups.Location = New System.Drawing.Point(408, 91)
        Me.clb_Groups.Name = "clb_Groups"
        Me.clb_Groups.Size = New System.Drawing.Size(258, 212)
        Me.clb_Groups.TabIndex = 34
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(406, 65)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(71, 12)
        Me.Label6.TabIndex = 35
        Me.Label6.Text = "所属用户组:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Ckb_IsStop)
        Me.GroupBox1.Controls.Add(Me.Ckb_LoginCPWD)
        Me.GroupBox1.Controls.Add(Me.Ckb_NotExpire)
        Me.GroupBox1.Controls.Add(Me.Ckb_NotChangePWD)
        Me.GroupBox1.Location = New System.Drawing.Point(97, 174)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(259, 129)
        Me.GroupBox1.TabIndex = 36
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "选项"
        '
        'Ckb_IsStop
        '
        Me.Ckb_IsStop.AutoSize = True
        Me.Ckb_IsStop.Location = New System.Drawing.Point(17, 88)
        Me.Ckb_IsStop.Name = "Ckb_IsStop"
        Me.Ckb_IsStop.Size = New System.Drawing.Size(84, 16)
        Me.Ckb_IsStop.TabIndex = 35
        Me.Ckb_IsStop.Text = "帐户已停用"
        Me.Ckb_IsStop.UseVisualStyleBackColor = True
        '
        'Ckb_LoginCPWD
        '
        Me.Ckb_LoginCPWD.AutoSize = True
        Me.Ckb_LoginCPWD.Enabled = False
        Me.Ckb_LoginCPWD.Location = New System.Drawing.Point(17, 20)
        Me.Ckb_LoginCPWD.Name = "Ckb_LoginCPWD"
        Me.Ckb_LoginCPWD.Size = New System.Drawing.Size(168, 16)
        Me.Ckb_LoginCPWD.TabIndex = 34
        Me.Ckb_LoginCPWD.Text = "用户下次登录时须更改密码"
        Me.Ckb_LoginCPWD.UseVisualStyleBackColor = True
        '
        'Ckb_NotExpire
        '
        Me.Ckb_NotExpire.AutoSize = True
        Me.Ckb_NotExpire.Location = New System.Drawing.Point(17, 66)
        Me.Ckb_NotExpire.Name = "Ckb_NotExpire"
        Me.Ckb_NotExpire.Size = New System.Drawing.Size(96, 16)
        Me.Ckb_NotExpire.TabIndex = 33
        Me.Ckb_NotExpire.Text = "密码永不过期"
        Me.Ckb_NotExpire.UseVisualStyleBackColor = True
        '
        'Ckb_NotChangePWD
        '
        Me.Ckb_NotChangePWD.AutoSize = True
        Me.Ckb_NotChangePWD.Location = New System.Drawing.Point(17, 43)
        Me.Ckb_NotChangePWD.Name = "Ckb_NotChangePWD"
        Me.Ckb_NotChangePWD.Size = New System.Drawing.Size(120, 16)
        Me.Ckb_NotChangePWD.TabIndex = 32
        Me.Ckb_NotChangePWD.Text = "用户不能更改密码"
        Me.Ckb_NotChangePWD.UseVisualStyleBackColor = True
        '
        'frm_SysAccount_Edit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(739, 376)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.clb_Groups)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Txt_UserName)
        Me.Controls.Add(Me.Btn_Close)
        Me.Controls.Add(Me.Btn_Edit)
        Me.Controls.Add(Me.Txt_Password)
        Me.Controls.Add(Me.Txt_Description)
        Me.Controls.Add(Me.Txt_FullName)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_SysAccount_Edit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "编辑"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Btn_Close As System.Windows.Forms.Button
    Friend WithEvents Btn_Edit As System.Windows.Forms.Button
    Friend WithEvents Txt_Password As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Description As System.Windows.Forms.TextBox
    Friend WithEvents Txt_FullName As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Txt_UserName As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents clb_Groups As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Ckb_IsStop As System.Windows.Forms.CheckBox
    Friend WithEvents Ckb_LoginCPWD As System.Windows.Forms.CheckBox
    Friend WithEvents Ckb_NotExpire As System.Windows.Forms.CheckBox
    Friend WithEvents Ckb_NotChangePWD As System.Windows.Forms.CheckBox
End Class
