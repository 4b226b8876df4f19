' Signature for a rule check on a target object and its arguments; True means the rule passes.
Namespace Validation
Public Delegate Function RuleHandler(ByVal Target As Object, ByVal e As RuleHandlerEventArgs) As Boolean
End Namespace
