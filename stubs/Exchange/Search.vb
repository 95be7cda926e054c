' Stand-in for the EWS Managed API that works on a local store folder: property definitions and
' the one search filter the program uses, matched against what the store holds.
Namespace Microsoft.Exchange.WebServices.Data

    Public Class PropertyDefinition
        Friend ReadOnly Name As String

        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    Public NotInheritable Class FolderSchema
        Public Shared ReadOnly DisplayName As New PropertyDefinition("DisplayName")

        Private Sub New()
        End Sub
    End Class

    Public NotInheritable Class ItemSchema
        Public Shared ReadOnly ItemClass As New PropertyDefinition("ItemClass")

        Private Sub New()
        End Sub
    End Class

    Public MustInherit Class SearchFilter

        ' valueOf gives the candidate's value of a property (Nothing when it has none).
        Friend MustOverride Function Matches(ByVal valueOf As Func(Of PropertyDefinition, String)) As Boolean

        ' Equal without regard to case, as Exchange compares strings.
        Public Class IsEqualTo
            Inherits SearchFilter

            Private ReadOnly _property As PropertyDefinition
            Private ReadOnly _value As Object

            Public Sub New(ByVal propertyDefinition As PropertyDefinition, ByVal value As Object)
                _property = propertyDefinition
                _value = value
            End Sub

            Friend Overrides Function Matches(ByVal valueOf As Func(Of PropertyDefinition, String)) As Boolean
                Dim actual As String = valueOf(_property)
                Return actual IsNot Nothing AndAlso String.Equals(actual, CStr(_value), StringComparison.OrdinalIgnoreCase)
            End Function
        End Class

    End Class

End Namespace
