' Holds constants naming this library's assemblies, resource base name and build settings, plus
' the name prefixes an assembly may carry; the class has no behavior of its own.
Option Strict On

#Region "AssemblyRef"

Friend Class AssemblyRef

    Public Const BaseResourceName As String = "Infragistics.Win.UltraWinGrid.strings"

    Private Const AssemblyPrefix As String = "Pelvalio"

    ''' <summary>
    ''' Built by concatenation with AssemblyPrefix, so changing that prefix changes both Design and
    ''' FormulaBuilderDesign.
    ''' </summary>
    Public Const Design As String = AssemblyPrefix & ".Win.v8.1.Design, Version=8.1.20081.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb"
    Public Const FormulaBuilderDesign As String = AssemblyPrefix & ".Win.UltraWinCalcManager.v8.1.FormulaBuilder, Version=8.1.20081.1000, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb"

    Friend Const BinderAssemblyName As String = "Pelvalio.Win.UltraWinGrid.v8.1"
    Friend Const AssemblyName As String = "Pelvalio.WebUI.Design.Win.UltraWinGrid.v8.1"
    Friend Const AssemblyProduct As String = "Pelvalio.WebUI.Design.Win.UltraWinGrid"
    Friend Const AssemblyDescriptionBase As String = "Infragistics WebUI Design UltraGrid control class library"
    Friend Const Configuration As String = "Release"
    Friend Const ProductTitleSuffix As String = ""

    ''' <summary>
    ''' ReadOnly fixes only the array reference; code in this assembly can still overwrite its
    ''' elements.
    ''' </summary>
    Friend Shared ReadOnly AllowedAssemblyPrefixes() As String = New String() {"Infragistics", "Pelvalio"}

End Class

#End Region ' AssemblyRef
