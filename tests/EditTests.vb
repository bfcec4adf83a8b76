Imports 本地用户管理器

Public Class EditTests
    <Fact>
    Public Sub EditShowsTheAccountAndSavesFullNameDescriptionPasswordFlagsAndGroups()
        Dim main As frm_Main = StartMain()
        SelectRow(main, "Administrator")
        Dim before As String = Nothing
        Dim texts As List(Of String) = Answer(AddressOf main.Tsb_Edit.PerformClick,
            Sub(dialog As frm_SysAccount_Edit)
                ' Captured before any change, to compare with what a second opening shows after
                ' saving.
                before = Shown(dialog)
                dialog.Txt_FullName.Text = "管理员"
                dialog.Txt_Description.Text = "新描述"
                dialog.Txt_Password.Text = "pw2"
                ' Ticking IsStop adds the 0x2 bit: flags become 0x201 + 0x10000 from the
                ' still-ticked NotExpire + 0x2 = &H10203, as in the Theory row False, False, True,
                ' True.
                Tick(dialog.Ckb_IsStop, True)
                dialog.clb_Groups.SetItemChecked(dialog.clb_Groups.Items.IndexOf("Administrators"), False)
                dialog.clb_Groups.SetItemChecked(dialog.clb_Groups.Items.IndexOf("Power Users"), True)
                dialog.Btn_Edit.PerformClick()
            End Sub)
        ' 0010 in the box order LoginCPWD, NotChangePWD, NotExpire, IsStop: only NotExpire is
        ' ticked.
        Assert.Equal("Administrator||管理计算机(域)的内置帐户|Administrators|0010", before)
        Assert.Equal({"操作成功！"}, texts)
        ' The row turns 停用 because the saved flags carry 0x2.
        Assert.Contains("Administrator|管理员|新描述|停用", Rows(main))
        Assert.Equal(&H10203, Read("Administrator").UserFlags)
        Assert.NotEmpty(PasswordHash("Administrator"))
        ' Reopening shows the saved values: Administrators swapped for Power Users and IsStop now
        ' ticked, 0011.
        Assert.Equal("Administrator|管理员|新描述|Power Users|0011", ShownByEdit(main, "Administrator"))
    End Sub

    <Fact>
    Public Sub AnAccountThatIsGoneIsReportedOnOpeningWhichLeavesTheNextEditFreshAndOnSaving()
        Dim main As frm_Main = StartMain()
        ' Guest is deleted from the store while its row still shows in the list, which is not
        ' rebuilt.
        SysAccount.UserAccount_Delete("Guest")
        SelectRow(main, "Guest")
        ' OnMouseDoubleClick is protected, so reflection raises a left double-click on the list,
        ' the other way to open editing; with no onDialog, the only thing expected to appear is
        ' the message box.
        Dim texts As List(Of String) = Answer(
            Sub() GetType(Control).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main.ListView1, {New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)}))
        Assert.Equal({"没有这个本地帐户，可能不存在或者已经被删除！"}, texts)
        ' A failed opening must not leave Guest's state behind: the next edit shows
        ' Administrator's own seed values.
        Assert.Equal("Administrator||管理计算机(域)的内置帐户|Administrators|0010", ShownByEdit(main, "Administrator"))
        texts = Answer(AddressOf main.Tsb_Edit.PerformClick,
            Sub(dialog As frm_SysAccount_Edit)
                ' The account vanishes while its dialog is open, so saving hits the not-found
                ' case; the dialog then stays open with both buttons usable.
                SysAccount.UserAccount_Delete("Administrator")
                dialog.Btn_Edit.PerformClick()
                Assert.True(dialog.Btn_Edit.Enabled And dialog.Btn_Close.Enabled)
                dialog.Btn_Close.PerformClick()
            End Sub)
        Assert.Equal({"没有这个帐户！"}, texts)
    End Sub

    ''' <summary>
    ''' Each row adds up from 0x201: LoginCPWD 0x800020, NotChangePWD 0x40, NotExpire 0x10000,
    ''' IsStop 0x2; e.g. False, True, True, True gives 0x201 + 0x40 + 0x10000 + 0x2 = &amp;H10243.
    ''' </summary>
    <Theory>
    <InlineData(False, False, False, False, &H201)>
    <InlineData(False, False, False, True, &H203)>
    <InlineData(False, True, False, False, &H241)>
    <InlineData(False, True, False, True, &H243)>
    <InlineData(False, False, True, False, &H10201)>
    <InlineData(False, False, True, True, &H10203)>
    <InlineData(False, True, True, False, &H10241)>
    <InlineData(False, True, True, True, &H10243)>
    <InlineData(True, False, False, False, &H800221)>
    <InlineData(True, False, False, True, &H800223)>
    Public Sub TheBoxesGiveTheirFlags(ByVal loginChange As Boolean, ByVal notChange As Boolean, ByVal notExpire As Boolean, ByVal isStop As Boolean, ByVal flags As Integer)
        Dim main As frm_Main = StartMain()
        SelectRow(main, "Guest")
        Dim texts As List(Of String) = Answer(AddressOf main.Tsb_Edit.PerformClick,
            Sub(dialog As frm_SysAccount_Edit)
                Tick(dialog.Ckb_NotChangePWD, notChange)
                Tick(dialog.Ckb_NotExpire, notExpire)
                ' LoginCPWD is ticked after the other two so that Tick finds it enabled whenever
                ' it is to be ticked.
                Tick(dialog.Ckb_LoginCPWD, loginChange)
                ' IsStop is independent of the three options and only toggles 0x2.
                Tick(dialog.Ckb_IsStop, isStop)
                dialog.Btn_Edit.PerformClick()
            End Sub)
        Assert.Equal({"操作成功！"}, texts)
        Assert.Equal(flags, Read("Guest").UserFlags)
    End Sub

    ''' <summary>
    ''' Strings follow box order LoginCPWD, NotChangePWD, NotExpire, IsStop. 0x2 ticks IsStop, 0x40
    ''' NotChangePWD, 0x10000 NotExpire and 0x800000 LoginCPWD; 0x20 alone ticks nothing. A ticked
    ''' NotChangePWD or NotExpire locks LoginCPWD (0111), a ticked LoginCPWD locks both others
    ''' (1001). &amp;H10200, lacking 0x1, shows no box ticked and all enabled.
    ''' </summary>
    <Theory>
    <InlineData(&H201, "0000", "1111")>
    <InlineData(&H203, "0001", "1111")>
    <InlineData(&H221, "0000", "1111")>
    <InlineData(&H223, "0001", "1111")>
    <InlineData(&H241, "0100", "0111")>
    <InlineData(&H243, "0101", "0111")>
    <InlineData(&H261, "0100", "0111")>
    <InlineData(&H263, "0101", "0111")>
    <InlineData(&H10201, "0010", "0111")>
    <InlineData(&H10203, "0011", "0111")>
    <InlineData(&H10221, "0010", "0111")>
    <InlineData(&H10223, "0011", "0111")>
    <InlineData(&H10241, "0110", "0111")>
    <InlineData(&H10243, "0111", "0111")>
    <InlineData(&H10261, "0110", "0111")>
    <InlineData(&H10263, "0111", "0111")>
    <InlineData(&H800201, "1000", "1001")>
    <InlineData(&H800203, "1001", "1001")>
    <InlineData(&H800221, "1000", "1001")>
    <InlineData(&H800223, "1001", "1001")>
    <InlineData(&H10200, "0000", "1111")>
    Public Sub EachStoredFlagValueShowsItsBoxes(ByVal flags As Integer, ByVal checkedBoxes As String, ByVal enabledBoxes As String)
        Dim main As frm_Main = StartMain()
        ' The flags are written straight into the store file, which the dialog reads on opening.
        Dim doc As Xml.Linq.XDocument = Xml.Linq.XDocument.Load(Store)
        doc.Root.Elements("User").First(Function(u) u.@Name = "Guest").SetAttributeValue("UserFlags", flags)
        doc.Save(Store)
        SelectRow(main, "Guest")
        Dim boxes As CheckBox() = Nothing
        Dim shownChecked As String = Nothing
        Dim shownEnabled As String = Nothing
        Answer(AddressOf main.Tsb_Edit.PerformClick,
            Sub(dialog As frm_SysAccount_Edit)
                boxes = {dialog.Ckb_LoginCPWD, dialog.Ckb_NotChangePWD, dialog.Ckb_NotExpire, dialog.Ckb_IsStop}
                shownChecked = String.Concat(boxes.Select(Function(b) If(b.Checked, "1", "0")))
                shownEnabled = String.Concat(boxes.Select(Function(b) If(b.Enabled, "1", "0")))
                dialog.Btn_Close.PerformClick()
            End Sub)
        Assert.Equal(checkedBoxes & " " & enabledBoxes, shownChecked & " " & shownEnabled)
        ' Opening and then closing with 关闭 must leave the stored value untouched.
        Assert.Equal(flags, Read("Guest").UserFlags)
    End Sub

    <Fact>
    Public Sub TheOptionsLockEachOther()
        Dim main As frm_Main = StartMain()
        SelectRow(main, "Guest")
        Answer(AddressOf main.Tsb_Edit.PerformClick,
            Sub(dialog As frm_SysAccount_Edit)
                ' The same lock rule as in the add dialog.
                AddTests.AssertOptionsLockEachOther(dialog.Ckb_NotChangePWD, dialog.Ckb_NotExpire, dialog.Ckb_LoginCPWD)
                dialog.Btn_Close.PerformClick()
            End Sub)
    End Sub

    ''' <summary>What 编辑 on the named row shows; the dialog is closed again.</summary>
    Private Shared Function ShownByEdit(ByVal main As frm_Main, ByVal name As String) As String
        Dim result As String = Nothing
        ' Selects the row and opens 编辑 afresh, so the text reflects what the store holds now.
        SelectRow(main, name)
        Answer(AddressOf main.Tsb_Edit.PerformClick,
            Sub(dialog As frm_SysAccount_Edit)
                result = Shown(dialog)
                dialog.Btn_Close.PerformClick()
            End Sub)
        Return result
    End Function

    ''' <summary>name|full name|description|ticked groups|the boxes LoginCPWD, NotChangePWD, NotExpire, IsStop ticked.</summary>
    Private Shared Function Shown(ByVal dialog As frm_SysAccount_Edit) As String
        ' Ticked groups are comma-joined in list order, followed by the four boxes as 1 or 0.
        Return String.Join("|", dialog.Txt_UserName.Text, dialog.Txt_FullName.Text, dialog.Txt_Description.Text, String.Join(",", dialog.clb_Groups.CheckedItems.Cast(Of String)),
                           String.Concat({dialog.Ckb_LoginCPWD, dialog.Ckb_NotChangePWD, dialog.Ckb_NotExpire, dialog.Ckb_IsStop}.Select(Function(b) If(b.Checked, "1", "0"))))
    End Function
End Class
