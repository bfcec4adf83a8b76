Imports System.IO
Imports System.Reflection
Imports System.Xml.Linq
Imports 本地用户管理器

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Joins the program's forms as its start does, each test on a fresh copy of the stand-in's seed,
''' and answers the dialogs and message boxes they open.
''' </summary>
Friend Module Program
    Friend Store As String

    Friend ReadOnly Property Forms As Global.本地用户管理器.My.MyProject.MyForms
        Get
            Return Global.本地用户管理器.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>Opens a new main window, as My.Application does, on a fresh copy of the seed.</summary>
    Friend Function StartMain() As frm_Main
        Store = Path.GetTempFileName()
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WinNT.seed.xml"), Store, True)
        Environment.SetEnvironmentVariable("WINNT_STORE", Store)
        Forms.frm_Main = Nothing
        Forms.frm_Main.Show()
        Return Forms.frm_Main
    End Function

    ''' <summary>
    ''' Runs act while a timer answers what it opens: each message box is read and answered Yes, each
    ''' other dialog is handed once to onDialog, whose failure closes the dialog and is thrown at the
    ''' end. Then, with the messages left handled as the program's loop would, every open window must
    ''' take input again. Returns the texts of the message boxes.
    ''' </summary>
    Friend Function Answer(ByVal act As Action, Optional ByVal onDialog As Action(Of Form) = Nothing) As List(Of String)
        Dim texts As New List(Of String)
        Dim seen As New HashSet(Of Form)
        Dim failure As Exception = Nothing
        Dim handed As Boolean = False
        Using timer As New Timer With {.Interval = 20}
            AddHandler timer.Tick,
                Sub()
                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                        If f.Modal AndAlso f.Visible AndAlso seen.Add(f) Then
                            If f.GetType().Name = "MessageBoxForm" Then
                                texts.Add(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                                f.DialogResult = DialogResult.Yes
                            ElseIf onDialog IsNot Nothing Then
                                f.BeginInvoke(New MethodInvoker(
                                    Sub()
                                        Try
                                            handed = True
                                            onDialog(f)
                                        Catch ex As Exception
                                            failure = ex
                                            f.Dispose()
                                        End Try
                                    End Sub))
                            End If
                        End If
                    Next
                End Sub
            timer.Start()
            act()
        End Using
        Application.DoEvents()
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
        Assert.True(handed Or onDialog Is Nothing, "no dialog opened")
        Dim isEnabled As MethodInfo = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI").GetMethod("IsEnabled", BindingFlags.NonPublic Or BindingFlags.Static)
        For Each f As Form In Application.OpenForms
            Assert.True(isEnabled.Invoke(Nothing, {f.Handle}), f.Name & " is left disabled")
        Next
        Return texts
    End Function

    ''' <summary>Ticks or unticks a box as a click does, which only an enabled box takes.</summary>
    Friend Sub Tick(ByVal box As CheckBox, ByVal value As Boolean)
        Assert.True(box.Enabled Or box.Checked = value, box.Name & " is locked")
        box.CheckState = If(value, CheckState.Checked, CheckState.Unchecked)
    End Sub

    ''' <summary>The rows of the main list as name|full name|description|image key.</summary>
    Friend Function Rows(ByVal main As frm_Main) As String()
        Return main.ListView1.Items.Cast(Of ListViewItem).Select(Function(r) r.Text & "|" & r.SubItems(1).Text & "|" & r.SubItems(2).Text & "|" & r.ImageKey).ToArray()
    End Function

    Friend Sub SelectRow(ByVal main As frm_Main, ByVal name As String)
        main.ListView1.Items.Cast(Of ListViewItem).First(Function(r) r.Text = name).Selected = True
    End Sub

    Friend Function Read(ByVal name As String) As SysAccount.sttUserAccount
        Dim account As New SysAccount.sttUserAccount
        SysAccount.UserAccount_Read(account, name)
        Return account
    End Function

    Friend Function PasswordHash(ByVal name As String) As String
        Return XDocument.Load(Store).Root.Elements("User").First(Function(u) u.@Name = name).@PasswordHash
    End Function
End Module
