' Stand-in for the local account database of Windows behind the WinNT provider (see
' DirectoryEntry.vb and README): one XML file of users and groups, read afresh by each call and
' written back on each change.
Imports System.Xml.Linq

Namespace System.DirectoryServices
    Friend Module Store
        ''' <summary>
        ''' The path in the environment variable WINNT_STORE; unset, WinNT.xml beside the program,
        ''' which starts as a copy of the seed WinNT.seed.xml.
        ''' </summary>
        Private Function FilePath() As String
            Dim file As String = Environment.GetEnvironmentVariable("WINNT_STORE")
            If String.IsNullOrEmpty(file) Then
                file = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WinNT.xml")
                If Not IO.File.Exists(file) Then IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WinNT.seed.xml"), file)
            End If
            Return file
        End Function

        Friend Function Load() As XDocument
            Return XDocument.Load(FilePath())
        End Function

        Friend Sub Save(ByVal doc As XDocument)
            doc.Save(FilePath())
        End Sub

        ''' <summary>The account of that name and class ("User", "Group"), ignoring case, or Nothing.</summary>
        Friend Function Find(ByVal doc As XDocument, ByVal name As String, ByVal schemaClassName As String) As XElement
            Return doc.Root.Elements().FirstOrDefault(Function(account) String.Equals(account.Name.LocalName, schemaClassName, StringComparison.OrdinalIgnoreCase) And String.Equals(account.Attribute("Name").Value, name, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>The memberships of an account, in one group or in all.</summary>
        Friend Function Members(ByVal doc As XDocument, ByVal member As String, Optional ByVal groupName As String = Nothing) As IEnumerable(Of XElement)
            Dim groups As IEnumerable(Of XElement) = If(groupName Is Nothing, doc.Root.Elements("Group"), {Find(doc, groupName, "Group")})
            Return groups.Elements("Member").Where(Function(m) String.Equals(m.Value, member, StringComparison.OrdinalIgnoreCase)).ToList()
        End Function

        Friend Function NotFound(ByVal name As String) As String
            Return "找不到帐户 " & name & "。"
        End Function
    End Module
End Namespace
