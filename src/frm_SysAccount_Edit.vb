''' <summary>
''' Loads an existing local account into an edit dialog, lets the user change its full name,
''' description, password, group memberships and four option boxes, and sends the result back
''' through SysAccount.UserAccount_Edit. The caller must set UserName before the form loads. Load
''' first fills the group list through FillGroups, then reads the account, ticks its groups and
''' turns its UserFlags value into checkbox states. The three CheckedChanged handlers keep the
''' option boxes consistent with each other. Btn_Edit_Click reverses the mapping, building a
''' comma-joined group list and one of ten flag values from the boxes.
''' </summary>
Public Class frm_SysAccount_Edit
    ''' <summary>
    ''' Key of the account to edit; Load reads it and Btn_Edit_Click writes to it, so it must not
    ''' change while the form is open.
    ''' </summary>
    Public UserName As String
   
    Private Sub frm_SysAccount_Edit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strGroups As String
        Dim i As Integer
        Dim UA As New SysAccount.sttUserAccount
        ' Groups are listed before the account is read so the membership loop below has items to
        ' tick.
        FillGroups()
        ' Only UA.Name is checked afterwards to decide whether the account was found.
        SysAccount.UserAccount_Read(UA, UserName)
        ' An empty Name after the read is treated as a missing account. The form closes, and
        ' disposes itself once ShowDialog has opened it; Exit Sub skips filling any field.
        If UA.Name = "" Then
            MsgBox("没有这个本地帐户，可能不存在或者已经被删除！")
            UA = Nothing
            DialogResult = DialogResult.Cancel
            BeginInvoke(New MethodInvoker(AddressOf Dispose))
            Exit Sub
        End If
        Txt_UserName.Text = UA.Name
        Txt_FullName.Text = UA.FullName
        Txt_Description.Text = UA.Description
        '设置用户所属的组别
        strGroups = SysAccount.GetUserGroups(UA.Name)
        ' For example, a group list of "Admins,Users" becomes ",Admins,Users,", so the item
        ' "Users" matches as ",Users," while an item "User" does not.
        For i = 0 To clb_Groups.Items.Count - 1
            ' Membership is a whole-name match against the list from GetUserGroups, as in
            ' ModifyUserGroups.
            If InStr("," & strGroups & ",", "," & clb_Groups.Items(i).ToString & ",") > 0 Then
                '设置已经选中
                clb_Groups.SetItemChecked(i, True)
            End If
        Next
        '设置用户的选项
        Select Case UA.UserFlags
            ' Going by the cases below, the flag bits map to the boxes: &H2 ticks IsStop, &H40
            ' ticks NotChangePWD, &H10000 ticks NotExpire and &H800000 ticks LoginCPWD, while &H20
            ' makes no difference here. Setting Checked raises the CheckedChanged handlers, which
            ' may change other boxes, so each case sets Enabled explicitly after its Checked
            ' lines.
            Case &H201
                Ckb_LoginCPWD.Checked = False
                Ckb_NotChangePWD.Checked = False
                Ckb_NotExpire.Checked = False
                Ckb_IsStop.Checked = False
                Ckb_LoginCPWD.Enabled = True
                Ckb_NotChangePWD.Enabled = True
                Ckb_NotExpire.Enabled = True
                Ckb_IsStop.Enabled = True
            Case &H203
                Ckb_LoginCPWD.Checked = False
                Ckb_NotChangePWD.Checked = False
                Ckb_NotExpire.Checked = False
                Ckb_IsStop.Checked = True
                Ckb_LoginCPWD.Enabled = True
                Ckb_NotChangePWD.Enabled = True
                Ckb_NotExpire.Enabled = True
                Ckb_IsStop.Enabled = True
            Case &H221
                Ckb_LoginCPWD.Checked = False
                Ckb_NotChangePWD.Checked = False
                Ckb_NotExpire.Checked = False
                Ckb_IsStop.Checked = False
                Ckb_LoginCPWD.Enabled = True
                Ckb_NotChangePWD.Enabled = True
                Ckb_NotExpire.Enabled = True
                Ckb_IsStop.Enabled = True
            Case &H223
                Ckb_LoginCPWD.Checked = False
                Ckb_NotChangePWD.Checked = False
                Ckb_NotExpire.Checked = False
                Ckb_IsStop.Checked = True
                Ckb_LoginCPWD.Enabled = True
                Ckb_NotChangePWD.Enabled = True
                Ckb_NotExpire.Enabled = True
                Ckb_IsStop.Enabled = True
            Case &H241
                Ckb_LoginCPWD.Checked = False
                Ckb_NotChangePWD.Checked = True
                Ckb_NotExpire.Checked = False
                Ckb_IsStop.Checked = False
                Ckb_LoginCPWD.Enabled = False
                Ckb_NotChangePWD.Enabled = True
                Ckb_NotExpire.Enabled = True
                Ckb_IsStop.Enabled = True
            Case &H243
                Ckb_LoginCPWD.Checked = False
                Ckb_NotChangePWD.Checked = True
                Ckb_NotExpire.Checked = False
                Ckb_IsStop.Checked = True
                Ckb_LoginCPWD.Enabled = False
                Ckb_NotChangePWD.Enabled = True
                Ckb_NotExpire.Enabled = True
                Ckb_IsStop.Enabled = True
            Case &H261
                Ckb_LoginCPWD.Checked = False
                Ckb_NotChangePWD.Checked = True
                Ckb_NotExpire.Checked = False
                Ckb_IsStop.Checked = False
                Ckb_LoginCPWD.Enabled = False
                Ckb_NotChangePWD.Enabled = True
                Ckb_NotExpire.Enabled = True
                Ckb_IsStop.Enabled = True
            Case &H263
                Ckb_LoginCPWD.Checked = False
                Ckb_NotChangePWD.Checked = True
                Ckb_NotExpire.Checked = False
                Ckb_IsStop.Checked = True
                Ckb_LoginCPWD.Enabled = False
                Ckb_NotChangePWD.Enabled = True
                Ckb_NotExpire.Enabled = True
                Ckb_IsStop.Enabled = True
            Case &H10201
                Ckb_LoginCPWD.Checked = False
                Ckb_NotChangePWD.Checked = False
                Ckb_NotExpire.Checked = True
                Ckb_IsStop.Checked = False
                Ckb_LoginCPWD.Enabled = False
                Ckb_NotChangePWD.Enabled = True
                Ckb_NotExpire.Enabled = True
                Ckb_IsStop.Enabled = True
            Case &H10203
                Ckb_LoginCPWD.Checked = False
                Ckb_NotChangePWD.Checked = False
                Ckb_NotExpire.Checked = True
                Ckb_IsStop.Checked = True
                Ckb_LoginCPWD.Enabled = False
                Ckb_NotChangePWD.Enabled = True
                Ckb_NotExpire.Enabled = True
                Ckb_IsStop.Enabled = True
            Case &H10221
                Ckb_LoginCPWD.Checked = False
                Ckb_NotChangePWD.Checked = False
                Ckb_NotExpire.Checked = True
                Ckb_IsStop.Checked = False
                Ckb_LoginCPWD.Enabled = False
                Ckb_NotChangePWD.Enabled = True
                Ckb_NotExpire.Enabled = True
                Ckb_IsStop.Enabled = True
            Case &H10223
                Ckb_LoginCPWD.Checked = False
                Ckb_NotChangePWD.Checked = False
                Ckb_NotExpire.Checked = True
                Ckb_IsStop.Checked = True
                Ckb_LoginCPWD.Enabled = False
                Ckb_NotChangePWD.Enabled = True
                Ckb_NotExpire.Enabled = True
                Ckb_IsStop.Enabled = True
            Case &H10241
                Ckb_LoginCPWD.Checked = False
                Ckb_NotChangePWD.Checked = True
                Ckb_NotExpire.Checked = True
                Ckb_IsStop.Checked = False
                Ckb_LoginCPWD.Enabled = False
                Ckb_NotChangePWD.Enabled = True
                Ckb_NotExpire.Enabled = True
                Ckb_IsStop.Enabled = True
            Case &H10243
                Ckb_LoginCPWD.Checked = False
                Ckb_NotChangePWD.Checked = True
                Ckb_NotExpire.Checked = True
                Ckb_IsStop.Checked = True
                Ckb_LoginCPWD.Enabled = False
                Ckb_NotChangePWD.Enabled = True
                Ckb_NotExpire.Enabled = True
                Ckb_IsStop.Enabled = True
            Case &H10261
                Ckb_LoginCPWD.Checked = False
                Ckb_NotChangePWD.Checked = True
                Ckb_NotExpire.Checked = True
                Ckb_IsStop.Checked = False
                Ckb_LoginCPWD.Enabled = False
                Ckb_NotChangePWD.Enabled = True
                Ckb_NotExpire.Enabled = True
                Ckb_IsStop.Enabled = True
            Case &H10263
                Ckb_LoginCPWD.Checked = False
                Ckb_NotChangePWD.Checked = True
                Ckb_NotExpire.Checked = True
                Ckb_IsStop.Checked = True
                Ckb_LoginCPWD.Enabled = False
                Ckb_NotChangePWD.Enabled = True
                Ckb_NotExpire.Enabled = True
                Ckb_IsStop.Enabled = True
            ' Ticking LoginCPWD here fires its handler, which unticks and disables NotChangePWD
            ' and NotExpire before this case sets them again.
            Case &H800201
                Ckb_LoginCPWD.Checked = True
                Ckb_NotChangePWD.Checked = False
                Ckb_NotExpire.Checked = False
                Ckb_IsStop.Checked = False
                Ckb_LoginCPWD.Enabled = True
                Ckb_NotChangePWD.Enabled = False
                Ckb_NotExpire.Enabled = False
                Ckb_IsStop.Enabled = True
            Case &H800203
                Ckb_LoginCPWD.Checked = True
                Ckb_NotChangePWD.Checked = False
                Ckb_NotExpire.Checked = False
                Ckb_IsStop.Checked = True
                Ckb_LoginCPWD.Enabled = True
                Ckb_NotChangePWD.Enabled = False
                Ckb_NotExpire.Enabled = False
                Ckb_IsStop.Enabled = True
            Case &H800221
                Ckb_LoginCPWD.Enabled = True
                Ckb_NotChangePWD.Enabled = False
                Ckb_NotExpire.Enabled = False
                Ckb_IsStop.Enabled = True
                Ckb_LoginCPWD.Checked = True
                Ckb_NotChangePWD.Checked = False
                Ckb_NotExpire.Checked = False
                Ckb_IsStop.Checked = False
            Case &H800223
                Ckb_LoginCPWD.Checked = True
                Ckb_NotChangePWD.Checked = False
                Ckb_NotExpire.Checked = False
                Ckb_IsStop.Checked = True
                Ckb_LoginCPWD.Enabled = True
                Ckb_NotChangePWD.Enabled = False
                Ckb_NotExpire.Enabled = False
                Ckb_IsStop.Enabled = True
            ' Any flag value not listed, including combinations this form never writes, shows all
            ' boxes unticked and enabled, so saving would replace the stored flags with one of the
            ' values built in Btn_Edit_Click.
            Case Else
                Ckb_LoginCPWD.Checked = False
                Ckb_NotChangePWD.Checked = False
                Ckb_NotExpire.Checked = False
                Ckb_IsStop.Checked = False
                Ckb_LoginCPWD.Enabled = True
                Ckb_NotChangePWD.Enabled = True
                Ckb_NotExpire.Enabled = True
                Ckb_IsStop.Enabled = True
        End Select

        UA = Nothing
    End Sub
    ''' <summary>
    ''' Rebuilds clb_Groups from the account collection returned by GetGroupAccountCols, adding only
    ''' each entry's Name. Clearing first means calling it again does not leave duplicate items, but
    ''' it also drops any ticks already set.
    ''' </summary>
    Public Sub FillGroups()
        Dim Groups As Collection
        Dim UA As SysAccount.sttUserAccount
        Groups = New Collection
        SysAccount.GetGroupAccountCols(Groups, True)
        With clb_Groups
            .Items.Clear()
            For Each UA In Groups
                .Items.Add(UA.Name)
            Next UA

        End With
        Groups = Nothing
    End Sub

    ''' <summary>
    ''' NotChangePWD and NotExpire share one rule: LoginCPWD can be ticked only while both are
    ''' unticked, and any change to either one unticks LoginCPWD.
    ''' </summary>
    Private Sub Ckb_NotChangePWD_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ckb_NotChangePWD.CheckStateChanged
        If Ckb_NotChangePWD.Checked = False And Ckb_NotExpire.Checked = False Then
            Ckb_LoginCPWD.Checked = False
            Ckb_LoginCPWD.Enabled = True
        Else
            Ckb_LoginCPWD.Checked = False
            Ckb_LoginCPWD.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Ticking LoginCPWD clears and locks the other two password options. Unticking it frees them
    ''' but also clears them, so a ticked NotChangePWD or NotExpire is lost when LoginCPWD is
    ''' unticked.
    ''' </summary>
    Private Sub Ckb_LoginCPWD_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ckb_LoginCPWD.CheckedChanged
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

    ''' <summary>
    ''' Same rule as Ckb_NotChangePWD_CheckStateChanged, run when the other box of the pair changes.
    ''' </summary>
    Private Sub Ckb_NotExpire_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ckb_NotExpire.CheckedChanged
        If Ckb_NotChangePWD.Checked = False And Ckb_NotExpire.Checked = False Then
            Ckb_LoginCPWD.Checked = False
            Ckb_LoginCPWD.Enabled = True
        Else
            Ckb_LoginCPWD.Checked = False
            Ckb_LoginCPWD.Enabled = False
        End If
    End Sub

    Private Sub Btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Close.Click
        ' Closes without setting DialogResult and without calling UserAccount_Edit, so changes on
        ' the form are dropped.
        Dispose()
    End Sub

    Private Sub Btn_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Edit.Click
        ' Both buttons stay disabled only while the edit call runs, which stops a second click or
        ' a close during it. They are re-enabled before the result is shown, so after a failure
        ' the user can correct the fields and try again.
        Btn_Edit.Enabled = False
        Btn_Close.Enabled = False
        Dim ret As String
        Dim i As Integer
        Dim UA As New SysAccount.sttUserAccount
        Dim strGroups As String = ""
        ' The name comes from the UserName field rather than Txt_UserName, so editing the text box
        ' does not change which account is written.
        UA.Name = UserName
        UA.FullName = Txt_FullName.Text
        UA.Description = Txt_Description.Text
        ' The password is passed exactly as typed, empty or not; this form does not check it or
        ' ask for confirmation.
        UA.PassWord = Txt_Password.Text
        ' Ticked items are joined in list order with commas and no spaces, e.g. ticking "Admins"
        ' and "Users" gives "Admins,Users", which is the same format Load matches against.
        For i = 0 To clb_Groups.Items.Count - 1

            If clb_Groups.GetItemChecked(i) = True Then
                If Len(strGroups) > 0 Then
                    strGroups = strGroups & ","
                End If
                strGroups = strGroups & clb_Groups.Items(i).ToString

            End If
        Next
        UA.UserGroups = strGroups


        '设置密码选项
        '设置用户的选项
        If Ckb_LoginCPWD.Checked = True Then
            If Ckb_IsStop.Checked = False Then
                UA.UserFlags = &H800221
            Else
                UA.UserFlags = &H800223
            End If
        Else
            ' Each pair of choices differs only by &H2 for IsStop. For example, NotChangePWD
            ' ticked with IsStop unticked gives &H241, and ticking IsStop as well gives &H243.
            If Ckb_NotChangePWD.Checked = True And Ckb_NotExpire.Checked = False Then
                If Ckb_IsStop.Checked = False Then
                    UA.UserFlags = &H241
                Else
                    UA.UserFlags = &H243
                End If
            Else
                If Ckb_NotChangePWD.Checked = False And Ckb_NotExpire.Checked = True Then
                    If Ckb_IsStop.Checked = False Then
                        UA.UserFlags = &H10201
                    Else
                        UA.UserFlags = &H10203
                    End If
                Else
                    If Ckb_NotChangePWD.Checked = False And Ckb_NotExpire.Checked = False Then
                        If Ckb_IsStop.Checked = False Then
                            UA.UserFlags = &H201
                        Else
                            UA.UserFlags = &H203
                        End If
                    Else
                        ' This branch is reached only when both NotChangePWD and NotExpire are
                        ' ticked, giving &H10241, or &H10243 with IsStop, which Load maps back to
                        ' the same four boxes.
                        If Ckb_IsStop.Checked = False Then
                            UA.UserFlags = &H10241
                        Else
                            UA.UserFlags = &H10243
                        End If
                    End If
                End If
            End If
        End If
        ret = SysAccount.UserAccount_Edit(UA)
        UA = Nothing
        Btn_Edit.Enabled = True
        Btn_Close.Enabled = True
        ' The edit call reports success only through the exact string "OK". Any other string is
        ' shown to the user as the error text, and the form stays open with its fields unchanged.
        Select Case ret
            Case "OK"
                MsgBox("操作成功！")
                ' The main window's list is refreshed before this form is disposed, so it shows
                ' the saved values once the dialog closes.
                Call frm_Main.RefreshTB()
                ' Setting DialogResult ends ShowDialog; a bare Dispose would leave the main window disabled.
                DialogResult = DialogResult.OK
                Dispose()
            Case Else
                MsgBox(ret)
                Exit Sub
        End Select

    End Sub
End Class
