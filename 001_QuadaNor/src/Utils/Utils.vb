' Shared helpers for building and editing a tree of nested XML entries, plus two small utilities
' for SQL quoting and a three-way minimum. A tree is built either from a self-referencing database
' table or by walking a folder on disk. Each node is written as an element with ID and Title
' attributes. The edit methods take that XML as a string and change it in place through a ByRef
' argument. They find an entry by its exact opening text and count opening and closing tokens to
' find where it ends, and they depend on Utils.Min and on the same XmlText escaping that the
' builders use.
Imports QuadaNor.Utils.Converts
Imports QuadaNor.SYSinfo

Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Utils
    ''' <summary>
    ''' Holds only shared members. MustInherit keeps it from being created directly.
    ''' </summary>
    Public MustInherit Class Utils

        Public Const GUID_ZERO_STRING As String = "00000000-0000-0000-0000-000000000000"
        ''' <summary>
        ''' A new Guid is parsed from the constant on each read.
        ''' </summary>
        Public Shared ReadOnly Property GUID_ZERO As System.Guid
            Get
                Return New System.Guid(GUID_ZERO_STRING)
            End Get
        End Property

        '--------------------------------------------------
        '   Name: Fix_Quote
        '   Return: string
        '   Purpose: Add the single quote in proper place 
        '   Parameter: 
        '      Variables   Return_type   Description
        '   1.  str         string        

        '--------------------------------------------------
        Public Shared Function Fix_Quote(ByVal str As String) As String
            Dim pos As Integer

            ' Doubles every single quote, and the scan resumes after the inserted pair so the
            ' added quote is not matched again. For "it's", pos is 3, and the string becomes
            ' "it''s" with pos 5. The next InStr from 5 finds nothing, so the loop ends. A string
            ' with no quote comes back unchanged.
            pos = InStr(1, str, "'")
            While pos > 0
                If pos > 0 Then
                    str = Mid$(str, 1, pos) & "'" & Mid$(str, pos + 1, str.Length - pos)
                    ' If the doubled quote was the last character, pos passes the end and is set
                    ' to -1, which ends the loop without another InStr call.
                    pos = pos + 2
                    If pos > str.Length Then
                        pos = -1
                    Else
                        pos = InStr(pos, str, "'")
                    End If
                End If
            End While
            Return str
        End Function ' end of Fix_Quote function

        ''' <summary>
        ''' Returns the smallest of the three values, and on a tie either equal value gives the same
        ''' result. The tree editors pass Integer.MaxValue for any token that was not found, so a
        ''' real position always wins over a missing one.
        ''' </summary>
        Public Shared Function Min(ByVal v1 As Integer, ByVal v2 As Integer, ByVal v3 As Integer)
            If v2 < v1 Then
                v1 = v2
            End If

            If v1 <= v3 Then
                Return v1
            Else
                Return v3
            End If
        End Function

    End Class

    ''' <summary>
    ''' Builds the entry XML and edits it as plain text, without parsing it into a document.
    ''' </summary>
    Public Class TreeEntry

        Public Shared Function GetEntriesFromDBAsXML(ByVal aTableName As String, _
                                                     ByVal aIDColumnName As String, _
                                                     ByVal aParentIDColumnName As String, _
                                                     ByVal aTagColumnName As String, _
                                                     ByVal aTitleColumnName As String, _
                                                     ByVal aSortColumnName As String, _
                                                     Optional ByVal aTreeTitle As String = "Root", _
                                                     Optional ByVal aNodeTitle As String = "TE") As String
            Dim con As SqlClient.SqlConnection = Nothing
            Dim ds As DataSet = Nothing
            Dim primaryKeyColumn(0) As DataColumn
            Dim parentColumn As DataColumn
            Dim childColumn As DataColumn
            Dim rel As DataRelation
            Dim aSQLStr As String = ""

            ' Columns are selected in the fixed order ID, tag, title, parent ID, because the
            ' column mappings further down address them by index.
            aSQLStr = "Select " & aIDColumnName & "," & aTagColumnName & "," _
                       & aTitleColumnName & "," & aParentIDColumnName & " From " & aTableName _
                       & " Order By " & aSortColumnName

            ds = DB.DB.GetDataSet_Text(con, aSQLStr)

            ' The DataSet name becomes the root element of the XML that GetXml returns.
            ds.DataSetName = aTreeTitle    'This is a must
            ' Each row becomes an element named after the table, which is "TE" by default, the
            ' name the edit methods search for.
            ds.Tables(0).TableName = aNodeTitle
            ' The primary key on the ID column lets the relation look up each row's parent by its
            ' ID.
            primaryKeyColumn(0) = ds.Tables(0).Columns(aIDColumnName)
            ds.Tables(0).PrimaryKey = primaryKeyColumn

            parentColumn = ds.Tables(0).Columns(aIDColumnName)
            childColumn = ds.Tables(0).Columns(aParentIDColumnName)

            ' Passing False for createConstraints adds no foreign-key constraint, so the relation
            ' does not enforce that every parent ID matches a row.
            rel = New DataRelation("SelfRel", parentColumn, childColumn, False)
            ds.Relations.Add(rel)

            ' A nested relation writes each child row inside its parent's element. Rows with a
            ' null parent ID have no parent row and appear directly under the root.
            rel.Nested = True

            'with attributes
            ds.Tables(0).Columns(0).ColumnMapping = MappingType.Hidden
            ' The database ID and parent ID stay hidden. The tag column is written as the ID
            ' attribute and the title column as the Title attribute, so each row gives an element
            ' such as <TE ID="tag" Title="text">.
            ds.Tables(0).Columns(1).ColumnMapping = MappingType.Attribute
            ds.Tables(0).Columns(1).ColumnName = "ID"
            ds.Tables(0).Columns(2).ColumnMapping = MappingType.Attribute
            ds.Tables(0).Columns(2).ColumnName = "Title"
            ds.Tables(0).Columns(3).ColumnMapping = MappingType.Hidden

            Return ds.GetXml()

        End Function


        ''' <summary>
        ''' Returns Nothing for a null or empty path. Otherwise it returns an element for the folder
        ''' itself, with every subfolder nested below it to any depth. IDs are "FD_" plus the full
        ''' path.
        ''' </summary>
        Public Shared Function GetFoldersAsXML(ByVal aFullFolderName As String, Optional ByVal aNodeTitle As String = "TE") As Text.StringBuilder

            If aFullFolderName Is Nothing OrElse aFullFolderName = "" Then
                Return Nothing
            End If

            Dim sb As New System.Text.StringBuilder("")

            ' Only this outer element uses aNodeTitle. The call to ReadFolderAsXML passes no node
            ' title, so every nested level uses the default "TE".
            sb.Append("<" & aNodeTitle & " ID=""")
            sb.Append("FD_")
            sb.Append(XmlText(aFullFolderName))
            sb.Append(""" Title=""")
            sb.Append(XmlText(FileSystem.Folder.FolderNameFromFullFolderName(aFullFolderName)))
            sb.Append(""" >")

            ReadFolderAsXML(aFullFolderName, sb)

            sb.Append("</" & aNodeTitle & ">")

            Return sb

        End Function

        ''' <summary>
        ''' Appends one element for each subfolder of the given folder. Inside each element it
        ''' recurses before closing it, so the XML mirrors the folder hierarchy. Files are not
        ''' included.
        ''' </summary>
        Private Shared Sub ReadFolderAsXML(ByVal aFullFolderName As String, ByRef aXML As System.Text.StringBuilder, Optional ByVal aNodeTitle As String = "TE")

            Dim aFolderName As String = ""
            Dim aFileName As String = ""
            Dim aFolders As String()

            'sub folders

            aFolders = FileSystem.Folder.GetFolders(aFullFolderName)

            For Each aFolderName In aFolders
                aXML.Append("<" & aNodeTitle & " ID=""")
                aXML.Append("FD_")
                aXML.Append(XmlText(aFolderName))
                aXML.Append(""" Title=""")
                aXML.Append(XmlText(FileSystem.Folder.FolderNameFromFullFolderName(aFolderName)))
                aXML.Append(""" >")

                ' The recursive call also omits aNodeTitle, which keeps nested elements on the
                ' default name.
                ReadFolderAsXML(aFolderName, aXML)        ' Recurse. 

                aXML.Append("</" & aNodeTitle & ">")
            Next

        End Sub

        ''' <summary>
        ''' Works like GetFoldersAsXML, but each folder also lists its files, which get IDs with the
        ''' "FL_" prefix.
        ''' </summary>
        Public Shared Function GetFoldersAndFilesAsXML(ByVal aFullFolderName As String, _
                    Optional ByVal aNodeTitle As String = "TE") As Text.StringBuilder

            If aFullFolderName Is Nothing OrElse aFullFolderName = "" Then
                Return Nothing
            End If

            Dim sb As New System.Text.StringBuilder("")

            sb.Append("<" & aNodeTitle & " ID=""")
            sb.Append("FD_")
            sb.Append(XmlText(aFullFolderName))
            sb.Append(""" Title=""")
            sb.Append(XmlText(FileSystem.Folder.FolderNameFromFullFolderName(aFullFolderName)))
            sb.Append(""" >")

            ReadFolderAndFilesAsXML(aFullFolderName, sb)

            sb.Append("</" & aNodeTitle & ">")

            Return sb

        End Function

        ''' <summary>
        ''' Each folder lists its subfolders first, each fully expanded by recursion, and then its
        ''' files as empty elements after them.
        ''' </summary>
        Private Shared Sub ReadFolderAndFilesAsXML(ByVal aFullFolderName As String, _
                    ByRef aXML As System.Text.StringBuilder, _
                    Optional ByVal aNodeTitle As String = "TE")

            Dim aFolderName As String = ""
            Dim aFileName As String = ""
            Dim aFolders As String()
            Dim aFiles As String()

            'sub folders

            aFolders = FileSystem.Folder.GetFolders(aFullFolderName)

            For Each aFolderName In aFolders
                aXML.Append("<" & aNodeTitle & " ID=""")
                aXML.Append("FD_")
                aXML.Append(XmlText(aFolderName))
                aXML.Append(""" Title=""")
                aXML.Append(XmlText(FileSystem.Folder.FolderNameFromFullFolderName(aFolderName)))
                aXML.Append(""" >")

                ReadFolderAndFilesAsXML(aFolderName, aXML)        ' Recurse. 

                aXML.Append("</" & aNodeTitle & ">")
            Next


            'Files

            aFiles = FileSystem.Folder.GetFiles(aFullFolderName)
            ' A folder without files ends here, once its subfolders have already been written.
            If aFiles Is Nothing OrElse aFiles.Length <= 0 Then
                Exit Sub
            End If

            For Each aFileName In aFiles
                aXML.Append("<" & aNodeTitle & " ID=""")
                aXML.Append("FL_")
                aXML.Append(XmlText(aFileName))
                aXML.Append(""" Title=""")
                ' The file title is taken with the same helper as folder names, applied to the
                ' file's full path.
                aXML.Append(XmlText(FileSystem.Folder.FolderNameFromFullFolderName(aFileName)))
                aXML.Append(""" >")
                aXML.Append("</" & aNodeTitle & ">")
            Next

        End Sub

        ''' <summary>
        ''' Adds a child entry under the parent whose ID matches aParentID exactly. The new child
        ''' goes after any existing children. Tags are searched as the literal "TE", whatever node
        ''' title the XML was built with. If the parent is missing or the scan runs out of tokens,
        ''' aXML is left as it was.
        ''' </summary>
        Public Shared Sub AddFolderEntry(ByRef aXML As String, ByVal aID As String, ByVal aTitle As String, ByVal aParentID As String)

            Dim TEstart As Integer
            Dim TEend1 As Integer
            Dim TEend2 As Integer
            Dim TEstart2 As Integer
            Dim TokenPos As Integer
            Dim OpenTECount As Integer
            Dim CloseTECount As Integer

            Dim subStr As String

            ' The closing quote is part of the search text, so the parent "7" does not match an
            ' entry whose ID is "70". Only the first match in the string is used.
            Dim aSearchStr1 As String = "<TE ID=""" & XmlText(aParentID) & """"

            ' Any exception is swallowed. Because aXML is only assigned by the final
            ' concatenation, a failure leaves it unchanged.
            Try

                'search the parent entry

                TEstart = aXML.IndexOf(aSearchStr1)

                If TEstart < 0 Then
                    Exit Sub
                End If

                '-----------------------------------------------

                ' search the end of the parent TE-Tag

                OpenTECount = 1
                CloseTECount = 0
                ' Moving past "<T" keeps the scan from counting the parent's own opening tag a
                ' second time.
                TEstart = TEstart + 2
                ' Counts entries opened against entries closed, starting at 1 for the parent
                ' itself. The loop stops on the token that closes the parent, and TokenPos is
                ' left at that token. Moving two past each match keeps the same token from being
                ' found again.
                While OpenTECount <> CloseTECount
                    TEend1 = aXML.IndexOf("/>", TEstart)
                    TEend2 = aXML.IndexOf("</TE>", TEstart)
                    TEstart2 = aXML.IndexOf("<TE ID", TEstart)

                    If TEend1 < 0 Then
                        TEend1 = Integer.MaxValue
                    End If
                    If TEend2 < 0 Then
                        TEend2 = Integer.MaxValue
                    End If
                    If TEstart2 < 0 Then
                        TEstart2 = Integer.MaxValue
                    End If

                    TokenPos = Utils.Min(TEend1, TEend2, TEstart2)

                    ' Running out of tokens before the parent is closed means the XML is not
                    ' balanced, and nothing is inserted.
                    If TokenPos = Integer.MaxValue Then
                        Exit Sub
                    End If

                    ' XmlText escapes "<" and ">" in attribute values, so a "/>" or "<TE ID" found
                    ' here is always real markup.
                    If TokenPos = TEend1 Or TokenPos = TEend2 Then
                        CloseTECount = CloseTECount + 1
                    Else
                        OpenTECount = OpenTECount + 1
                    End If
                    TEstart = TokenPos + 2
                End While

                'check whether the tag ends with a simple end sign > or />

                subStr = aXML.Substring(TokenPos + 1, 1)
                ' At TokenPos+1 a "/>" shows ">" and a "</TE>" shows "/". A self-closing parent
                ' <TE ID="7" Title="A" /> becomes <TE ID="7" Title="A" > <TE ID="9" Title="B"
                ' ></TE></TE>.
                If subStr = ">" Then

                    aXML = aXML.Substring(0, TokenPos) & "> <TE ID=""" & XmlText(aID) & _
                    """ Title=""" & XmlText(aTitle) & """ ></TE></TE" & _
                    aXML.Substring(TokenPos + 1)

                    Exit Sub

                End If

                ' When the parent already has children, the new entry goes just before the
                ' parent's "</TE>". For example, <TE ID="7" ><TE ID="8" /></TE> counts open 2,
                ' close 1, close 2 and stops on "</TE>", and the new child is placed after ID 8.
                If subStr = "/" Then

                    aXML = aXML.Substring(0, TokenPos) & "<TE ID=""" & XmlText(aID) & _
                    """ Title=""" & XmlText(aTitle) & """ ></TE>" & _
                    aXML.Substring(TokenPos)

                    Exit Sub

                End If

            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Same insertion as AddFolderEntry, but aParentID is given without a prefix, and the
        ''' parent is looked up under the prefixes "H_", "W_", "U_" and "N_" in that order.
        ''' </summary>
        Public Shared Sub AddEntry(ByRef aXML As String, ByVal aID As String, ByVal aTitle As String, ByVal aParentID As String)

            Dim TEstart As Integer
            Dim TEstart3 As Integer
            Dim TEstart4 As Integer
            Dim TEend1 As Integer
            Dim TEend2 As Integer
            Dim TEstart2 As Integer
            Dim TokenPos As Integer
            Dim OpenTECount As Integer
            Dim CloseTECount As Integer

            Dim subStr As String
            Dim searchPos As Integer

            Dim aSearchStr1 As String = "<TE ID=""H_" & XmlText(aParentID) & """"
            Dim aSearchStr2 As String = "<TE ID=""W_" & XmlText(aParentID) & """"
            Dim aSearchStr3 As String = "<TE ID=""U_" & XmlText(aParentID) & """"
            Dim aSearchStr4 As String = "<TE ID=""N_" & XmlText(aParentID) & """"

            Try

                'search the parent entry

                TEstart = aXML.IndexOf(aSearchStr1)
                ' The first prefix that is found wins. If the same bare ID exists under two
                ' prefixes, the entry with the earlier prefix in this order becomes the parent,
                ' even if it appears later in the string.
                If TEstart >= 0 Then
                    searchPos = TEstart
                Else
                    TEstart2 = aXML.IndexOf(aSearchStr2)
                    If TEstart2 >= 0 Then
                        searchPos = TEstart2
                    Else
                        TEstart3 = aXML.IndexOf(aSearchStr3)
                        If TEstart3 >= 0 Then
                            searchPos = TEstart3
                        Else
                            TEstart4 = aXML.IndexOf(aSearchStr4)
                            If TEstart4 >= 0 Then
                                searchPos = TEstart4
                            Else
                                Exit Sub
                            End If
                        End If
                    End If
                End If
                '-----------------------------------------------

                ' search the end of the parent TE-Tag

                OpenTECount = 1
                CloseTECount = 0
                ' TEstart2 held the "W_" search result above but is reused from here on as the
                ' position of the next opening tag.
                searchPos = searchPos + 2
                ' This is the same open and close count as in AddFolderEntry, and TokenPos ends
                ' on the parent's closing token.
                While OpenTECount <> CloseTECount
                    TEend1 = aXML.IndexOf("/>", searchPos)
                    TEend2 = aXML.IndexOf("</TE>", searchPos)
                    TEstart2 = aXML.IndexOf("<TE ID", searchPos)

                    If TEend1 < 0 Then
                        TEend1 = Integer.MaxValue
                    End If
                    If TEend2 < 0 Then
                        TEend2 = Integer.MaxValue
                    End If
                    If TEstart2 < 0 Then
                        TEstart2 = Integer.MaxValue
                    End If

                    TokenPos = Utils.Min(TEend1, TEend2, TEstart2)

                    If TokenPos = Integer.MaxValue Then
                        Exit Sub
                    End If

                    If TokenPos = TEend1 Or TokenPos = TEend2 Then
                        CloseTECount = CloseTECount + 1
                    Else
                        OpenTECount = OpenTECount + 1
                    End If
                    searchPos = TokenPos + 2
                End While

                'check whether the tag ends with a simple end sign > or />

                subStr = aXML.Substring(TokenPos + 1, 1)
                If subStr = ">" Then

                    aXML = aXML.Substring(0, TokenPos) & "> <TE ID=""" & XmlText(aID) & _
                    """ Title=""" & XmlText(aTitle) & """ ></TE></TE" & _
                    aXML.Substring(TokenPos + 1)

                    Exit Sub

                End If

                ' The new child becomes the last child of a parent that already has children, as
                ' in AddFolderEntry.
                If subStr = "/" Then

                    aXML = aXML.Substring(0, TokenPos) & "<TE ID=""" & XmlText(aID) & _
                    """ Title=""" & XmlText(aTitle) & """ ></TE>" & _
                    aXML.Substring(TokenPos)

                    Exit Sub

                End If


            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Replaces the value of the first Title attribute that follows the matching entry's
        ''' opening text, and leaves the rest of the element and its children as they were.
        ''' </summary>
        Public Shared Sub RenameEntry(ByRef aXML As String, ByVal aID As String, ByVal aNewTitle As String)

            Dim TEstart As Integer
            Dim TStart As Integer
            Dim TEend1 As Integer
            Dim TEend2 As Integer

            Dim aSearchStr As String = "<TE ID=""" & XmlText(aID) & """"

            Try

                '-----------------------------------------------

                'search te entry

                TEstart = aXML.IndexOf(aSearchStr)

                If TEstart < 0 Then Exit Sub

                ' The title is taken to start six characters after "Title=", which is where the
                ' opening quote of the old value sits. Everything from there up to the end of the
                ' tag is rewritten.
                TStart = aXML.IndexOf("Title=", TEstart + 1)

                TEend1 = aXML.IndexOf("/>", TStart + 6)
                If TEend1 < 0 Then
                    TEend1 = Integer.MaxValue
                End If
                ' A ">" is also found inside "/>", one character after it. So for a self-closing
                ' tag TEend1 is the smaller value, and for a tag with children TEend2 is the tag's
                ' own ">", which comes before any child's "/>".
                TEend2 = aXML.IndexOf(">", TStart + 6)
                If TEend2 < 0 Then
                    TEend2 = Integer.MaxValue
                End If


                ' For <TE ID="7" Title="Old" />, the result is <TE ID="7" Title="New" />, and the
                ' space before "/>" is kept.
                If TEend1 < TEend2 Then

                    aXML = aXML.Substring(0, TStart + 6) & """" & _
                            XmlText(aNewTitle) & """ " & _
                            aXML.Substring(TEend1)

                    Exit Sub

                End If

                ' For an element with content, <TE ID="7" Title="Old" > becomes <TE ID="7"
                ' Title="New">, and the space before ">" is dropped.
                aXML = aXML.Substring(0, TStart + 6) & """" & _
                            XmlText(aNewTitle) & """" & _
                            aXML.Substring(TEend2)

            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Deletes the entry from its opening text through the first "/&gt;" or "&lt;/TE&gt;" after
        ''' it, whichever comes first. The entry must have no children. With children, the first
        ''' closing token found belongs to a child, and only part of the subtree is cut.
        ''' </summary>
        Public Shared Sub RemoveLeafEntry(ByRef aXML As String, ByVal aID As String)

            Dim TEstart As Integer
            Dim TEend1 As Integer
            Dim TEend2 As Integer

            Dim aSearchStr As String = "<TE ID=""" & XmlText(aID) & """"

            Try

                '-----------------------------------------------

                'search te entry

                TEstart = aXML.IndexOf(aSearchStr)

                If TEstart < 0 Then Exit Sub

                ' Starting two characters in skips the entry's own "<T" but still finds its
                ' closing token.
                TEend1 = aXML.IndexOf("/>", TEstart + 2)
                If TEend1 < 0 Then
                    TEend1 = Integer.MaxValue
                End If
                TEend2 = aXML.IndexOf("</TE>", TEstart + 2)
                If TEend2 < 0 Then
                    TEend2 = Integer.MaxValue
                End If

                ' For <R><TE ID="5" Title="X" /></R>, the "/>" comes first, and the cut leaves
                ' <R></R>.
                If TEend1 < TEend2 Then
                    ' When the closing token ends the string, only the text before the entry is
                    ' kept.
                    If TEend1 = aXML.Length - 2 Then
                        aXML = aXML.Substring(0, TEstart)
                    Else
                        aXML = aXML.Substring(0, TEstart) & aXML.Substring(TEend1 + 2)
                    End If
                    Exit Sub
                End If

                ' This is the same cut for an entry written with a separate "</TE>" closing tag,
                ' whose five characters are removed along with it.
                If TEend2 = aXML.Length - 5 Then
                    aXML = aXML.Substring(0, TEstart)
                Else
                    aXML = aXML.Substring(0, TEstart) & aXML.Substring(TEend2 + 5)
                End If

            Catch ex As Exception

            End Try

        End Sub

        ' IDs and titles are written and searched for as XML attribute text, so that an ampersand,
        ' angle bracket or double quote in them keeps the tree well formed.
        Private Shared Function XmlText(ByVal aText As String) As String
            ' Concatenating with "" turns Nothing into an empty string, so a null ID or title is
            ' written as an empty attribute value. "&" is replaced first, so that the entities
            ' added by the later replacements are not escaped a second time.
            Return (aText & "").Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;")
        End Function

    End Class

End Namespace
