Imports System.Xml.Linq
Imports QuadaNor.Utils

Namespace Part001

    Public Class TreeEntryTests

        <Fact>
        Public Sub FolderTreeAsXml()
            ' The folder name includes a fresh GUID, so parallel or repeated runs do not collide.
            Dim root As String = Path.Combine(Path.GetTempPath(), "q-te-" & Guid.NewGuid().ToString("N"))
            Try
                Directory.CreateDirectory(root & "/docs")
                System.IO.File.WriteAllText(root & "/docs/r.txt", "")

                ' Each folder becomes a TE element with ID "FD_" plus its full path and Title set
                ' to its last name. A space comes before '>' and every element has an explicit end
                ' tag. r.txt is left out because only folders are listed.
                Assert.Equal("<TE ID=""FD_" & root & """ Title=""" & Path.GetFileName(root) & """ >" &
                             "<TE ID=""FD_" & root & "/docs"" Title=""docs"" ></TE></TE>",
                             TreeEntry.GetFoldersAsXML(root).ToString())
                ' The second argument names the outer element. Files appear with the prefix "FL_",
                ' nested under their own folder.
                Assert.Equal("<Root ID=""FD_" & root & """ Title=""" & Path.GetFileName(root) & """ >" &
                             "<TE ID=""FD_" & root & "/docs"" Title=""docs"" >" &
                             "<TE ID=""FL_" & root & "/docs/r.txt"" Title=""r.txt"" ></TE></TE></Root>",
                             TreeEntry.GetFoldersAndFilesAsXML(root, "Root").ToString())
                ' An empty path yields Nothing rather than an empty element.
                Assert.Null(TreeEntry.GetFoldersAsXML(""))

                ' Names with an ampersand are written as XML text, and the edits still find them.
                Directory.CreateDirectory(root & "/docs/R&D")
                System.IO.File.WriteAllText(root & "/docs/R&D/Q&A.txt", "")
                Dim folders As String = TreeEntry.GetFoldersAsXML(root).ToString()
                ' The XML string is passed by reference and updated in place. The parent is found
                ' by its ID, which still contains the raw '&'.
                TreeEntry.AddFolderEntry(folders, "FD_" & root & "/docs/R&D/new", "new", "FD_" & root & "/docs/R&D")
                ' DescendantsAndSelf lists elements in document order, so "new" comes last, under
                ' R&D. The file in R&D is absent because only folders were listed.
                Assert.Equal({Path.GetFileName(root), "docs", "R&D", "new"}, XElement.Parse(folders).DescendantsAndSelf().Select(Function(e) e.Attribute("Title").Value))
                ' Single requires exactly one element titled Q&A.txt. Its parsed ID holds a plain
                ' '&', so the name was escaped when written and read back intact.
                Assert.Equal("FL_" & root & "/docs/R&D/Q&A.txt", XElement.Parse(TreeEntry.GetFoldersAndFilesAsXML(root).ToString()).Descendants() _
                             .Single(Function(e) e.Attribute("Title").Value = "Q&A.txt").Attribute("ID").Value)
            Finally
                ' The temporary tree is removed even when an assertion fails.
                Directory.Delete(root, True)
            End Try
        End Sub

        <Fact>
        Public Sub EditsOfTreeXml()
            Dim xml As String = "<TE ID=""1"" Title=""Root"" ><TE ID=""2"" Title=""Leaf"" /></TE>"

            TreeEntry.AddFolderEntry(xml, "3", "Sub", "2")
            ' Adding under the self-closed Leaf rewrites it as a start and end tag pair. The new
            ' child follows a single space after '>'.
            Assert.Equal("<TE ID=""1"" Title=""Root"" ><TE ID=""2"" Title=""Leaf"" > <TE ID=""3"" Title=""Sub"" ></TE></TE></TE>", xml)

            TreeEntry.AddFolderEntry(xml, "4", "Last", "1")
            ' A new child goes after the existing children, just before the parent's end tag.
            Assert.Equal("<TE ID=""1"" Title=""Root"" ><TE ID=""2"" Title=""Leaf"" > <TE ID=""3"" Title=""Sub"" ></TE></TE><TE ID=""4"" Title=""Last"" ></TE></TE>", xml)

            Dim unchanged As String = xml
            TreeEntry.AddFolderEntry(xml, "5", "Lost", "9")
            ' An unknown parent ID such as "9" leaves the string unchanged and raises no error.
            Assert.Equal(unchanged, xml)

            TreeEntry.RenameEntry(xml, "3", "Renamed")
            ' The renamed start tag is written without the space before '>', which is why only
            ' Contains is checked.
            Assert.Contains("<TE ID=""3"" Title=""Renamed""></TE>", xml)

            TreeEntry.RemoveLeafEntry(xml, "3")
            ' Only the element is removed; the space inserted by the earlier AddFolderEntry stays.
            Assert.Equal("<TE ID=""1"" Title=""Root"" ><TE ID=""2"" Title=""Leaf"" > </TE><TE ID=""4"" Title=""Last"" ></TE></TE>", xml)

            Dim typed As String = "<TE ID=""W_7"" Title=""Web"" ></TE>"
            ' AddEntry finds the parent "W_7" from the bare "7", so the prefix is not part of the
            ' given parent ID. AddFolderEntry, by contrast, is given the full ID.
            TreeEntry.AddEntry(typed, "N_8", "Page", "7")
            Assert.Equal("<TE ID=""W_7"" Title=""Web"" ><TE ID=""N_8"" Title=""Page"" ></TE></TE>", typed)

            ' Titles are written as XML text.
            Dim marked As String = "<TE ID=""H_1"" Title=""Root"" />"
            TreeEntry.AddEntry(marked, "N_2", "Q&A ""1""", "1")
            TreeEntry.AddFolderEntry(marked, "3", "<new>", "N_2")
            TreeEntry.RenameEntry(marked, "H_1", "R&D")
            ' XElement.Parse succeeding shows that the ampersands, quotes and angle brackets in
            ' the titles were all written escaped.
            Assert.Equal({"R&D", "Q&A ""1""", "<new>"}, XElement.Parse(marked).DescendantsAndSelf().Select(Function(e) e.Attribute("Title").Value))
        End Sub

        <Fact>
        Public Sub QuotesAndMinimum()
            ' Every single quote is doubled, including a lone quote.
            Assert.Equal("it''s ''a''", QuadaNor.Utils.Utils.Fix_Quote("it's 'a'"))
            Assert.Equal("''", QuadaNor.Utils.Utils.Fix_Quote("'"))
            Assert.Equal(2, QuadaNor.Utils.Utils.Min(5, 2, 2))
            ' With all three arguments at Integer.MaxValue, the result is that value, with no
            ' overflow.
            Assert.Equal(Integer.MaxValue, QuadaNor.Utils.Utils.Min(Integer.MaxValue, Integer.MaxValue, Integer.MaxValue))
        End Sub

    End Class

End Namespace
