' Shows the machine's user accounts in a list and offers toolbar actions to add, edit, delete,
' enable and disable them. RefreshTB rebuilds the list from GetUserAccountCols, and each row's
' icon key records whether that account is disabled. RefreshToolButton reads that key on the first
' selected row to decide which toolbar buttons are enabled. Delete, enable and disable treat the
' returned string "OK" as success and reload the list; any other string is shown to the user.
Imports System.Collections.ObjectModel
Imports System.DirectoryServices

Public Class frm_Main
    ''' <summary>
    ''' Created in the Load handler and used there only to fetch the two status icons.
    ''' </summary>
    Dim Resx As System.Resources.ResourceManager
    Private Sub frm_Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The resource base name is built from the product name, so the icons are found only if
        ' the resources are embedded under that name.
        Resx = New Resources.ResourceManager(My.Application.Info.ProductName & ".Resources", Reflection.Assembly.GetExecutingAssembly)
        With ImageList1
            .Images.Add("激活", Resx.GetObject("激活"))
            .Images.Add("停用", Resx.GetObject("停用"))
        End With
        ' The icons are added before the first fill so that the ImageKey values set in RefreshTB
        ' resolve to images.
        RefreshTB()
    End Sub

    ''' <summary>
    ''' Rebuilds the whole list on every call, so any selection is lost and the toolbar falls back
    ''' to its no-selection state.
    ''' </summary>
    Sub RefreshTB()
        Dim coll As New Microsoft.VisualBasic.Collection
        Dim objUser As sttUserAccount
        GetUserAccountCols(coll)
        With ListView1
            ' Clear removes the columns as well as the items, which is why the three columns are
            ' added again on each refresh.
            .Clear()
            .SmallImageList = ImageList1
            .Columns.Add("名称", 120, HorizontalAlignment.Left)
            .Columns.Add("全名", 150, HorizontalAlignment.Left)
            .Columns.Add("描述", 300, HorizontalAlignment.Left)
            ' The subitems are added in column order: name, full name, description.
            For Each objUser In coll
                .Items.Add(objUser.Name)
                .Items(.Items.Count - 1).SubItems.Add(objUser.FullName)
                .Items(.Items.Count - 1).SubItems.Add(objUser.Description)
                ' A status text containing "停用" marks the row disabled; RefreshToolButton later
                ' reads this key as the account's state.
                If InStr(objUser.StatusTxt, "停用") > 0 Then
                    .Items(.Items.Count - 1).ImageKey = "停用"
                Else
                    .Items(.Items.Count - 1).ImageKey = "激活"
                End If
            Next
        End With
        coll = Nothing
        RefreshToolButton()
    End Sub

    ''' <summary>
    ''' Only the first selected row counts; with no selection, all four action buttons are disabled.
    ''' </summary>
    Sub RefreshToolButton()
        With Me
            If ListView1.SelectedItems.Count > 0 Then
                Tsb_Edit.Enabled = True
                Tsb_Delete.Enabled = True
                ' Exactly one of Active or NotActive is enabled, according to the row's current
                ' state.
                If ListView1.SelectedItems(0).ImageKey = "停用" Then
                    Tsb_Active.Enabled = True
                    Tsb_NotActive.Enabled = False
                Else
                    Tsb_Active.Enabled = False
                    Tsb_NotActive.Enabled = True
                End If
            Else
                Tsb_Edit.Enabled = False
                Tsb_Delete.Enabled = False
                Tsb_Active.Enabled = False
                Tsb_NotActive.Enabled = False
            End If
        End With
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RefreshTB()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim sa As New sttUserAccount
        sa.Name = Year(Now) & Month(Now) & Now.Day & Hour(Now) & Minute(Now) & Second(Now)
        sa.PassWord = ""
        UserAccount_New(sa)
        sa = Nothing
    End Sub

    Private Sub frm_Main_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        With ListView1
            .Top = Ts_ToolBar.Height + 5
            .Left = 5
            .Width = Me.Width - 20
            ' The constants are margins. For example, with a form height of 600, a toolbar of 25
            ' and a status bar of 22, the list height is 600-25-22-45 = 508.
            .Height = Me.Height - Ts_ToolBar.Height - Sts_StatusBar.Height - 45
        End With
        RefreshToolButton()
    End Sub

    Private Sub ListView1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        ' A double-click reuses the edit action, so it does nothing when no row is selected.
        Tsb_Edit_Click(sender, e)
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        RefreshToolButton()
    End Sub

    Private Sub Tsb_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tsb_Refresh.Click
        RefreshTB()
    End Sub

    Private Sub Tsb_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tsb_Delete.Click
        If ListView1.SelectedItems.Count > 0 Then
            Dim Result As String
            ' The account is removed only when the user answers Yes.
            If MsgBox("确定要删除用户" & ListView1.SelectedItems(0).Text, vbYesNo) = MsgBoxResult.Yes Then
                Result = UserAccount_Delete(ListView1.SelectedItems(0).Text)
                If Result = "OK" Then
                    RefreshTB()
                Else
                    MsgBox(Result)
                End If
            End If
        End If
    End Sub

    Private Sub Tsb_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tsb_Add.Click
        ' The list is not reloaded after this dialog closes; use Refresh to see the new account.
        frm_SysAccount_New.ShowDialog()
    End Sub

    Private Sub Tsb_Active_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tsb_Active.Click
        Dim Result As String
        If ListView1.SelectedItems.Count > 0 Then
            ' Passing False clears the disabled state; the NotActive handler passes True.
            Result = UserAccount_Disable(ListView1.SelectedItems(0).Text, False)
            If Result = "OK" Then
                RefreshTB()
            Else
                MsgBox(Result)
            End If
        End If
    End Sub

    Private Sub Tsb_NotActive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tsb_NotActive.Click
        Dim Result As String
        If ListView1.SelectedItems.Count > 0 Then
            Result = UserAccount_Disable(ListView1.SelectedItems(0).Text, True)
            If Result = "OK" Then
                RefreshTB()
            Else
                MsgBox(Result)
            End If
        End If
    End Sub

    Private Sub Tsb_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tsb_Edit.Click
        If ListView1.SelectedItems.Count > 0 Then
            ' The name must be set before ShowDialog so the edit form knows which account to load.
            frm_SysAccount_Edit.UserName = ListView1.SelectedItems(0).Text
            frm_SysAccount_Edit.ShowDialog()
        End If
    End Sub

    Private Sub Tsb_About_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tsb_About.Click
        frm_About.ShowDialog()
    End Sub
End Class
