Imports System.Xml.Linq
Imports 本地用户管理器

Public Class MainWindowTests
    <Fact>
    Public Sub ListsEveryAccountWithItsStatusIconAndOffersTheButtonsOfTheSelectedRow()
        Dim main As frm_Main = StartMain()
        Assert.Equal({"名称", "全名", "描述"}, main.ListView1.Columns.Cast(Of ColumnHeader).Select(Function(c) c.Text))
        ' The two seed accounts; the last field is the image key, 激活 or 停用 by the 0x2 bit.
        Assert.Equal({"Administrator||管理计算机(域)的内置帐户|激活", "Guest||供来宾访问计算机或访问域的内置帐户|停用"}, Rows(main))
        ' With no row selected, Edit, Delete, Active and NotActive are all disabled.
        Assert.False(main.Tsb_Edit.Enabled Or main.Tsb_Delete.Enabled Or main.Tsb_Active.Enabled Or main.Tsb_NotActive.Enabled)
        SelectRow(main, "Guest")
        Assert.True(main.Tsb_Edit.Enabled And main.Tsb_Delete.Enabled And main.Tsb_Active.Enabled)
        ' Guest is disabled, so Tsb_Active is offered and Tsb_NotActive is not; Administrator is
        ' the reverse.
        Assert.False(main.Tsb_NotActive.Enabled)
        SelectRow(main, "Administrator")
        Assert.True(main.Tsb_NotActive.Enabled)
        Assert.False(main.Tsb_Active.Enabled)
    End Sub

    <Fact>
    Public Sub ResizingLaysOutTheList()
        Dim main As frm_Main = StartMain()
        main.Size = New Drawing.Size(900, 500)
        ' For a 900×500 window the list sits 5 pixels in and 5 below the tool bar, 880 wide, and
        ' fills the height left between tool bar and status bar.
        Assert.Equal(New Drawing.Rectangle(5, main.Ts_ToolBar.Height + 5, 880, 455 - main.Ts_ToolBar.Height - main.Sts_StatusBar.Height), main.ListView1.Bounds)
    End Sub

    <Fact>
    Public Sub RefreshShowsAnAccountAddedOutsideTheProgram()
        Dim main As frm_Main = StartMain()
        Dim doc As XDocument = XDocument.Load(Store)
        ' 515 is 0x203, so bob carries the disabled bit and shows 停用.
        doc.Root.Add(<User Name="bob" FullName="Bob" UserFlags="515"/>)
        doc.Save(Store)
        ' The list is not rebuilt by itself; only Refresh picks bob up.
        Assert.Equal(2, main.ListView1.Items.Count)
        main.Tsb_Refresh.PerformClick()
        Assert.Contains("bob|Bob||停用", Rows(main))
    End Sub

    <Fact>
    Public Sub DeleteAsksAndRemovesTheAccount()
        Dim main As frm_Main = StartMain()
        SelectRow(main, "Guest")
        ' Answer clicks Yes on the confirmation, so the delete goes through.
        Assert.Equal({"确定要删除用户Guest"}, Answer(AddressOf main.Tsb_Delete.PerformClick))
        Assert.Equal({"Administrator||管理计算机(域)的内置帐户|激活"}, Rows(main))
    End Sub

    ''' <summary>
    ''' Pairs differ only in 0x2: 66049 = 0x10201 and 66051 = 0x10203, 577 = 0x241 and 579 = 0x243;
    ''' disabling and enabling toggle that bit alone.
    ''' </summary>
    <Theory>
    <InlineData(66049, 66051)>
    <InlineData(577, 579)>
    Public Sub DisableThenEnableTurnsTheRowIconAndButtons(ByVal enabled As Integer, ByVal disabled As Integer)
        Dim main As frm_Main = StartMain()
        Dim doc As XDocument = XDocument.Load(Store)
        doc.Root.Elements("User").First(Function(u) u.@Name = "Administrator").SetAttributeValue("UserFlags", enabled)
        doc.Save(Store)
        main.Tsb_Refresh.PerformClick()
        SelectRow(main, "Administrator")
        main.Tsb_NotActive.PerformClick()
        Assert.Equal(disabled, Read("Administrator").UserFlags)
        Assert.Contains("Administrator||管理计算机(域)的内置帐户|停用", Rows(main))
        ' After disabling, the row is selected once more and Tsb_Active must now be offered.
        SelectRow(main, "Administrator")
        Assert.True(main.Tsb_Active.Enabled)
        main.Tsb_Active.PerformClick()
        Assert.Equal(enabled, Read("Administrator").UserFlags)
        Assert.Contains("Administrator||管理计算机(域)的内置帐户|激活", Rows(main))
    End Sub

    <Fact>
    Public Sub DeleteOrDisableOfAnAccountThatIsGoneShowsTheStoresMessage()
        Dim main As frm_Main = StartMain()
        SysAccount.UserAccount_Delete("Guest")
        SelectRow(main, "Guest")
        ' Enable reports the store's not-found text directly; Delete first asks, then reports the
        ' same text.
        Assert.Equal({"找不到帐户 Guest。"}, Answer(AddressOf main.Tsb_Active.PerformClick))
        Assert.Equal({"确定要删除用户Guest", "找不到帐户 Guest。"}, Answer(AddressOf main.Tsb_Delete.PerformClick))
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramsNameAndVersionAndCloses()
        Dim main As frm_Main = StartMain()
        Dim shown As String = Nothing
        Answer(AddressOf main.Tsb_About.PerformClick,
               Sub(about As frm_About)
                   shown = about.Lbl_ProductName.Text & " " & about.Lbl_Version.Text
                   about.Btn_Close.PerformClick()
               End Sub)
        ' 版本 comes from the About form's load handler, followed by the assembly version.
        Assert.Equal("本地用户管理器 版本 1.0.0.0", shown)
    End Sub
End Class
