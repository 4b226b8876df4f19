Imports System.Collections.Generic
Imports PDF.Validation

Namespace Part004

    Public Class ValidationTests

        ' An entity as a caller writes one: it derives from PDF's base and registers its rules.
        Private Class Person
            Inherits BusinessEntity

            Public Name As String
            ''' <summary>
            ''' An age of 200 lies outside 0 to 150, so AgeRange fails on the first run.
            ''' </summary>
            Public Age As Integer = 200

            Public Sub New()
                ' The arguments are the rule name, the target handed to the handler, the handler,
                ' the checked properties, the affected properties (Nothing here) and the error
                ' text.
                Validation.AddRule("NameRequired", Me, AddressOf NameRequired, New List(Of String) From {"Name"}, Nothing, "Name is required.")
                Validation.AddRule("AgeRange", Me, AddressOf AgeRange, New List(Of String) From {"Age"}, Nothing, "Age is out of range.")
            End Sub

            Public Sub Drop(ByVal aRuleName As String)
                RemoveRule(aRuleName)
            End Sub

            ''' <summary>
            ''' The handler is Shared and receives the target registered with AddRule, cast back to
            ''' Person.
            ''' </summary>
            Private Shared Function NameRequired(ByVal aTarget As Object, ByVal e As RuleHandlerEventArgs) As Boolean
                Return Not String.IsNullOrEmpty(DirectCast(aTarget, Person).Name)
            End Function

            Private Shared Function AgeRange(ByVal aTarget As Object, ByVal e As RuleHandlerEventArgs) As Boolean
                Return DirectCast(aTarget, Person).Age >= 0 AndAlso DirectCast(aTarget, Person).Age <= 150
            End Function
        End Class

        <Fact>
        Public Sub ValidateBreaksAndClearsRules()
            Dim p As New Person
            ' No rule has run yet, so BrokenRules is empty and the entity counts as valid.
            Assert.True(p.IsValid)
            ' Run twice: a rule that is still broken is listed once.
            Assert.True(p.Validation.ValidateAll())
            ' ValidateAll returns True here with both rules failing, and False later once no rules
            ' remain. Its result does not say whether the rules passed.
            Assert.True(p.Validation.ValidateAll())
            ' Two entries, not four: BrokenRules.Add removes any entry of the same name before
            ' adding.
            Assert.Equal(2, p.Validation.BrokenRules.Count)
            Assert.False(p.IsValid)
            Assert.False(p.Validation.IsValidProperty("Name"))
            ' Index 0 is NameRequired, the first rule to fail.
            Assert.Equal("Name is required.", p.Validation.BrokenRules(0).ErrorDescription)

            p.Name = "Ann"
            ' "name" matches the property "Name", because property names are compared ignoring
            ' case.
            Assert.True(p.Validation.ValidateProperty("name"))
            Assert.True(p.Validation.IsValidProperty("Name"))
            ' Only rules for Name were run, so AgeRange is still broken.
            Assert.False(p.Validation.IsValidProperty("Age"))

            p.Age = 30
            ' Rule names also ignore case. The passing rule's entry is removed from BrokenRules.
            Assert.True(p.Validation.ValidateRule("agerange"))
            Assert.Equal(0, p.Validation.BrokenRules.Count)
            Assert.True(p.IsValid)
        End Sub

        <Fact>
        Public Sub DuplicateRemovedAndUnknownRules()
            Dim p As New Person
            ' A second rule under the same name (any case) is ignored, so NameRequired still breaks.
            p.Validation.AddRule("namerequired", p, Function(t, e) True, New List(Of String) From {"Name"}, Nothing, "")
            p.Validation.ValidateAll()
            ' The original NameRequired still runs and fails; the always-true duplicate was not
            ' kept.
            Assert.False(p.Validation.IsValidProperty("Name"))

            ' Removing a rule also clears its failure, and it no longer runs.
            p.Drop("NAMEREQUIRED")
            Assert.True(p.Validation.IsValidProperty("Name"))
            ' With no rule left for Name, ValidateProperty and ValidateRule both return False.
            Assert.False(p.Validation.ValidateProperty("Name"))
            Assert.False(p.Validation.ValidateRule("NameRequired"))
            ' Only AgeRange remains broken.
            Assert.Equal(1, p.Validation.BrokenRules.Count)

            p.Drop("AgeRange")
            Assert.True(p.IsValid)
            ' With every rule dropped, IsValid is True and ValidateAll returns False.
            Assert.False(p.Validation.ValidateAll())
        End Sub

    End Class

End Namespace
