' Numeric codes for database failures on load, insert, update and delete, plus a generic catch-all
' code.
Namespace DAL.MSSQL
Public Enum DBExceptionsEnum As Integer
    LoadKeyDoesNotExist = 1
    InsertKeyExists = 2
    UpdateEntityModified = 3
    UpdateEntityDoesNotExist = 4
    DeleteEntityModified = 5
    DeleteEntityDoesNotExist = 6
    GenericError = 32000
End Enum
End Namespace
