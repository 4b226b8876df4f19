' Keeps a container object's business rules, runs them and tracks which ones failed. Rules are
' added by name, ignoring case, and a rule whose name already exists is dropped; RemoveRule takes
' a rule out of both lists. ValidateAll, ValidateProperty and ValidateRule invoke the matching
' rules, adding each failing rule to p_BrokenRules and removing each passing one. IsValid and
' IsValidProperty only read that broken list, so a rule never invoked counts as passing.
Imports System.Collections.Generic
Imports System.Linq

Namespace Validation

<Serializable()> _
Public Class Validation
#Region " Protected/internal declarations "
    Protected Friend p_Container As Object
    ''' <summary>
    ''' Stays Nothing until the first AddRule creates it, so every method tests it for Nothing
    ''' before use.
    ''' </summary>
    Protected Friend p_BusinessRules As BusinessRules
    ''' <summary>
    ''' Created with the object; filled only by the Validate methods with rules that returned False.
    ''' </summary>
    Protected Friend p_BrokenRules As New BrokenRules
#End Region

#Region " Constructor "
    Friend Sub New(ByVal aContainer As Object)
        SetContainer(aContainer)
    End Sub
#End Region

    Friend Sub SetContainer(ByVal aContainer As Object)
        p_Container = aContainer
    End Sub

#Region " Public Functions "
#Region " AddRule "
    ''' <summary>
    ''' Wraps the parts in a BusinessRule whose args carry the same rule name, then defers to the
    ''' other overload so the duplicate-name check still applies.
    ''' </summary>
    Public Sub AddRule(ByVal aRuleName As String, ByVal aTarget As Object, ByVal aHandler As RuleHandler, ByVal aProperties As List(Of String), ByVal aAffectedProperties As List(Of String), ByVal aErrorDescription As String)
        Dim br As New BusinessRule(aRuleName, aTarget, aHandler, New RuleHandlerEventArgs(aRuleName, aProperties, aAffectedProperties, aErrorDescription))
        AddRule(br)
    End Sub

    ''' <summary>
    ''' Ignores Nothing and any rule whose name matches an existing one ignoring case, so the first
    ''' rule with a name wins; adding "Required" after "REQUIRED" leaves the list unchanged.
    ''' </summary>
    Public Sub AddRule(ByVal aRule As BusinessRule)
        If aRule Is Nothing Then
            Return
        Else
            If p_BusinessRules IsNot Nothing AndAlso p_BusinessRules.Count > 0 Then
                For i As Integer = 0 To p_BusinessRules.Count - 1
                    If String.Compare(p_BusinessRules(i).RuleName, aRule.RuleName, True) = 0 Then
                        Return
                    End If
                Next
            End If
            If p_BusinessRules Is Nothing Then p_BusinessRules = New BusinessRules
            p_BusinessRules.Add(aRule)
        End If
    End Sub
#End Region

#Region " RemoveRule "
    ''' <summary>
    ''' Removes only the first rule matching the name ignoring case; Exit For also stops the loop
    ''' from indexing past the shortened list after RemoveAt.
    ''' </summary>
    Protected Friend Sub RemoveRule(ByVal aRuleName As String)
        If p_BusinessRules IsNot Nothing AndAlso p_BusinessRules.Count > 0 Then
            For i As Integer = 0 To p_BusinessRules.Count - 1
                If String.Compare(p_BusinessRules(i).RuleName, aRuleName, True) = 0 Then
                    p_BusinessRules.RemoveAt(i)
                    Exit For
                End If
            Next
        End If
        ' Dropping the broken entry as well keeps a removed rule from holding IsValid at False.
        If p_BrokenRules.Count > 0 Then p_BrokenRules.Remove(aRuleName)
    End Sub
#End Region

#Region " ValidateAll "
    ''' <summary>
    ''' Returns False when there are no rules and True otherwise; the result says whether any rule
    ''' ran, not whether the object is valid, which IsValid reports.
    ''' </summary>
    Public Function ValidateAll() As Boolean
        Dim Validated As Boolean = False

        If p_BusinessRules Is Nothing OrElse p_BusinessRules.Count = 0 Then
            Return False
        End If
        For Each lRule As BusinessRule In p_BusinessRules
            Dim Result As Boolean = lRule.Invoke
            If Result Then
                p_BrokenRules.Remove(lRule)
            Else
                p_BrokenRules.Add(lRule)
            End If
            Validated = True
        Next
        Return Validated
    End Function
#End Region

#Region " ValidateProperty "
    ''' <summary>
    ''' Invokes each rule that lists aPropertyName among its Properties, compared ignoring case;
    ''' returns True if at least one rule ran.
    ''' </summary>
    Public Function ValidateProperty(ByVal aPropertyName As String) As Boolean
        Dim Validated As Boolean = False

        If p_BusinessRules Is Nothing OrElse p_BusinessRules.Count = 0 Then
            Return False
        End If
        For Each lRule As BusinessRule In p_BusinessRules
            If lRule.RuleArgs IsNot Nothing AndAlso lRule.RuleArgs.Properties IsNot Nothing Then
                For j As Integer = 0 To lRule.RuleArgs.Properties.Count - 1
                    If String.Compare(lRule.RuleArgs.Properties(j).ToString, aPropertyName, True) = 0 Then
                        Dim Result As Boolean = lRule.Invoke
                        If Result Then
                            p_BrokenRules.Remove(lRule)
                        Else
                            p_BrokenRules.Add(lRule)
                        End If
                        Validated = True
                        ' Stops scanning this rule's properties so a name listed twice does not
                        ' invoke the rule twice.
                        Exit For
                    End If
                Next
            End If
        Next
        Return Validated
    End Function
#End Region

#Region " ValidateRule "
    ''' <summary>
    ''' Invokes only the first rule whose name matches ignoring case, the only one AddRule allows;
    ''' returns True when it was found.
    ''' </summary>
    Public Function ValidateRule(ByVal aRuleName As String) As Boolean
        Dim Validated As Boolean = False

        If p_BusinessRules Is Nothing OrElse p_BusinessRules.Count = 0 Then
            Return False
        End If
        For Each lRule As BusinessRule In p_BusinessRules
            If String.Compare(lRule.RuleName, aRuleName, True) = 0 Then
                Dim Result As Boolean = lRule.Invoke
                If Result Then
                    p_BrokenRules.Remove(lRule)
                Else
                    p_BrokenRules.Add(lRule)
                End If
                Validated = True
                Exit For
            End If
        Next
        Return Validated
    End Function
#End Region

    ''' <summary>
    ''' Reads only the broken list without running any rule, so call a Validate method first;
    ''' returns False when any broken rule names the property.
    ''' </summary>
    Public Function IsValidProperty(ByVal aPropertyName As String) As Boolean
        If p_BrokenRules Is Nothing OrElse p_BrokenRules.Count = 0 Then
            Return True
        End If
        For i As Integer = 0 To p_BrokenRules.Count - 1
            If p_BrokenRules(i).Properties IsNot Nothing AndAlso p_BrokenRules(i).Properties.Count > 0 AndAlso p_BrokenRules(i).Properties.Contains(aPropertyName) Then Return False
        Next
        Return True
    End Function

#End Region

#Region " Properties "
    ''' <summary>
    ''' True when the broken list is empty, which includes the case where no rule has been invoked
    ''' yet.
    ''' </summary>
    Friend ReadOnly Property IsValid() As Boolean
        Get
            Return p_BrokenRules.Count = 0
        End Get
    End Property

    Public ReadOnly Property BrokenRules() As BrokenRules
        Get
            Return p_BrokenRules
        End Get
    End Property
#End Region

End Class
End Namespace
