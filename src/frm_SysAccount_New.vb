''' <summary>
''' Collects a new account's name, full name, description, password and checked groups, then passes
''' them as an sttUserAccount to UserAccount_New, which returns "OK" or a message that is shown as
''' is. On load, FillGroups fills the group checklist with names from GetGroupAccountCols. The three
''' checkbox handlers keep Ckb_LoginCPWD exclusive of the other two options, and the checkbox state
''' picks the UserFlags value. On success the main window's table is refreshed and the form closes.
''' </summary>
Public Class frm_SysAccount_New
    Private Sub Btn_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Add.Click
        '基本效验
        If Txt_UserName.Text = "" Then
            MsgBox("用户名不能为空！",MsgBoxStyle.OkOnly)
            Txt_UserName.Focus()
            Exit Sub
        End If

        If Txt_Password.Text = "" Then
            MsgBox("密码不能为空！",MsgBoxStyle.OkOnly)
            Txt_Password.Focus()
            Exit Sub
        End If

        If Txt_cfmPassword.Text = "" Then
            MsgBox("确认密码不能为空！",MsgBoxStyle.OkOnly)
            Txt_cfmPassword.Focus()
            Exit Sub
        End If

        If Txt_Password.Text <> Txt_cfmPassword.Text Then
            MsgBox("确认密码与密码不一致！",MsgBoxStyle.OkOnly)
            Txt_Password.Focus()
            Exit Sub
        End If

        '准备用户基本属性
        Btn_Add.Enabled = False
        Btn_Close.Enabled = False
        Dim sttAccount As sttUserAccount
        sttAccount = New sttUserAccount
        Dim Groups As String = ""
        sttAccount.Name = Txt_UserName.Text
        sttAccount.FullName = Txt_FullName.Text
        sttAccount.Description = Txt_Description.Text
        sttAccount.PassWord = Txt_Password.Text
        ' Ckb_LoginCPWD wins over the other two boxes; the final Else is the case where both
        ' Ckb_NotChangePWD and Ckb_NotExpire are checked.
        If Ckb_LoginCPWD.Checked = True Then
            sttAccount.UserFlags = &H800221
        ElseIf Ckb_NotChangePWD.Checked = True And Ckb_NotExpire.Checked = False Then
            sttAccount.UserFlags = &H241
        ElseIf Ckb_NotChangePWD.Checked = False And Ckb_NotExpire.Checked = True Then
            sttAccount.UserFlags = &H10201
        ElseIf Ckb_NotChangePWD.Checked = False And Ckb_NotExpire.Checked = False Then
            sttAccount.UserFlags = &H201
        Else
            sttAccount.UserFlags = &H10241
        End If

		'所属用户组
        For i = 0 To clb_Groups.Items.Count-1
            If clb_Groups.GetItemChecked(i) = True Then
                If Len(Groups) > 0 Then
                    Groups = Groups & ","
                End If
                Groups = Groups & clb_Groups.Items(i).ToString
            End If
        Next
        sttAccount.UserGroups = Groups

        '添加用户
        Dim ret As String = UserAccount_New(sttAccount)
        sttAccount = Nothing
        Btn_Add.Enabled = True
        Btn_Close.Enabled = True
        
        '检测增加结果
        Select Case ret
            Case "OK"
                MsgBox("操作成功！")
                frm_Main.RefreshTB()
                ' Setting DialogResult ends ShowDialog; a bare Dispose would leave the main window disabled.
                DialogResult = DialogResult.OK
                Me.Dispose
            Case Else
                MsgBox(ret)
        End Select

    End Sub

    Private Sub Ckb_NotChangePWD_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ckb_NotChangePWD.CheckStateChanged

        ' Ckb_LoginCPWD is always cleared here and is enabled only when both other boxes are
        ' unchecked.
        If Ckb_NotChangePWD.Checked = False And Ckb_NotExpire.Checked = False Then
            Ckb_LoginCPWD.Checked = False
            Ckb_LoginCPWD.Enabled = True
        Else
            Ckb_LoginCPWD.Checked = False
            Ckb_LoginCPWD.Enabled = False
        End If
    End Sub

    Private Sub Ckb_LoginCPWD_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ckb_LoginCPWD.CheckedChanged

        ' Checking this clears and disables the other two boxes; unchecking clears them too but
        ' makes them selectable again.
        If Ckb_LoginCPWD.Checked = True Then
            Ckb_NotChangePWD.Checked = False
            Ckb_NotChangePWD.Enabled = False
            Ckb_NotExpire.Checked = False
            Ckb_NotExpire.Enabled = False
        Else
            Ckb_NotChangePWD.Checked = False
            Ckb_NotChangePWD.Enabled = True
            Ckb_NotExpire.Checked = False
            Ckb_NotExpire.Enabled = True
        End If
    End Sub

    Private Sub Ckb_NotExpire_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ckb_NotExpire.CheckedChanged

        ' Applies the same rule as the Ckb_NotChangePWD handler, so either box disables
        ' Ckb_LoginCPWD.
        If Ckb_NotChangePWD.Checked = False And Ckb_NotExpire.Checked = False Then
            Ckb_LoginCPWD.Checked = False
            Ckb_LoginCPWD.Enabled = True
        Else
            Ckb_LoginCPWD.Checked = False
            Ckb_LoginCPWD.Enabled = False
        End If
    End Sub

    Private Sub Btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Close.Click
        ' Closes without setting DialogResult, unlike the success path in Btn_Add_Click.
        Me.Dispose
    End Sub

    Private Sub frm_SysAccount_New_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FillGroups
    End Sub
	
    Public Sub FillGroups()
        Dim UGc As New Collection
        ' Each collection item's Name becomes a checklist entry, and that same text later goes
        ' into UserGroups.
        GetGroupAccountCols(UGc, True)
        Dim UG As sttUserAccount
        With clb_Groups
			.Items.Clear
			For Each UG In UGc
				.Items.Add(UG.Name)
			Next
		End With
		UGc=Nothing
    End Sub
End Class
