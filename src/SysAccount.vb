Imports System.DirectoryServices
Public Class SysAccount
    ''' <summary>
    ''' One account record shared by the read and write paths. Read methods fill Name, FullName,
    ''' Description, UserFlags and StatusTxt, but never PassWord or UserGroups. UserAccount_New and
    ''' UserAccount_Edit consume PassWord and UserGroups, the latter as a comma-separated list of
    ''' group names.
    ''' </summary>
    Structure sttUserAccount
        Public Name As String
        Public FullName As String
        Public PassWord As String
        Public Description As String
        ''' <summary>
        ''' Holds the raw flag value. The read methods store -1 when the entry has none;
        ''' GetUserFlagsText reports -1 as the unknown-status text, and PutUserTags writes 66113 in
        ''' its place.
        ''' </summary>
        Public UserFlags As Long
        Public UserGroups As String
        Public StatusTxt As String
    End Structure

    '帐户管理---------------------------
    Public Shared Sub GetUserAccountCols(ByRef tmpCol As Collection)
        ' Binds to the local machine through the WinNT provider. Its children mix users, groups
        ' and other object kinds, which is why each loop filters on SchemaClassName.
        Dim Account As New DirectoryEntry("WinNT://" & System.Environment.MachineName)

        ' sttUserAccount is a Structure, so each Add boxes a copy and reusing UA for every
        ' entry does not alias earlier items.
        Dim UA As sttUserAccount = New sttUserAccount()
        For Each ac As DirectoryEntry In Account.Children
            If ac.SchemaClassName.ToUpper = "USER" Then
                ' Name is read without a Count check, so each user entry is expected to carry it.
                ' The optional properties below fall back to "" or -1 instead.
                UA.Name = ac.Properties("Name")(0).ToString
                If ac.Properties("FullName").Count > 0 Then
                    UA.FullName = ac.Properties("FullName")(0).ToString
                Else
                    UA.FullName = ""
                End If
                If ac.Properties("Description").Count > 0 Then
                    UA.Description = ac.Properties("Description")(0).ToString
                Else
                    UA.Description = ""
                End If
                If ac.Properties("UserFlags").Count > 0 Then
                    ' The value arrives as text and is turned into a Long by implicit conversion,
                    ' e.g. "66049" becomes 66049.
                    UA.UserFlags = ac.Properties("UserFlags")(0).ToString
                Else
                    UA.UserFlags = -1
                End If
                ' StatusTxt is derived from the flag value, so it is only as precise as the
                ' exact-value table in GetUserFlagsText.
                UA.StatusTxt = GetUserFlagsText(UA.UserFlags)
                tmpCol.Add(UA)
            End If
        Next
        Account.Dispose()
        UA = Nothing
    End Sub
    ''' <summary>
    ''' Builds the same records as GetUserAccountCols but for groups, with an optional filter on the
    ''' derived status text.
    ''' </summary>
    Public Shared Sub GetGroupAccountCols(ByRef tmpCol As Collection, Optional ByVal NotShowStop As Boolean = True)
        Dim Account As New DirectoryEntry("WinNT://" & System.Environment.MachineName)

        Dim UA As sttUserAccount = New sttUserAccount()
        For Each ac As DirectoryEntry In Account.Children
            If ac.SchemaClassName.ToUpper = "GROUP" Then
                UA.Name = ac.Properties("Name")(0).ToString
                If ac.Properties("FullName").Count > 0 Then
                    UA.FullName = ac.Properties("FullName")(0).ToString
                Else
                    UA.FullName = ""
                End If
                If ac.Properties("Description").Count > 0 Then
                    UA.Description = ac.Properties("Description")(0).ToString
                Else
                    UA.Description = ""
                End If
                If ac.Properties("UserFlags").Count > 0 Then
                    UA.UserFlags = ac.Properties("UserFlags")(0).ToString
                Else
                    UA.UserFlags = -1
                End If
                UA.StatusTxt = GetUserFlagsText(UA.UserFlags)
                ' Keeps an entry when its status text lacks 停用 (disabled) or when NotShowStop is
                ' False. With the default True, flags of 515 ("帐户已停用") are skipped, while a
                ' missing flag (-1, "未知状态") is kept.
                If InStr(UA.StatusTxt, "停用") = 0 Or Not NotShowStop Then
                    tmpCol.Add(UA)
                End If
            End If
        Next
        Account.Dispose()
        UA = Nothing
    End Sub
    ''' <summary>
    ''' Returns the names of the local groups whose member list includes UserName, joined with
    ''' commas, e.g. "Administrators,Users". An empty string means no group matched.
    ''' </summary>
    Public Shared Function GetUserGroups(ByVal UserName As String) As String
        Dim Account As New DirectoryEntry("WinNT://" & System.Environment.MachineName)
        Dim member As DirectoryEntry
        Dim obj As Object
        Dim G_Name As String = ""
        For Each DE As DirectoryEntry In Account.Children
            If DE.SchemaClassName.ToUpper = "GROUP" Then
                ' Members is invoked on the native group object, and each returned item is wrapped
                ' in a DirectoryEntry only to read its Name.
                For Each obj In DE.Invoke("Members")
                    member = New DirectoryEntry(obj)
                    ' Compared with = and no upper-casing, unlike ModifyUserGroups, which compares
                    ' upper-cased names.
                    If member.Name = UserName Then
                        ' The comma goes only between names, so the result has no leading or
                        ' trailing separator.
                        If Len(G_Name) > 0 Then G_Name = G_Name & ","
                        G_Name = G_Name & DE.Properties("Name")(0).ToString
                        member.Dispose()
                        ' Leaving the member loop after the first match keeps a group name from
                        ' being appended twice.
                        Exit For
                    End If
                    member.Dispose()
                    member = Nothing
                Next
            End If
        Next
        Account.Dispose()
        Account = Nothing
        Return G_Name
    End Function
    ''' <summary>
    ''' Brings the user's local group memberships in line with UserGroups. Groups that are listed
    ''' but lack the user gain it, groups that contain the user but are not listed lose it, and the
    ''' rest are untouched. UserPath is what the group's Add and Remove receive.
    ''' </summary>
    Public Shared Sub ModifyUserGroups(ByVal UserName As String, ByVal UserPath As String, ByVal UserGroups As String)
        Dim Account As New DirectoryEntry("WinNT://" & System.Environment.MachineName)
        Dim member As DirectoryEntry
        Dim obj As Object
        Dim userG As DirectoryEntry
        Dim G_Name As String = ""
        Dim Fnd As Boolean
        For Each DE As DirectoryEntry In Account.Children
            If DE.SchemaClassName.ToUpper = "GROUP" Then
                Fnd = False
                G_Name = DE.Properties("Name")(0).ToString
                For Each obj In DE.Invoke("Members")
                    member = New DirectoryEntry(obj)
                    ' Upper-casing both sides makes membership detection case-insensitive.
                    If member.Name.ToUpper = UserName.ToUpper Then
                        Fnd = True
                        member.Dispose()
                        Exit For
                    End If
                    member.Dispose()
                    member = Nothing
                Next
                If Not Fnd Then
                    ' Wrapping both the list and the name in commas matches whole names only. For
                    ' UserGroups "Users,Guests" the text ",Users,Guests," contains ",Users," but
                    ' not ",User,". A space after a comma prevents a match.
                    If InStr("," & UserGroups & ",", "," & G_Name & ",") > 0 Then
                        userG = Account.Children.Find(G_Name, "Group")
                        userG.Invoke("Add", UserPath)
                        userG.Dispose()
                    End If
                Else
                    ' An empty UserGroups gives ",", which contains no group name, so the user is
                    ' removed from every group it belongs to.
                    If InStr("," & UserGroups & ",", "," & G_Name & ",") = 0 Then
                        userG = Account.Children.Find(G_Name, "Group")
                        userG.Invoke("Remove", UserPath)
                        userG.Dispose()
                    End If
                End If
            End If
        Next
        Account.Dispose()
        Account = Nothing
    End Sub
    ''' <summary>
    ''' Creates a local user from sttData and returns "OK". If a user of that name already exists
    ''' (compared case-insensitively), it returns the 帐户已存在 text before anything is created.
    ''' </summary>
    Public Shared Function UserAccount_New(ByVal sttData As sttUserAccount) As String
        Dim Account As New DirectoryEntry("WinNT://" & System.Environment.MachineName)

        For Each ac As DirectoryEntry In Account.Children
            If ac.SchemaClassName.ToUpper = "USER" And ac.Properties("Name")(0).ToString.ToUpper = sttData.Name.ToUpper Then
                Return "帐户已存在！"
            End If
        Next


        ' Children.Add only builds the entry; nothing is written until CommitChanges below.
        Dim NewUser As DirectoryEntry = Account.Children.Add(sttData.Name, "User")
        With NewUser
            ' Empty FullName and Description are skipped rather than stored as empty values.
            If sttData.FullName <> "" Then .Properties("FullName").Add(sttData.FullName)

            .Invoke("SetPassword", sttData.PassWord)
            If sttData.Description <> "" Then .Invoke("Put", "Description", sttData.Description)

            ' PutUserTags only stages UserFlags, and PasswordExpired for some values. The
            ' CommitChanges that follows writes them together with the properties above.
            PutUserTags(sttData, NewUser)

            ' The commit happens before the group loop, so the account is written before any group
            ' is given NewUser.Path.
            .CommitChanges()
        End With

        Dim nowG As DirectoryEntry

        ' An empty list means no group. Each name must be an existing group. Find throws when a
        ' name is not found, and by then the user has already been created.
        Dim UserGroups As String() = If(sttData.UserGroups = "", New String() {}, Split(sttData.UserGroups, ","))

        ' For an empty list UBound is -1, so the loop body never runs. Split keeps surrounding
        ' spaces, so "Users, Guests" makes Find look for " Guests".
        For i As Integer = 0 To UBound(UserGroups)
            nowG = Account.Children.Find(UserGroups(i), "Group")
            nowG.Invoke("Add", NewUser.Path)
            nowG.CommitChanges()
        Next

        Account.Dispose()
        NewUser.Dispose()
        Return "OK"
    End Function
    ''' <summary>
    ''' Updates an existing local user and then syncs its groups. Returns "OK", or the 没有这个帐户 text
    ''' when no user name matches case-insensitively.
    ''' </summary>
    Public Shared Function UserAccount_Edit(ByVal sttData As sttUserAccount) As String
        Dim Account As New DirectoryEntry("WinNT://" & System.Environment.MachineName)
        Dim User As DirectoryEntry
        Dim FindFlage As Boolean = False

        ' This scan only confirms that the user exists; the entry used for editing is fetched
        ' afterwards with Find.
        For Each ac As DirectoryEntry In Account.Children
            If ac.SchemaClassName.ToUpper = "USER" And ac.Properties("Name")(0).ToString.ToUpper = sttData.Name.ToUpper Then
                FindFlage = True
            End If
        Next

        If FindFlage = False Then
            Return "没有这个帐户！"
        End If

        User = Account.Children.Find(sttData.Name, "User")

        With User
            ' An empty FullName, PassWord or Description means "leave unchanged", so this method
            ' cannot clear those fields. An existing FullName value is overwritten in place;
            ' otherwise a new value is added.
            If sttData.FullName <> "" Then
                If .Properties("FullName").Count > 0 Then
                    .Properties("FullName")(0) = sttData.FullName
                Else
                    .Properties("FullName").Add(sttData.FullName)
                End If
            End If

            If sttData.PassWord <> "" Then .Invoke("SetPassword", sttData.PassWord)
            If sttData.Description <> "" Then .Invoke("Put", "Description", sttData.Description)

            ' Flags are always written. A UserFlags outside PutUserTags' table, such as -1 from
            ' UserAccount_Read, is stored as 66113.
            PutUserTags(sttData, User)

            .CommitChanges()
        End With

        ' Runs after CommitChanges with its own directory binding. An empty UserGroups removes the
        ' user from every group it belongs to.
        ModifyUserGroups(sttData.Name, User.Path, sttData.UserGroups)

        Account.Dispose()
        Return "OK"
    End Function
    ''' <summary>
    ''' Deletes a local user by name and returns "OK", or the exception message when the provider
    ''' rejects the removal.
    ''' </summary>
    Public Shared Function UserAccount_Delete(ByVal UserName As String) As String
        Dim Account As New DirectoryEntry("WinNT://" & System.Environment.MachineName)
        Dim NewUser As DirectoryEntry
        Try
            ' Children.Add builds an uncommitted entry carrying only the name; it is the argument
            ' Children.Remove uses to identify the account.
            NewUser = Account.Children.Add(UserName, "User")
            Account.Children.Remove(NewUser)
        Catch ex As Exception
            Account.Dispose()
            Return ex.Message
        End Try

        Account.Dispose()
        Return "OK"
    End Function
    ''' <summary>
    ''' Fills sttData from the user whose name matches case-insensitively. When none matches,
    ''' sttData is left as passed in. PassWord and UserGroups are never set.
    ''' </summary>
    Public Shared Sub UserAccount_Read(ByRef sttData As sttUserAccount, ByVal UserName As String)
        Dim Account As New DirectoryEntry("WinNT://" & System.Environment.MachineName)
        For Each ac As DirectoryEntry In Account.Children
            If ac.SchemaClassName.ToUpper = "USER" And ac.Properties("Name")(0).ToString.ToUpper = UserName.ToUpper Then
                sttData.Name = ac.Properties("Name")(0).ToString
                If ac.Properties("FullName").Count > 0 Then
                    sttData.FullName = ac.Properties("FullName")(0).ToString
                Else
                    sttData.FullName = ""
                End If
                If ac.Properties("Description").Count > 0 Then
                    sttData.Description = ac.Properties("Description")(0).ToString
                Else
                    sttData.Description = ""
                End If
                If ac.Properties("UserFlags").Count > 0 Then
                    sttData.UserFlags = ac.Properties("UserFlags")(0).ToString
                Else
                    sttData.UserFlags = -1
                End If
                sttData.StatusTxt = GetUserFlagsText(sttData.UserFlags)
            End If
        Next
        Account.Dispose()
    End Sub
    ''' <summary>
    ''' Sets or clears a local user's disabled state by rewriting UserFlags from a fixed table of
    ''' value pairs. Returns "OK", or the exception message, e.g. when Find cannot locate the user.
    ''' </summary>
    Public Shared Function UserAccount_Disable(ByVal UserName As String, ByVal IsDisable As Boolean) As String
        Dim Account As New DirectoryEntry("WinNT://" & System.Environment.MachineName)
        Dim User As DirectoryEntry
        Try
            User = Account.Children.Find(UserName, "User")
            With User
                ' Disabling maps each listed enabled value to the value 2 higher, e.g. 513 to 515
                ' and 66049 to 66051. These are the pairs GetUserFlagsText labels without and with
                ' 停用.
                If IsDisable Then
                    If .Properties("UserFlags").Count > 0 Then
                        Dim UserFlags As Object = .Properties("UserFlags")(0)
                        If UserFlags = 513 Then
                            .Invoke("Put", "UserFlags", 515)
                        ElseIf UserFlags = 545 Then
                            .Invoke("Put", "UserFlags", 547)
                        ElseIf UserFlags = 577 Then
                            .Invoke("Put", "UserFlags", 579)
                        ElseIf UserFlags = 609 Then
                            .Invoke("Put", "UserFlags", 611)
                        ElseIf UserFlags = 66049 Then
                            .Invoke("Put", "UserFlags", 66051)
                        ElseIf UserFlags = 66081 Then
                            .Invoke("Put", "UserFlags", 66083)
                        ElseIf UserFlags = 66113 Then
                            .Invoke("Put", "UserFlags", 66115)
                        ElseIf UserFlags = 66145 Then
                            .Invoke("Put", "UserFlags", 66147)
                        ElseIf UserFlags = 8389121 Then
                            .Invoke("Put", "UserFlags", 8389123)
                        ElseIf UserFlags = 8389153 Then
                            .Invoke("Put", "UserFlags", 8389155)
                        Else
                            ' Any other value, including one already disabled such as 547, is
                            ' replaced by 515. A missing UserFlags gets 515 too.
                            .Invoke("Put", "UserFlags", 515)
                        End If
                    Else
                        .Invoke("Put", "UserFlags", 515)
                    End If
                Else
                    ' Enabling mostly maps each listed value to the value 2 lower, e.g. 66051 to
                    ' 66049. The exceptions are 577, which becomes 513, and 579, which becomes
                    ' 577. Unlisted or missing values become 513.
                    If .Properties("UserFlags").Count > 0 Then
                        Dim UserFlags As Object = .Properties("UserFlags")(0)
                        If UserFlags = 515 Then
                            .Invoke("Put", "UserFlags", 513)
                        ElseIf UserFlags = 547 Then
                            .Invoke("Put", "UserFlags", 545)
                        ElseIf UserFlags = 577 Then
                            .Invoke("Put", "UserFlags", 513)
                        ElseIf UserFlags = 579 Then
                            .Invoke("Put", "UserFlags", 577)
                        ElseIf UserFlags = 611 Then
                            .Invoke("Put", "UserFlags", 609)
                        ElseIf UserFlags = 66051 Then
                            .Invoke("Put", "UserFlags", 66049)
                        ElseIf UserFlags = 66083 Then
                            .Invoke("Put", "UserFlags", 66081)
                        ElseIf UserFlags = 66115 Then
                            .Invoke("Put", "UserFlags", 66113)
                        ElseIf UserFlags = 66147 Then
                            .Invoke("Put", "UserFlags", 66145)
                        ElseIf UserFlags = 8389123 Then
                            .Invoke("Put", "UserFlags", 8389121)
                        ElseIf UserFlags = 8389155 Then
                            .Invoke("Put", "UserFlags", 8389153)
                        Else
                            .Invoke("Put", "UserFlags", 513)
                        End If
                    Else
                        .Invoke("Put", "UserFlags", 513)
                    End If
                End If
                ' Put only stages the value; CommitChanges writes it before the entry is closed.
                .CommitChanges()
                .Close()
                User = Nothing
            End With
        Catch ex As Exception
            Account.Dispose()
            Return ex.Message
        End Try
        Account.Dispose()
        Return "OK"
    End Function
    ''' <summary>
    ''' Translates an exact UserFlags value into display text. Only the listed values are known;
    ''' anything else, including -1, yields 未知状态. The texts for disabled values contain 停用, which
    ''' GetGroupAccountCols searches for.
    ''' </summary>
    Public Shared Function GetUserFlagsText(ByVal UserFlags As Long) As String
        Select Case UserFlags
            Case 513
                Return "未设置标签，帐户激活状态"
            Case 515
                Return "帐户已停用"
            Case 545
                Return "未设置标签，帐户激活状态"
            Case 547
                Return "帐户已停用"
            Case 577
                Return "帐户设置错误，无法登陆"
            Case 579
                Return "用户不能更改密码 帐户已停用"
            Case 609
                Return "用户不能更改密码"
            Case 611
                Return "用户不能更改密码 帐户已停用"
            Case 66049
                Return "密码永不过期"
            Case 66051
                Return "密码永不过期 帐户已停用"
            Case 66081
                Return "密码永不过期"
            Case 66083
                Return "密码永不过期 帐户已停用"
            Case 66113
                Return "用户不能更改密码 密码永不过期"
            Case 66115
                Return "用户不能更改密码 密码永不过期  帐户已停用"
            Case 66145
                Return "用户不能更改密码 密码永不过期"
            Case 66147
                Return "用户不能更改密码 密码永不过期 帐户已停用"
            Case 8389121
                Return "用户下次登录时须要更改密码"
            Case 8389123
                Return "用户下次登录时须要更改密码 帐户已停用"
            Case 8389153
                Return "用户下次登录时须要更改密码"
            Case 8389155
                Return "用户下次登录时须要更改密码 帐户已停用"
            Case Else
                Return "未知状态"
        End Select
    End Function
    ''' <summary>
    ''' Stages UserFlags on User without committing, so the caller must call CommitChanges
    ''' afterwards, as UserAccount_New and UserAccount_Edit do.
    ''' </summary>
    Public Shared Sub PutUserTags(ByVal sttData As sttUserAccount, ByVal User As DirectoryEntry)
        With User
            Select Case sttData.UserFlags
                Case 513
                    .Invoke("Put", "UserFlags", 513)
                    ' PasswordExpired is set to 0 only for 513 and 515, and to 1 only for 8389121,
                    ' 8389123, 8389153 and 8389155. Every other case leaves it as it is.
                    .Invoke("Put", "PasswordExpired", 0)
                Case 515
                    .Invoke("Put", "UserFlags", 515)
                    .Invoke("Put", "PasswordExpired", 0)
                Case 545
                    .Invoke("Put", "UserFlags", 545)
                Case 547
                    .Invoke("Put", "UserFlags", 547)
                Case 577
                    .Invoke("Put", "UserFlags", 577)
                Case 579
                    .Invoke("Put", "UserFlags", 579)
                Case 609
                    .Invoke("Put", "UserFlags", 609)
                Case 611
                    .Invoke("Put", "UserFlags", 611)
                Case 66049
                    .Invoke("Put", "UserFlags", 66049)
                Case 66051
                    .Invoke("Put", "UserFlags", 66051)
                Case 66081
                    .Invoke("Put", "UserFlags", 66081)
                Case 66083
                    .Invoke("Put", "UserFlags", 66083)
                Case 66113
                    .Invoke("Put", "UserFlags", 66113)
                Case 66115
                    .Invoke("Put", "UserFlags", 66115)
                Case 66145
                    .Invoke("Put", "UserFlags", 66145)
                Case 66147
                    .Invoke("Put", "UserFlags", 66147)
                Case 8389121
                    .Invoke("Put", "UserFlags", 8389121)
                    .Invoke("Put", "PasswordExpired", 1)
                Case 8389123
                    .Invoke("Put", "UserFlags", 8389123)
                    .Invoke("Put", "PasswordExpired", 1)
                Case 8389153
                    .Invoke("Put", "UserFlags", 8389153)
                    .Invoke("Put", "PasswordExpired", 1)
                Case 8389155
                    .Invoke("Put", "UserFlags", 8389155)
                    .Invoke("Put", "PasswordExpired", 1)
                Case Else
                    ' An unlisted value, including the -1 stored for a missing flag, is written as
                    ' 66113. GetUserFlagsText shows that value as 用户不能更改密码 密码永不过期.
                    .Invoke("Put", "UserFlags", 66113)
            End Select
        End With
    End Sub

End Class
