' Stand-in for System.DirectoryServices.DirectoryEntries, the users and groups of the machine in
' the WinNT provider of Windows (see DirectoryEntry.vb and README). Only the members that the
' program calls.
Imports System.Xml.Linq

Namespace System.DirectoryServices
    Public Class DirectoryEntries
        Implements IEnumerable

        Private ReadOnly ParentPath As String

        Friend Sub New(ByVal parentPath As String)
            Me.ParentPath = parentPath
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Store.Load().Root.Elements().Select(Function(account) New DirectoryEntry(ParentPath, account)).GetEnumerator()
        End Function

        ''' <summary>Finds an account by name, ignoring case; throws when there is none.</summary>
        Public Function Find(ByVal name As String, ByVal schemaClassName As String) As DirectoryEntry
            Dim account As XElement = Store.Find(Store.Load(), name, schemaClassName)
            If account Is Nothing Then Throw New InvalidOperationException(Store.NotFound(name))
            Return New DirectoryEntry(ParentPath, account)
        End Function

        ''' <summary>A new entry, which exists only once committed.</summary>
        Public Function Add(ByVal name As String, ByVal schemaClassName As String) As DirectoryEntry
            Return New DirectoryEntry(ParentPath, name, schemaClassName, True)
        End Function

        ''' <summary>Deletes the account and its memberships at once; throws when there is none.</summary>
        Public Sub Remove(ByVal entry As DirectoryEntry)
            Dim doc As XDocument = Store.Load()
            Dim account As XElement = Store.Find(doc, entry.Name, entry.SchemaClassName)
            If account Is Nothing Then Throw New InvalidOperationException(Store.NotFound(entry.Name))
            account.Remove()
            Store.Members(doc, entry.Name).Remove()
            Store.Save(doc)
        End Sub
    End Class
End Namespace
