' Stand-in for the EWS Managed API that works on a local store folder: items are the *.item files
' of a folder (ItemClass, Subject, and per kind Start/End or [Members]); see STORE.md.
Namespace Microsoft.Exchange.WebServices.Data

    ' The item file's path inside the store.
    Public Class ItemId
        ''' <summary>
        ''' Here UniqueId is a Friend field and the constructor is Friend, so the program can
        ''' neither read the id nor build one from a string, unlike the EWS Managed API, where both
        ''' are public.
        ''' </summary>
        Friend ReadOnly UniqueId As String

        Friend Sub New(ByVal uniqueId As String)
            Me.UniqueId = uniqueId
        End Sub
    End Class

    Public Class ItemView
        Friend ReadOnly PageSize As Integer

        Public Sub New(ByVal pageSize As Integer)
            Me.PageSize = pageSize
        End Sub
    End Class

    ''' <summary>
    ''' These results carry only the page of items, with no TotalCount or MoreAvailable as the EWS
    ''' Managed API gives.
    ''' </summary>
    Public Class FindItemsResults(Of TItem As Item)
        Public ReadOnly Property Items As Collection(Of TItem)

        Friend Sub New(ByVal items As IList(Of TItem))
            Me.Items = New Collection(Of TItem)(items)
        End Sub
    End Class

    Public Class Item
        Private _id As ItemId
        Friend ItemClass As String

        Public Property Subject As String

        Public ReadOnly Property Id As ItemId
            Get
                Return _id
            End Get
        End Property

        Friend Sub New()
        End Sub

        Friend Sub Load(ByVal id As ItemId, ByVal itemClass As String, ByVal subject As String)
            _id = id
            Me.ItemClass = itemClass
            Me.Subject = subject
        End Sub

        Friend Function ValueOf(ByVal definition As PropertyDefinition) As String
            Select Case definition.Name
                Case "ItemClass" : Return ItemClass
            End Select
            Return Nothing
        End Function
    End Class

    ' An IPM.DistList item.
    Public Class ContactGroup
        Inherits Item

        Friend Sub New()
        End Sub
    End Class

    Public Enum SendInvitationsMode
        SendToNone
    End Enum

    Public Class Appointment
        Inherits Item

        Private ReadOnly _service As ExchangeService

        Public Property Start As DateTime
        Public Property [End] As DateTime

        Public Sub New(ByVal service As ExchangeService)
            _service = service
            ItemClass = "IPM.Appointment"
        End Sub

        ' Writes the appointment as a new .item file into the folder; the acting user needs
        ' CreateContents there. No invitations are sent by the stand-in in any mode.
        Public Sub Save(ByVal destinationFolderId As FolderId, ByVal sendInvitationsMode As SendInvitationsMode)
            Dim user As String = _service.Connect()
            Dim storeRoot As String = Store.Root()
            Dim folder As String = Store.FolderPath(storeRoot, destinationFolderId.UniqueId)
            If (Store.RightsOf(storeRoot, folder, user) And EffectiveRights.CreateContents) = 0 Then
                Throw New Exception(Store.AccessDenied)
            End If
            Dim fileName As String = Path.Combine(folder, Guid.NewGuid().ToString("N") & ".item")
            File.WriteAllLines(fileName, {
                "ItemClass=" & ItemClass,
                "Subject=" & If(Subject, "").Replace(vbCr, " ").Replace(vbLf, " "),
                "Start=" & Start.ToString("s"),
                "End=" & [End].ToString("s")})
            Load(New ItemId(Store.IdOf(storeRoot, fileName)), ItemClass, Subject)
        End Sub
    End Class

    Public Enum MailboxType
        Unknown
        OneOff
        Mailbox
        PublicFolder
        PublicGroup
        ContactGroup
        Contact
    End Enum

    Public Class EmailAddress
        Implements IConvertible

        ''' <summary>
        ''' These properties cannot be set after construction, and the constructor is Friend, unlike
        ''' the EWS Managed API, whose EmailAddress has public constructors and settable Name and
        ''' Address.
        ''' </summary>
        Public ReadOnly Property Name As String
        Public ReadOnly Property Address As String
        Public ReadOnly Property MailboxType As MailboxType

        Friend Sub New(ByVal name As String, ByVal address As String, ByVal mailboxType As MailboxType)
            Me.Name = name
            Me.Address = address
            Me.MailboxType = mailboxType
        End Sub

        ' "Name <address>", or whichever of the two there is.
        Public Overrides Function ToString() As String
            If Name = "" Then Return Address
            If Address = "" Then Return Name
            Return Name & " <" & Address & ">"
        End Function

        ' The program hands an EmailAddress to MsgBox, which converts its prompt to String. Mono's
        ' Microsoft.VisualBasic takes no user-defined CType for that, only an IConvertible whose
        ' type code is String; so the address is that, and converts to nothing else.
        Private Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
            Return TypeCode.String
        End Function

        Private Overloads Function ToString(ByVal provider As IFormatProvider) As String Implements IConvertible.ToString
            Return ToString()
        End Function

        Private Function ToType(ByVal conversionType As Type, ByVal provider As IFormatProvider) As Object Implements IConvertible.ToType
            If conversionType Is GetType(String) Then Return ToString()
            Throw New InvalidCastException()
        End Function

        Private Function ToBoolean(ByVal provider As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
            Throw New InvalidCastException()
        End Function

        Private Function ToChar(ByVal provider As IFormatProvider) As Char Implements IConvertible.ToChar
            Throw New InvalidCastException()
        End Function

        Private Function ToSByte(ByVal provider As IFormatProvider) As SByte Implements IConvertible.ToSByte
            Throw New InvalidCastException()
        End Function

        Private Function ToByte(ByVal provider As IFormatProvider) As Byte Implements IConvertible.ToByte
            Throw New InvalidCastException()
        End Function

        Private Function ToInt16(ByVal provider As IFormatProvider) As Short Implements IConvertible.ToInt16
            Throw New InvalidCastException()
        End Function

        Private Function ToUInt16(ByVal provider As IFormatProvider) As UShort Implements IConvertible.ToUInt16
            Throw New InvalidCastException()
        End Function

        Private Function ToInt32(ByVal provider As IFormatProvider) As Integer Implements IConvertible.ToInt32
            Throw New InvalidCastException()
        End Function

        Private Function ToUInt32(ByVal provider As IFormatProvider) As UInteger Implements IConvertible.ToUInt32
            Throw New InvalidCastException()
        End Function

        Private Function ToInt64(ByVal provider As IFormatProvider) As Long Implements IConvertible.ToInt64
            Throw New InvalidCastException()
        End Function

        Private Function ToUInt64(ByVal provider As IFormatProvider) As ULong Implements IConvertible.ToUInt64
            Throw New InvalidCastException()
        End Function

        Private Function ToSingle(ByVal provider As IFormatProvider) As Single Implements IConvertible.ToSingle
            Throw New InvalidCastException()
        End Function

        Private Function ToDouble(ByVal provider As IFormatProvider) As Double Implements IConvertible.ToDouble
            Throw New InvalidCastException()
        End Function

        Private Function ToDecimal(ByVal provider As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
            Throw New InvalidCastException()
        End Function

        Private Function ToDateTime(ByVal provider As IFormatProvider) As Date Implements IConvertible.ToDateTime
            Throw New InvalidCastException()
        End Function
    End Class

    Public Class ExpandGroupResults
        Public ReadOnly Property Members As Collection(Of EmailAddress)

        Friend Sub New(ByVal members As Collection(Of EmailAddress))
            Me.Members = members
        End Sub
    End Class

    Public Class NameResolution
        Public ReadOnly Property Mailbox As EmailAddress

        Friend Sub New(ByVal mailbox As EmailAddress)
            Me.Mailbox = mailbox
        End Sub
    End Class

End Namespace
