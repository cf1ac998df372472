Imports System.IO
Imports BRIDAVEX.Base
Imports CADTeam.Common

''' <summary>The path rules, name rules and library files of FileServer that the controls and the wizard rest on.</summary>
Public Class FileServerTests

    <Fact>
    Public Sub Paths_WorkWithEitherSlashAndWithLibraryURLs()
        Assert.Equal("http://lib/a/b.par", FileServer.BuildPath("http://lib/a/", "/b.par"))
        Assert.Equal(Path.Combine("/x", "y", "z.txt"), FileServer.BuildPath("/x", "y", "z.txt"))
        ' The parent folder and the file name are split at either kind of slash, so a backslash
        ' path gives "C:\a" and a URL gives its last segment "b.par".
        Assert.Equal("C:\a", FileServer.GetParentFolderName("C:\a\b.par"))
        Assert.Equal("b.par", FileServer.GetFileName("http://lib/a/b.par"))
        ' Only the last path part is searched for an extension, so the dot in the folder "a.b" is
        ' never taken for one; the case is kept ("PAR"), and a last part without a dot gives an
        ' empty result.
        Assert.Equal("PAR", FileServer.GetExtensionName("a.b\c.PAR"))
        Assert.Equal("", FileServer.GetExtensionName("a.b\c"))
        ' ChangeExtension appends the extension when the name has none and replaces it when it has
        ' one, again ignoring the dot in "a.b".
        Assert.Equal("/a.b/c.cfg", FileServer.ChangeExtension("/a.b/c", "cfg"))
        Assert.Equal("/a/c.cfg", FileServer.ChangeExtension("/a/c.asm", "cfg"))
        Assert.Equal(FILE_SYSTEM.LOCAL_FS, FileServer.GetFileSystem("/a/c.asm"))
        Assert.Equal(FILE_SYSTEM.WEB_FS, FileServer.GetFileSystem("http://lib/c.asm"))
        Assert.Equal(FILE_SYSTEM.FS_BIM360, FileServer.GetFileSystem("bim360://hub/c.asm"))
    End Sub

    <Fact>
    Public Sub Names_AreCheckedForCharactersSpacesAndLength()
        ' IsValidPathPart returns the index of the first refused character: in "Bolt?M6" the '?'
        ' sits at index 4. It returns -1 when the part passes, and with Language.NULL a space and
        ' a dot are accepted.
        Assert.Equal(4, FileServer.IsValidPathPart("Bolt?M6", Language.English))
        Assert.Equal(-1, FileServer.IsValidPathPart("Bolt M6.par", Language.NULL))
        ' With a maximum of 32, a minimum of 1 and the last flag off, a name with a space passes.
        ' A 33-character name, an empty name, and the maximum of 0 with the flag on each throw
        ' ArgumentException.
        FileServer.ValidatePathPart("Bolt M6", Language.English, 32, 1, False)
        Assert.Throws(Of ArgumentException)(Sub() FileServer.ValidatePathPart("Bolt M6", Language.English, 0, 1, True))
        Assert.Throws(Of ArgumentException)(Sub() FileServer.ValidatePathPart(New String("x"c, 33), Language.English, 32, 1, False))
        Assert.Throws(Of ArgumentException)(Sub() FileServer.ValidatePathPart("", Language.English, 32, 1, False))
        Dim full As String = Nothing
        ' A relative path is resolved against the current folder and handed back through the ByRef
        ' argument; a colon inside a part makes the whole path invalid.
        Assert.True(FileServer.IsValidPath("sub/part1.par", Language.English, full, 0, 0))
        Assert.Equal(Path.GetFullPath("sub/part1.par"), full)
        Assert.False(FileServer.IsValidPath("sub/pa:rt.par", Language.English, full, 0, 0))
        ' PathFromNorm turns both the space and the slash of "DIN 933/M6" into underscores.
        Assert.Equal("DIN_933_M6", FileServer.PathFromNorm("DIN 933/M6", False))
    End Sub

    <Fact>
    Public Sub LibraryFiles_AreWorkedOnInALocalCopyAndUploaded()
        ' UseTestFolders points the web library at the temp test folder, so the http URL below is
        ' stored there and never in a real library.
        Dim folder As String = UseTestFolders()
        Dim src As String = Path.Combine(folder, "src.txt")
        File.WriteAllText(src, "first")
        Dim url As String = "http://lib/parts/a b.txt"
        FileServer.Copy(src, url, True)
        Assert.True(FileServer.FileExists(url))
        ' Copy with overwrite off onto an existing target throws IOException rather than replacing
        ' the file.
        Assert.Throws(Of IOException)(Sub() FileServer.Copy(src, url, False))
        ' DownloadForEdit hands out a local copy at a path other than the URL, holding the library
        ' file's current text.
        Dim local As String = FileServer.DownloadForEdit(url)
        Assert.NotEqual(url, local)
        Assert.Equal("first", File.ReadAllText(local))
        File.WriteAllText(local, "second")
        ' UploadAfterEdit sends the edited local copy back; with the flag set as here, the local
        ' copy is gone afterwards. Copying the URL back to a local file then shows "second".
        FileServer.UploadAfterEdit(url, True)
        Assert.False(File.Exists(local))
        FileServer.Copy(url, src, True)
        Assert.Equal("second", File.ReadAllText(src))
        FileServer.DeleteFile(url, True)
        Assert.False(FileServer.FileExists(url))
    End Sub

    ''' <summary>
    ''' Extensions are matched without regard to case and given without their dot.
    ''' </summary>
    <Fact>
    Public Sub RecurseTree_FindsTheExtensionsInAnyCaseAndGoesDownWhenAsked()
        Dim folder As String = Path.Combine(UseTestFolders(), "tree")
        Directory.CreateDirectory(Path.Combine(folder, "sub"))
        For Each f In {"a.MDB", "b.guid", "c.txt", "sub/d.mdb"}
            File.WriteAllText(Path.Combine(folder, f), "")
        Next
        ' With both flags off, only the top folder is searched, so "sub/d.mdb" is left out, and
        ' bare file names are returned.
        Assert.Equal({"a.MDB", "b.guid"}, FileServer.RecurseTree(folder, False, False, "mdb", "guid"))
        Dim found As New Collection
        ' With both flags on, this overload fills the given Collection with full paths and also
        ' goes down into "sub".
        FileServer.RecurseTree(folder, True, True, found, New Collection From {"MDB"})
        Assert.Equal({Path.Combine(folder, "a.MDB"), Path.Combine(folder, "sub", "d.mdb")}, found.Cast(Of String)())
    End Sub

End Class
