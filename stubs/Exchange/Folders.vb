' Stand-in for the EWS Managed API that works on a local store folder: folders are the store's
' directories (public/... and mailboxes/<address>/Inbox|Calendar|Contacts/...), described by an
' optional folder.ini (STORE.md).
Namespace Microsoft.Exchange.WebServices.Data

    Public Enum WellKnownFolderName
        PublicFoldersRoot
        Inbox
        Calendar
        Contacts
    End Enum

    <Flags>
    Public Enum EffectiveRights
        None = 0
        CreateAssociated = 1
        CreateContents = 2
        CreateHierarchy = 4
        Delete = 8
        Modify = 16
        Read = 32
    End Enum

    Public Enum BasePropertySet
        IdOnly
    End Enum

    ' The stand-in always loads every property it has; the set is only taken.
    Public Class PropertySet
        Public Sub New(ByVal basePropertySet As BasePropertySet)
        End Sub
    End Class

    ' The folder's path inside the store.
    Public Class FolderId
        Public ReadOnly Property UniqueId As String

        Friend Sub New(ByVal uniqueId As String)
            Me.UniqueId = uniqueId
        End Sub

        Public Shared Widening Operator CType(ByVal uniqueId As String) As FolderId
            Return New FolderId(uniqueId)
        End Operator
    End Class

    Public Class FolderView
        Friend ReadOnly PageSize As Integer

        Public Sub New(ByVal pageSize As Integer)
            Me.PageSize = pageSize
        End Sub
    End Class

    Public Class FindFoldersResults
        ' TotalCount counts every match; Folders holds the first page of them.
        Public ReadOnly Property TotalCount As Integer
        Public ReadOnly Property Folders As Collection(Of Folder)

        Friend Sub New(ByVal totalCount As Integer, ByVal folders As IList(Of Folder))
            Me.TotalCount = totalCount
            Me.Folders = New Collection(Of Folder)(folders)
        End Sub
    End Class

    Public Class Folder
        Public ReadOnly Property Id As FolderId
        Public ReadOnly Property DisplayName As String
        Public ReadOnly Property FolderClass As String
        Public ReadOnly Property EffectiveRights As EffectiveRights

        ' A directory of the store as the user sees it: its name is the display name, folder.ini's
        ' Class the folder class (IPF.Note without one).
        Friend Sub New(ByVal storeRoot As String, ByVal directory As String, ByVal user As String)
            Id = New FolderId(Store.IdOf(storeRoot, directory))
            DisplayName = Path.GetFileName(directory)
            FolderClass = If(Store.ValueOf(Store.ReadIni(Path.Combine(directory, "folder.ini")), "", "Class"), "IPF.Note")
            EffectiveRights = Store.RightsOf(storeRoot, directory, user)
        End Sub

        Friend Function ValueOf(ByVal definition As PropertyDefinition) As String
            Select Case definition.Name
                Case "DisplayName" : Return DisplayName
            End Select
            Return Nothing
        End Function

        Public Shared Function Bind(ByVal service As ExchangeService, ByVal name As WellKnownFolderName) As Folder
            Return Bind(service, name, Nothing)
        End Function

        ' PublicFoldersRoot is the store's public folder; the others are folders of the acting
        ' user's mailbox.
        Public Shared Function Bind(ByVal service As ExchangeService, ByVal name As WellKnownFolderName, ByVal propertySet As PropertySet) As Folder
            Dim user As String = service.Connect()
            Dim storeRoot As String = Store.Root()
            Dim directory As String
            If name = WellKnownFolderName.PublicFoldersRoot Then
                directory = Store.FolderPath(storeRoot, "public")
            Else
                directory = Store.MailboxFolder(storeRoot, user, name)
            End If
            Return New Folder(storeRoot, directory, user)
        End Function
    End Class

End Namespace
