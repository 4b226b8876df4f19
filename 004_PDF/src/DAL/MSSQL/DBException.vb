Namespace DAL.MSSQL
''' <summary>
''' Failure raised by DB: Number is 32000 for connection and execution errors, the procedure's own
''' @ErrorNumber otherwise, and a DBExceptionsEnum value for the six typed exceptions below. Every
''' caller passes False for the flag, and nothing reads it.
''' </summary>
<Serializable()> _
Public Class DBException
    Inherits System.Exception

    ''' <summary>
    ''' Holds the value that Number returns. It is set once by a constructor and is carried through
    ''' serialization under the key "Number".
    ''' </summary>
    Private p_Number As Integer

    ''' <summary>
    ''' aNumber is stored exactly as given, with no range check. aMessage goes to the base
    ''' Exception, so Message returns it unchanged.
    ''' </summary>
    Public Sub New(ByVal aNumber As Integer, ByVal aMessage As String, ByVal aFlag As Boolean)
        MyBase.New(aMessage)
        p_Number = aNumber
    End Sub

    ''' <summary>
    ''' Used when an instance is deserialized. The base constructor restores the message and the
    ''' other base fields first. GetInt32 then reads the entry that GetObjectData wrote, and it
    ''' throws if that entry is absent.
    ''' </summary>
    Protected Sub New(ByVal aInfo As System.Runtime.Serialization.SerializationInfo, ByVal aContext As System.Runtime.Serialization.StreamingContext)
        MyBase.New(aInfo, aContext)
        p_Number = aInfo.GetInt32("Number")
    End Sub

    ''' <summary>
    ''' The base fields are written first, then Number is added. The key must stay identical to the
    ''' one read in the deserialization constructor, or deserialized instances fail to load.
    ''' </summary>
    Public Overrides Sub GetObjectData(ByVal aInfo As System.Runtime.Serialization.SerializationInfo, ByVal aContext As System.Runtime.Serialization.StreamingContext)
        MyBase.GetObjectData(aInfo, aContext)
        aInfo.AddValue("Number", p_Number)
    End Sub

    Public ReadOnly Property Number() As Integer
        Get
            Return p_Number
        End Get
    End Property
End Class

''' <summary>
''' Each typed subclass fixes its number from DBExceptionsEnum, so catching by type and checking
''' Number always agree. ErrorNumbersBecomeTypedExceptions expects these six types for codes 1 to 6,
''' in the order they are declared here.
''' </summary>
<Serializable()> _
Public Class LoadKeyDoesNotExistException
    Inherits DBException
    Public Sub New(ByVal aMessage As String, ByVal aFlag As Boolean)
        MyBase.New(DBExceptionsEnum.LoadKeyDoesNotExist, aMessage, aFlag)
    End Sub
    ''' <summary>
    ''' Passes straight through to DBException. Number comes back from the base's "Number" entry, so
    ''' no subclass stores data of its own.
    ''' </summary>
    Protected Sub New(ByVal aInfo As System.Runtime.Serialization.SerializationInfo, ByVal aContext As System.Runtime.Serialization.StreamingContext)
        MyBase.New(aInfo, aContext)
    End Sub
End Class

<Serializable()> _
Public Class InsertKeyExistException
    Inherits DBException
    Public Sub New(ByVal aMessage As String, ByVal aFlag As Boolean)
        MyBase.New(DBExceptionsEnum.InsertKeyExists, aMessage, aFlag)
    End Sub
    Protected Sub New(ByVal aInfo As System.Runtime.Serialization.SerializationInfo, ByVal aContext As System.Runtime.Serialization.StreamingContext)
        MyBase.New(aInfo, aContext)
    End Sub
End Class

<Serializable()> _
Public Class UpdateEntityModifiedException
    Inherits DBException
    Public Sub New(ByVal aMessage As String, ByVal aFlag As Boolean)
        MyBase.New(DBExceptionsEnum.UpdateEntityModified, aMessage, aFlag)
    End Sub
    Protected Sub New(ByVal aInfo As System.Runtime.Serialization.SerializationInfo, ByVal aContext As System.Runtime.Serialization.StreamingContext)
        MyBase.New(aInfo, aContext)
    End Sub
End Class

<Serializable()> _
Public Class UpdateEntityDoesNotExistException
    Inherits DBException
    Public Sub New(ByVal aMessage As String, ByVal aFlag As Boolean)
        MyBase.New(DBExceptionsEnum.UpdateEntityDoesNotExist, aMessage, aFlag)
    End Sub
    Protected Sub New(ByVal aInfo As System.Runtime.Serialization.SerializationInfo, ByVal aContext As System.Runtime.Serialization.StreamingContext)
        MyBase.New(aInfo, aContext)
    End Sub
End Class

<Serializable()> _
Public Class DeleteEntityModifiedException
    Inherits DBException
    Public Sub New(ByVal aMessage As String, ByVal aFlag As Boolean)
        MyBase.New(DBExceptionsEnum.DeleteEntityModified, aMessage, aFlag)
    End Sub
    Protected Sub New(ByVal aInfo As System.Runtime.Serialization.SerializationInfo, ByVal aContext As System.Runtime.Serialization.StreamingContext)
        MyBase.New(aInfo, aContext)
    End Sub
End Class

<Serializable()> _
Public Class DeleteEntityDoesNotExistException
    Inherits DBException
    Public Sub New(ByVal aMessage As String, ByVal aFlag As Boolean)
        MyBase.New(DBExceptionsEnum.DeleteEntityDoesNotExist, aMessage, aFlag)
    End Sub
    Protected Sub New(ByVal aInfo As System.Runtime.Serialization.SerializationInfo, ByVal aContext As System.Runtime.Serialization.StreamingContext)
        MyBase.New(aInfo, aContext)
    End Sub
End Class
End Namespace
