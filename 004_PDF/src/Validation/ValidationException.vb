' Exception type for validation failures that exposes the standard base constructors, including
' the serialization constructor that lets this Serializable type be rebuilt after serialization.
Namespace Validation
<Serializable()> _
Public Class ValidationException
    Inherits System.Exception

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal aMessage As String)
        MyBase.New(aMessage)
    End Sub

    Public Sub New(ByVal aMessage As String, ByVal aInnerException As System.Exception)
        MyBase.New(aMessage, aInnerException)
    End Sub

    Public Sub New(ByVal aInfo As System.Runtime.Serialization.SerializationInfo, ByVal aContext As System.Runtime.Serialization.StreamingContext)
        MyBase.New(aInfo, aContext)
    End Sub

End Class
End Namespace
