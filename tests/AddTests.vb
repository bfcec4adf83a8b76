Imports 本地用户管理器

Public Class AddTests
    <Fact>
    Public Sub AddCreatesTheAccountWithItsFieldsFlagsAndGroups()
        Dim main As frm_Main = StartMain()
        ' Answer clicks 添加 and hands the opened dialog to the lambda; the returned list holds only
        ' message box texts, here the single success message.
        Dim texts As List(Of String) = Answer(AddressOf main.Tsb_Add.PerformClick,
            Sub(dialog As frm_SysAccount_New)
                Fill(dialog, "alice", "pw1", "pw1")
                dialog.Txt_FullName.Text = "Alice Wang"
                dialog.Txt_Description.Text = "会计"
                ' Ckb_NotChangePWD is left as the dialog opens it, ticked: that gives the 0x40 in
                ' the &H241 below, the same value as the Theory row True, False, False.
                Tick(dialog.Ckb_NotExpire, False)
                dialog.clb_Groups.SetItemChecked(dialog.clb_Groups.Items.IndexOf("Power Users"), True)
                dialog.clb_Groups.SetItemChecked(dialog.clb_Groups.Items.IndexOf("Users"), True)
                dialog.Btn_Add.PerformClick()
            End Sub)
        Assert.Equal({"操作成功！"}, texts)
        ' A row reads name|full name|description|image key; 激活 because the flags lack the 0x2 bit
        ' that marks a disabled account.
        Assert.Contains("alice|Alice Wang|会计|激活", Rows(main))
        Assert.Equal(&H241, Read("alice").UserFlags)
        ' Groups come back comma-joined, in the order GetUserGroups yields them.
        Assert.Equal("Power Users,Users", SysAccount.GetUserGroups("alice"))
        Assert.NotEmpty(PasswordHash("alice"))
    End Sub

    <Fact>
    Public Sub EachInputMistakeAndAnExistingNameGiveTheirOwnMessageAndCreateNothing()
        Dim main As frm_Main = StartMain()
        Dim texts As List(Of String) = Answer(AddressOf main.Tsb_Add.PerformClick,
            Sub(dialog As frm_SysAccount_New)
                ' Five attempts in turn: empty name, empty password, empty confirmation,
                ' mismatched confirmation, and GUEST, which matches the seed's Guest because
                ' account names compare ignoring case.
                For Each entry As String() In {({"", "a", "a"}), ({"carol", "", "a"}), ({"carol", "a", ""}), ({"carol", "a", "b"}), ({"GUEST", "a", "a"})}
                    Fill(dialog, entry(0), entry(1), entry(2))
                    dialog.Btn_Add.PerformClick()
                Next
                ' A refused attempt must leave the dialog open with both buttons usable.
                Assert.True(dialog.Btn_Add.Enabled And dialog.Btn_Close.Enabled)
                dialog.Btn_Close.PerformClick()
            End Sub)
        Assert.Equal({"用户名不能为空！", "密码不能为空！", "确认密码不能为空！", "确认密码与密码不一致！", "帐户已存在！"}, texts)
        Assert.Equal(2, Rows(main).Length)
        ' The seed Guest keeps its disabled bit 0x2, so the refused GUEST did not overwrite it.
        Assert.Equal(2, Read("Guest").UserFlags And 2)
    End Sub

    ''' <summary>
    ''' Flags trace as 0x201, plus 0x40 for NotChangePWD, 0x10000 for NotExpire and 0x800020 for
    ''' LoginCPWD; e.g. True, True, False gives 0x201 + 0x40 + 0x10000 = &amp;H10241.
    ''' </summary>
    <Theory>
    <InlineData(True, True, False, &H10241)>
    <InlineData(True, False, False, &H241)>
    <InlineData(False, True, False, &H10201)>
    <InlineData(False, False, False, &H201)>
    <InlineData(False, False, True, &H800221)>
    Public Sub TheOptionsGiveTheirFlagsAndNoTickedGroupMeansNoGroup(ByVal notChange As Boolean, ByVal notExpire As Boolean, ByVal loginChange As Boolean, ByVal flags As Integer)
        Dim main As frm_Main = StartMain()
        Dim texts As List(Of String) = Answer(AddressOf main.Tsb_Add.PerformClick,
            Sub(dialog As frm_SysAccount_New)
                Fill(dialog, "dave", "pw", "pw")
                Tick(dialog.Ckb_NotChangePWD, notChange)
                Tick(dialog.Ckb_NotExpire, notExpire)
                ' LoginCPWD is ticked last, since Tick demands an enabled box and it is enabled
                ' only once both other options are unticked.
                Tick(dialog.Ckb_LoginCPWD, loginChange)
                dialog.Btn_Add.PerformClick()
            End Sub)
        Assert.Equal({"操作成功！"}, texts)
        Assert.Equal(flags, Read("dave").UserFlags)
        Assert.Equal("", SysAccount.GetUserGroups("dave"))
        Assert.Contains("dave|||激活", Rows(main))
    End Sub

    <Fact>
    Public Sub TheOptionsLockEachOtherAndCloseSavesNothing()
        Dim main As frm_Main = StartMain()
        Answer(AddressOf main.Tsb_Add.PerformClick,
            Sub(dialog As frm_SysAccount_New)
                ' The dialog opens with an option ticked that locks LoginCPWD.
                Assert.False(dialog.Ckb_LoginCPWD.Enabled)
                AssertOptionsLockEachOther(dialog.Ckb_NotChangePWD, dialog.Ckb_NotExpire, dialog.Ckb_LoginCPWD)
                Fill(dialog, "erin", "pw", "pw")
                dialog.Btn_Close.PerformClick()
            End Sub)
        ' Still just the two seed accounts: erin was never written.
        Assert.Equal(2, Rows(main).Length)
    End Sub

    Private Shared Sub Fill(ByVal dialog As frm_SysAccount_New, ByVal name As String, ByVal password As String, ByVal confirmation As String)
        dialog.Txt_UserName.Text = name
        dialog.Txt_Password.Text = password
        dialog.Txt_cfmPassword.Text = confirmation
    End Sub

    ''' <summary>The three option handlers' rule, the same in both dialogs.</summary>
    Friend Shared Sub AssertOptionsLockEachOther(ByVal notChange As CheckBox, ByVal notExpire As CheckBox, ByVal loginChange As CheckBox)
        ' Both are unticked first because LoginCPWD unlocks only when neither is ticked.
        Tick(notChange, False)
        Tick(notExpire, False)
        Assert.True(loginChange.Enabled)
        Tick(loginChange, True)
        ' Ticking LoginCPWD unticks and disables both others.
        Assert.False(notChange.Checked Or notExpire.Checked Or notChange.Enabled Or notExpire.Enabled)
        Tick(loginChange, False)
        Assert.True(notChange.Enabled And notExpire.Enabled)
        ' Either of the other two, ticked alone, locks LoginCPWD again.
        Tick(notExpire, True)
        Assert.False(loginChange.Enabled)
        Tick(notExpire, False)
        Assert.True(loginChange.Enabled)
        Tick(notChange, True)
        Assert.False(loginChange.Enabled)
    End Sub
End Class
