' Stand-in for System.DirectoryServices.DirectoryEntry over the ADSI WinNT provider of Windows,
' which Mono lacks. Built in its place where the OS is not Windows (see README); the machine's
' local accounts live in the data file of Store.vb. Only the members that the program calls.
Imports System.Xml.Linq

Namespace System.DirectoryServices
    Public Class DirectoryEntry
        Implements IDisposable

        Private ReadOnly IsNew As Boolean
        Private NewPassword As String
        Public ReadOnly Property Name As String
        Public ReadOnly Property Path As String
        Public ReadOnly Property SchemaClassName As String
        Public ReadOnly Property Properties As New PropertyCollection

        ''' <summary>The machine itself, at "WinNT://" and its name.</summary>
        Public Sub New(ByVal path As String)
            Me.Path = path
            Name = path.Substring(path.LastIndexOf("/") + 1)
            SchemaClassName = "Computer"
        End Sub

        ''' <summary>Wraps a member that Invoke("Members") handed out.</summary>
        Public Sub New(ByVal adsObject As Object)
            Me.New(CType(adsObject, DirectoryEntry).Path)
            SchemaClassName = adsObject.SchemaClassName
            Properties = adsObject.Properties
        End Sub

        ''' <summary>An account of the store, or with isNew one that exists only once committed.</summary>
        Friend Sub New(ByVal parentPath As String, ByVal name As String, ByVal schemaClassName As String, ByVal isNew As Boolean)
            Me.New(parentPath & "/" & name)
            Me.SchemaClassName = schemaClassName
            Me.IsNew = isNew
            Properties("Name").Add(name)
        End Sub

        Friend Sub New(ByVal parentPath As String, ByVal account As XElement)
            Me.New(parentPath, account.Attribute("Name").Value, account.Name.LocalName, False)
            For Each value As XAttribute In account.Attributes
                If value.Name.LocalName = "UserFlags" Or value.Name.LocalName = "PasswordExpired" Then
                    Properties(value.Name.LocalName).Add(CInt(value.Value))
                ElseIf value.Name.LocalName <> "Name" And value.Name.LocalName <> "PasswordHash" Then
                    Properties(value.Name.LocalName).Add(value.Value)
                End If
            Next
        End Sub

        Public ReadOnly Property Children As DirectoryEntries
            Get
                Return New DirectoryEntries(Path)
            End Get
        End Property

        Private ReadOnly Property ParentPath As String
            Get
                Return Path.Substring(0, Path.LastIndexOf("/"))
            End Get
        End Property

        ''' <summary>
        ''' "Members" lists a group's members; "Add" and "Remove" change them at once by the path of
        ''' an account; "SetPassword" and "Put" wait for CommitChanges.
        ''' </summary>
        Public Function Invoke(ByVal methodName As String, ByVal ParamArray args As Object()) As Object
            Select Case methodName
                Case "Members"
                    Dim doc As XDocument = Store.Load()
                    Return Store.Find(doc, Name, "Group").Elements("Member").Select(Function(m) New DirectoryEntry(ParentPath, Store.Find(doc, m.Value, "User"))).ToList()
                Case "Add", "Remove"
                    Dim doc As XDocument = Store.Load()
                    Dim member As String = args(0).Substring(args(0).LastIndexOf("/") + 1)
                    If methodName = "Add" Then
                        Store.Find(doc, Name, "Group").Add(New XElement("Member", member))
                    Else
                        Store.Members(doc, member, Name).Remove()
                    End If
                    Store.Save(doc)
                Case "SetPassword"
                    NewPassword = args(0)
                Case "Put"
                    Properties(args(0)).Clear()
                    Properties(args(0)).Add(args(1))
                Case Else
                    Throw New NotSupportedException(methodName)
            End Select
            Return Nothing
        End Function

        ''' <summary>Writes a new entry, or this entry's properties and password, to the store.</summary>
        Public Sub CommitChanges()
            Dim doc As XDocument = Store.Load()
            Dim account As XElement = Store.Find(doc, Name, SchemaClassName)
            If IsNew And account IsNot Nothing Then Throw New InvalidOperationException("帐户已存在。")
            If IsNew Then
                account = New XElement(SchemaClassName)
                doc.Root.Add(account)
            ElseIf account Is Nothing Then
                Throw New InvalidOperationException(Store.NotFound(Name))
            End If
            For Each p As KeyValuePair(Of String, PropertyValueCollection) In Properties.Values
                account.SetAttributeValue(p.Key, If(p.Value.Count > 0, p.Value(0), Nothing))
            Next
            If NewPassword IsNot Nothing Then
                Using hash As New Security.Cryptography.Rfc2898DeriveBytes(NewPassword, 16, 10000)
                    account.SetAttributeValue("PasswordHash", Convert.ToBase64String(hash.Salt) & ":" & Convert.ToBase64String(hash.GetBytes(32)))
                End Using
                NewPassword = Nothing
            End If
            Store.Save(doc)
        End Sub

        Public Sub Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>An entry's property values by name; a property never set has Count 0.</summary>
    Public Class PropertyCollection
        Friend ReadOnly Values As New Dictionary(Of String, PropertyValueCollection)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(ByVal propertyName As String) As PropertyValueCollection
            Get
                If Not Values.ContainsKey(propertyName) Then Values(propertyName) = New PropertyValueCollection
                Return Values(propertyName)
            End Get
        End Property
    End Class

    Public Class PropertyValueCollection
        Inherits List(Of Object)
    End Class
End Namespace
