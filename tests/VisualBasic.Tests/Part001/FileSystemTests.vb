Imports QuadaNor.FileSystem

Namespace Part001

    ''' <summary>
    ''' xUnit creates a new instance of the class for each test and disposes it afterwards. Each
    ''' test therefore works under its own GUID-named folder, and that folder is removed when the
    ''' test ends.
    ''' </summary>
    Public Class FileSystemTests
        Implements IDisposable

        ''' <summary>
        ''' The folder is not created here; a test creates it when it calls Folder.Create.
        ''' </summary>
        Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), "q-fs-" & Guid.NewGuid().ToString("N"))

        ' Folder.Delete is an instance member of a MustInherit class, so a caller derives from it.
        Private Class FolderUser
            Inherits Folder
        End Class

        Public Sub Dispose() Implements IDisposable.Dispose
            ' The Exists check matters because a test may fail before it creates root, and
            ' Directory.Delete on a missing folder would throw.
            If Directory.Exists(root) Then Directory.Delete(root, True)
        End Sub

        <Fact>
        Public Sub FileNamesCopyMoveReadDelete()
            Dim source As String = QuadaNor.FileSystem.File.GetFullName(root, "a.txt", "/"c)
            Folder.Create(root)
            QuadaNor.FileSystem.File.Create(source, "héllo")
            Assert.Equal("héllo", QuadaNor.FileSystem.File.Read(source))
            ' A write that fails on a full disk fails the call, in either overload.
            Assert.Throws(Of IOException)(Sub() QuadaNor.FileSystem.File.Create("/dev/full", "héllo"))
            Assert.Throws(Of IOException)(Sub() QuadaNor.FileSystem.File.Create("/dev/full", "héllo", Text.Encoding.UTF8))

            Dim folderPart As String = Nothing, namePart As String = Nothing
            QuadaNor.FileSystem.File.GetPartialNames(source, folderPart, namePart)
            ' GetPartialNames splits at the last separator, so the folder part equals the root
            ' that GetFullName joined the name to.
            Assert.Equal(root, folderPart)
            Assert.Equal("a.txt", namePart)

            Dim copied As String = root & "/sub/b.txt"
            ' The target folder "sub" does not exist yet. With the last argument False the copy
            ' throws; with True it succeeds.
            Assert.Throws(Of Exception)(Sub() QuadaNor.FileSystem.File.Copy(source, copied, False, False, False))
            QuadaNor.FileSystem.File.Copy(source, copied, False, False, True)
            ' The target now exists, and this call with the other flags set also throws.
            Assert.Throws(Of Exception)(Sub() QuadaNor.FileSystem.File.Copy(source, copied, True, True, True))

            Dim moved As String = root & "/sub/c.txt"
            QuadaNor.FileSystem.File.Move(copied, moved, True, False, False)
            Assert.False(QuadaNor.FileSystem.File.Exists(copied))
            Assert.Equal("héllo", QuadaNor.FileSystem.File.Read(moved))
            QuadaNor.FileSystem.File.Create(copied, "other")
            ' The target was just recreated with "other". After the move it holds "héllo", so the
            ' file already at the target is replaced.
            QuadaNor.FileSystem.File.Move(moved, copied, False, True, False)
            Assert.False(QuadaNor.FileSystem.File.Exists(moved))
            Assert.Equal("héllo", QuadaNor.FileSystem.File.Read(copied))
            moved = copied

            QuadaNor.FileSystem.File.Delete(moved, True)
            Assert.False(QuadaNor.FileSystem.File.Exists(moved))
            ' Deleting a file that is already gone throws rather than doing nothing.
            Assert.Throws(Of Exception)(Sub() QuadaNor.FileSystem.File.Delete(moved, True))
        End Sub

        <Fact>
        Public Sub FolderNamesCreateListDelete()
            Assert.Equal("b", Folder.FolderNameFromFullFolderName("/a/b"))
            ' Runs of separators at either end shrink to one each: "//a//" gives "/a/".
            Assert.Equal("/a/", Folder.TrimSeparators("//a//"))
            Assert.True(Folder.IsComplexFolderName("a/b"))
            Assert.False(Folder.IsSimpleFolderName("a/b"))
            ' Only a separator makes a name complex; a dot does not.
            Assert.False(Folder.IsComplexFolderName("a.b"))

            Folder.Create(root & "/x/y")
            QuadaNor.FileSystem.File.Create(root & "/x/f.txt", "")
            Assert.True(Folder.Exists(root & "/x/y"))
            ' GetFolders and GetFiles return full paths of direct children only, so y appears as a
            ' folder and f.txt as a file.
            Assert.Equal({root & "/x/y"}, Folder.GetFolders(root & "/x"))
            Assert.Equal({root & "/x/f.txt"}, Folder.GetFiles(root & "/x"))

            Dim user As New FolderUser()
            ' x still holds y and f.txt, so a delete with False fails.
            Assert.Throws(Of IOException)(Sub() user.Delete(root & "/x", False))
            user.Delete(root & "/x/y", True)
            Assert.False(Folder.Exists(root & "/x/y"))
            Assert.Throws(Of Exception)(Sub() user.Delete(root & "/x/y", True))
        End Sub

    End Class

End Namespace
