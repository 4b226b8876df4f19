' Path-string helpers for folder names, plus thin wrappers over System.IO.Directory. The name
' helpers accept either separator. TrimSeparators strips at most one separator from each end, and
' the two name tests build on it, with IsSimpleFolderName adding a no-inner-separator rule to
' IsComplexFolderName.
Imports System.IO

Namespace FileSystem

    Public MustInherit Class Folder

        ''' <summary>
        ''' Returns the text after the last separator, as a String typed Object. Examples: C:\a\b
        ''' gives b, and C:\a\b\ gives an empty string. A name with no separator comes back whole,
        ''' since the position is -1 and Substring(0) starts at the first character.
        ''' </summary>
        Public Shared Function FolderNameFromFullFolderName(ByVal aFullFolderName As String) As Object

            Dim Pos1, Pos2 As Integer

            If aFullFolderName Is Nothing OrElse aFullFolderName = "" Then Return ""

            Pos1 = aFullFolderName.LastIndexOf("\")
            Pos2 = aFullFolderName.LastIndexOf("/")
            If (Pos1 < Pos2) Then Pos1 = Pos2
            If (Pos1 = (aFullFolderName.Length - 1)) Then
                Return ""
            Else
                Return aFullFolderName.Substring(Pos1 + 1)
            End If

        End Function

        ''' <summary>
        ''' Removes at most one separator from each end. Examples: \data\ gives data, //x// gives
        ''' /x/, and both \ and \/ give an empty string.
        ''' </summary>
        Public Shared Function TrimSeparators(ByVal aFolderName As String) As String

            Dim Result As String = ""

            If aFolderName Is Nothing OrElse aFolderName = "" Then Return ""

            If (aFolderName.Length = 1) Then
                If (aFolderName.Substring(0, 1) = "/") Or (aFolderName.Substring(0, 1) = "\") Then
                    Return ""
                Else
                    Return aFolderName
                End If

            Else
                Result = aFolderName
                If (Result.Substring(0, 1) = "/") Or (Result.Substring(0, 1) = "\") Then
                    Result = Result.Substring(1)
                End If

                If Result.Length = 1 Then
                    If (Result.Substring(0, 1) = "/") Or (Result.Substring(0, 1) = "\") Then
                        Return ""
                    Else
                        Return Result
                    End If

                Else
                    If (Result.Substring(Result.Length - 1) = "/") Or (Result.Substring(Result.Length - 1) = "\") Then
                        Return Result.Substring(0, Result.Length - 1)
                    Else
                        Return Result
                    End If

                End If

            End If

        End Function

        ''' <summary>
        ''' True for any non-empty name with no dot or space after trimming, including names with
        ''' inner separators such as a\b. A lone separator trims to an empty string and still
        ''' returns True.
        ''' </summary>
        Public Shared Function IsComplexFolderName(ByVal aFolderName As String) As Boolean

            If aFolderName Is Nothing OrElse aFolderName = "" Then Return False

            aFolderName = Folder.TrimSeparators(aFolderName)
            If aFolderName.Contains(".") OrElse aFolderName.Contains(" ") Then Return False

            Return True

        End Function

        ''' <summary>
        ''' Example: \reports\ passes; a\b fails on its inner separator; my docs fails the earlier
        ''' dot-and-space test.
        ''' </summary>
        Public Shared Function IsSimpleFolderName(ByVal aFolderName As String) As Boolean

            If Not IsComplexFolderName(aFolderName) Then Return False

            aFolderName = Folder.TrimSeparators(aFolderName)
            If aFolderName.Contains("\") OrElse aFolderName.Contains("/") Then Return False

            Return True

        End Function

        Public Shared Function Create(ByVal aFullFolderName As String) As DirectoryInfo

            Return Directory.CreateDirectory(aFullFolderName)

        End Function

        Public Shared Function Exists(ByVal aFullFolderName As String) As Boolean

            Return Directory.Exists(aFullFolderName)

        End Function

        Public Shared Function GetFolders(ByVal aFullFolderName As String) As String()

            Return Directory.GetDirectories(aFullFolderName)

        End Function

        Public Shared Function GetFiles(ByVal aFullFolderName As String) As String()

            Return Directory.GetFiles(aFullFolderName)

        End Function

        ''' <summary>
        ''' Directory.Delete without the recursive flag removes only empty folders; a folder with
        ''' contents raises an IOException.
        ''' </summary>
        Public Sub Delete(ByVal aFullFolderName As String, ByVal aThrowExceptionIfNotExists As Boolean)

            If Directory.Exists(aFullFolderName) = False Then
                If aThrowExceptionIfNotExists Then
                    Throw New Exception("The folder that you are attempting to delete (" & aFullFolderName & ") does not exist.")
                End If
            Else
                Directory.Delete(aFullFolderName)
            End If

        End Sub

    End Class

End Namespace
