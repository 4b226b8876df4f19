Namespace Validation

''' <summary>
''' What a rule is given when it runs; a broken rule is kept in BrokenRules as these arguments.
''' </summary>
<Serializable()> _
Public Class RuleHandlerEventArgs
    Inherits EventArgs

    Private p_RuleName As String
    Private p_Properties As List(Of String)
    Private p_AffectedProperties As List(Of String)
    Private p_ErrorDescription As String

    Public Sub New(ByVal aRuleName As String, ByVal aProperties As List(Of String), ByVal aAffectedProperties As List(Of String), ByVal aErrorDescription As String)
        p_RuleName = aRuleName
        p_Properties = aProperties
        p_AffectedProperties = aAffectedProperties
        p_ErrorDescription = aErrorDescription
    End Sub

    Public ReadOnly Property RuleName() As String
        Get
            Return p_RuleName
        End Get
    End Property

    ''' <summary>The properties the rule checks; ValidateProperty and IsValidProperty look here.</summary>
    Public ReadOnly Property Properties() As List(Of String)
        Get
            Return p_Properties
        End Get
    End Property

    Public ReadOnly Property AffectedProperties() As List(Of String)
        Get
            Return p_AffectedProperties
        End Get
    End Property

    Public ReadOnly Property ErrorDescription() As String
        Get
            Return p_ErrorDescription
        End Get
    End Property
End Class

<Serializable()> _
Public Class BusinessRule
    Private p_RuleName As String
    Private p_Target As Object
    Private p_Handler As RuleHandler
    Private p_RuleArgs As RuleHandlerEventArgs

    Public Sub New(ByVal aRuleName As String, ByVal aTarget As Object, ByVal aHandler As RuleHandler, ByVal aArgs As RuleHandlerEventArgs)
        p_RuleName = aRuleName
        p_Target = aTarget
        p_Handler = aHandler
        p_RuleArgs = aArgs
    End Sub

    Public ReadOnly Property RuleName() As String
        Get
            Return p_RuleName
        End Get
    End Property

    Public ReadOnly Property RuleArgs() As RuleHandlerEventArgs
        Get
            Return p_RuleArgs
        End Get
    End Property

    ''' <summary>Runs the handler on the target; True means the rule passed.</summary>
    Public Function Invoke() As Boolean
        Return p_Handler(p_Target, p_RuleArgs)
    End Function
End Class

<Serializable()> _
Public Class BusinessRules
    Inherits List(Of BusinessRule)
End Class

''' <summary>
''' The failed rules, one entry per rule name, each held as the rule's arguments.
''' </summary>
<Serializable()> _
Public Class BrokenRules
    Inherits List(Of RuleHandlerEventArgs)

    Public Overloads Sub Add(ByVal aRule As BusinessRule)
        Remove(aRule.RuleName)
        Add(aRule.RuleArgs)
    End Sub

    Public Overloads Sub Remove(ByVal aRule As BusinessRule)
        Remove(aRule.RuleName)
    End Sub

    Public Overloads Sub Remove(ByVal aRuleName As String)
        RemoveAll(Function(e As RuleHandlerEventArgs) String.Compare(e.RuleName, aRuleName, True) = 0)
    End Sub
End Class
End Namespace
