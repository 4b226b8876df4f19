Namespace Validation
''' <summary>
''' Base class of an entity that checks itself against business rules: it creates its own
''' Validation and hands on the members Validation keeps inside PDF.
''' </summary>
<Serializable()> _
Public MustInherit Class BusinessEntity
    Private p_Validation As New Validation(Me)

    Public ReadOnly Property Validation() As Validation
        Get
            Return p_Validation
        End Get
    End Property

    Public ReadOnly Property IsValid() As Boolean
        Get
            Return p_Validation.IsValid
        End Get
    End Property

    Protected Sub RemoveRule(ByVal aRuleName As String)
        p_Validation.RemoveRule(aRuleName)
    End Sub
End Class
End Namespace
