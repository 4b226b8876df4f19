' Shared helpers over System.IO that build and split file paths and that copy, move, delete, write
' and read whole files. Copy and Move follow one flow: decide what to do with an existing
' destination, split it with GetPartialNames, create or reject a missing destination folder
' through Folder, then run the file operation. Paths are split on either backslash or forward
' slash but joined with a backslash unless another separator is given. Text written by the first
' Create overload is UTF-16 with a byte order mark, which Read detects when reading it back.
Imports System.IO
Imports System.Text

Namespace FileSystem

    Public MustInherit Class File

        ''' <summary>
        ''' Example: "C:\data" and "a.txt" give "C:\data\a.txt". A path that already ends in a
        ''' separator gets a second one, so pass it without. A Nothing or empty path returns the
        ''' name alone.
        ''' </summary>
        Public Shared Function GetFullName(ByVal aFilePath As String, ByVal aFileName As String, Optional ByVal aSeparator As Char = "\"c) As String

            If aFilePath Is Nothing OrElse aFilePath = "" Then Return aFileName

            Return aFilePath & aSeparator & aFileName

        End Function

        ''' <summary>
        ''' Splits at the last backslash or slash. Examples: "C:\a/b.txt" gives path C:\a and name
        ''' b.txt; "b.txt" gives an empty path; "\b.txt" gives an empty path and name b.txt; "C:\a\"
        ''' gives path C:\a and an empty name.
        ''' </summary>
        Public Shared Sub GetPartialNames(ByVal aFullFileName As String, ByRef aFilePath As String, ByRef aFileName As String)

            Dim Pos As Integer
            Dim Pos2 As Integer

            If aFullFileName Is Nothing OrElse aFullFileName = "" Then
                aFilePath = ""
                aFileName = ""
                Return
            End If

            Pos = aFullFileName.LastIndexOf("\")
            Pos2 = aFullFileName.LastIndexOf("/")
            ' Taking the later of the two positions lets paths with mixed separators split
            ' correctly.
            If (Pos2 > Pos) Then Pos = Pos2
            If (Pos < 0) Then
                aFilePath = ""
                aFileName = aFullFileName
                Return
            End If

            If (Pos = 0) Then
                aFilePath = ""
                aFileName = ""
                If aFullFileName.Length > 1 Then
                    aFileName = aFullFileName.Substring(1)
                End If
                Return
            End If

            If (Pos = (aFullFileName.Length - 1)) Then ' File Name with no file or extension
                aFilePath = aFullFileName.Substring(0, Pos)
                aFileName = ""
                Return
            End If

            aFilePath = aFullFileName.Substring(0, Pos)
            aFileName = aFullFileName.Substring(Pos + 1)

        End Sub

        ''' <summary>
        ''' For an existing destination, aThrowExceptionIfFileExists makes the call throw.
        ''' Otherwise, when aReplaceIfFileExists is False, the call returns and leaves the file
        ''' untouched; when it is True, the file is overwritten. The throw flag takes precedence
        ''' over the replace flag.
        ''' </summary>
        Public Shared Sub Copy(ByVal aSourceFullFileName As String, _
                                ByVal aDestinationFullFileName As String, _
                                ByVal aThrowExceptionIfFileExists As Boolean, _
                                ByVal aReplaceIfFileExists As Boolean, _
                                ByVal aCreateDestinationFolderIfNotExists As Boolean)

            Dim DestinationFilePath As String = ""
            Dim DestinationFileName As String = ""

            If (System.IO.File.Exists(aDestinationFullFileName)) Then
                If aThrowExceptionIfFileExists Then
                    Throw New Exception("The specified destination file (" & aDestinationFullFileName & ") exists.")
                Else
                    If aReplaceIfFileExists = False Then
                        Return
                    End If
                End If
            End If

            GetPartialNames(aDestinationFullFileName, DestinationFilePath, DestinationFileName)

            ' A bare file name has no folder part, so no folder check runs and the name is
            ' resolved against the current directory.
            If Not (DestinationFilePath Is Nothing OrElse DestinationFilePath = "") Then
                If (Folder.Exists(DestinationFilePath) = False) Then
                    If aCreateDestinationFolderIfNotExists = False Then
                        Throw New Exception("The specified destination folder (" & DestinationFilePath & ") does not exist.")
                    Else
                        Folder.Create(DestinationFilePath)
                    End If
                End If
            End If

            ' Overwrite is always True here because the existing-file case was already decided
            ' above.
            System.IO.File.Copy(aSourceFullFileName, aDestinationFullFileName, True)

        End Sub

        Public Shared Sub Move(ByVal aSourceFullFileName As String, _
                                ByVal aDestinationFullFileName As String, _
                                ByVal aThrowExceptionIfFileExists As Boolean, _
                                ByVal aReplaceIfFileExists As Boolean, _
                                ByVal aCreateDestinationFolderIfNotExists As Boolean)

            Dim DestinationFilePath As String = ""
            Dim DestinationFileName As String = ""

            If (System.IO.File.Exists(aDestinationFullFileName)) Then
                If aThrowExceptionIfFileExists Then
                    Throw New Exception("The specified destination file (" & aDestinationFullFileName & ") exists.")
                Else
                    If aReplaceIfFileExists = False Then
                        Return
                    End If
                End If
            End If

            GetPartialNames(aDestinationFullFileName, DestinationFilePath, DestinationFileName)

            If Not (DestinationFilePath Is Nothing OrElse DestinationFilePath = "") Then
                If (Folder.Exists(DestinationFilePath) = False) Then
                    If aCreateDestinationFolderIfNotExists = False Then
                        Throw New Exception("The specified destination folder (" & DestinationFilePath & ") does not exist.")
                    Else
                        Folder.Create(DestinationFilePath)
                    End If
                End If
            End If

            ' File.Move refuses an existing destination, so in the replace case that file is
            ' deleted first.
            If System.IO.File.Exists(aDestinationFullFileName) Then System.IO.File.Delete(aDestinationFullFileName)
            System.IO.File.Move(aSourceFullFileName, aDestinationFullFileName)

        End Sub

        Public Shared Function Exists(ByVal aFullFileName As String) As Boolean

            Return System.IO.File.Exists(aFullFileName)

        End Function

        Public Shared Sub Delete(ByVal aFullFileName As String, ByVal aThrowExceptionIfFileNotExists As Boolean)

            If System.IO.File.Exists(aFullFileName) = False Then
                If aThrowExceptionIfFileNotExists Then
                    Throw New Exception("The specified file (" & aFullFileName & ") does not exist.")
                End If
            Else
                System.IO.File.Delete(aFullFileName)
            End If

        End Sub

        ''' <summary>
        ''' Writes aContent as UTF-16 (Encoding.Unicode). FileMode.Create creates the file or
        ''' truncates an existing one.
        ''' </summary>
        Public Shared Sub Create(ByVal aFullFileName As String, ByVal aContent As String)

            Dim fs As FileStream
            Dim w As StreamWriter

            Try

                fs = New FileStream(aFullFileName, FileMode.Create)
                w = New StreamWriter(fs, Encoding.Unicode)
                w.Write(aContent)
                ' Flushed here, so a failed write (a full disk) reaches the caller.
                w.Flush()

            Finally

                Try
                    ' Each Close has its own Try, so a failure while closing the writer still lets
                    ' the stream close, and close errors never reach the caller. Closing the
                    ' writer also closes fs, so the second Close normally has nothing left to do.
                    If Not (w Is Nothing) Then w.Close()
                Catch ex As Exception

                End Try

                Try
                    If Not (fs Is Nothing) Then fs.Close()
                Catch ex As Exception

                End Try

            End Try

        End Sub

        ''' <summary>
        ''' Same as the overload above, with a caller-chosen encoding; whether a byte order mark is
        ''' written depends on that encoding object.
        ''' </summary>
        Public Shared Sub Create(ByVal aFullFileName As String, ByVal aContent As String, ByVal aEncoding As Encoding)

            Dim fs As FileStream
            Dim w As StreamWriter

            Try

                fs = New FileStream(aFullFileName, FileMode.Create)
                w = New StreamWriter(fs, aEncoding)
                w.Write(aContent)
                ' Flushed here, so a failed write (a full disk) reaches the caller.
                w.Flush()

            Finally

                Try
                    If Not (w Is Nothing) Then w.Close()
                Catch ex As Exception

                End Try

                Try
                    If Not (fs Is Nothing) Then fs.Close()
                Catch ex As Exception

                End Try

            End Try

        End Sub

        ''' <summary>
        ''' StreamReader detects the encoding from a byte order mark and falls back to UTF-8, so
        ''' files from either Create overload read back when their encoding wrote a mark. A missing
        ''' file throws before myReader is set, which the Nothing test in Finally allows for.
        ''' </summary>
        Public Shared Function Read(ByVal aFullFileName As String) As String

            Dim myReader As StreamReader

            Try
                myReader = New StreamReader(aFullFileName)
                Return myReader.ReadToEnd()

            Finally
                If Not (myReader Is Nothing) Then myReader.Close()
            End Try

        End Function

    End Class

End Namespace
