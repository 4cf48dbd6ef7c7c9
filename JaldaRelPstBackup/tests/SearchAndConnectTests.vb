Imports System.IO
Imports Redemption

Public Class SearchAndConnectTests
    Private ReadOnly _folder As New TestFolder

    ''' <summary>
    ''' Creates an empty file, with any missing parent folders, under the test root and returns its
    ''' full path.
    ''' </summary>
    Private Function MakeFile(ByVal relativePath As String) As String
        Dim fullPath As String = Path.Combine(_folder.Root, relativePath)
        Directory.CreateDirectory(Path.GetDirectoryName(fullPath))
        File.WriteAllText(fullPath, String.Empty)
        Return fullPath
    End Function

    <Fact>
    Public Sub SearchFiles_FindsThePstFilesOfAFolderTreeAndNoOthers()
        Dim expected = {MakeFile("a.pst"), MakeFile("sub/b.PST"), MakeFile("sub/deeper/e.pst")}
        MakeFile("sub/c.ost")
        MakeFile("sub/deeper/d.txt")
        Dim searcher As New OutlookFileSearcher(".pst")

        searcher.ScanAllDirectories(_folder.Root)

        Assert.Equal(expected.OrderBy(Function(f) f), searcher.SearchFiles().OrderBy(Function(f) f))
    End Sub

    <Fact>
    Public Sub SearchFiles_InBatches_GoesOnWhereTheLastBatchStopped()
        MakeFile("x/1.pst")
        MakeFile("y/2.pst")
        Dim searcher As New OutlookFileSearcher(".pst")
        searcher.ScanAllDirectories(_folder.Root)

        Dim first = searcher.SearchFiles(2)
        Dim second = searcher.SearchFiles(2)

        Assert.Single(first)
        Assert.Single(second)
        Assert.NotEqual(first(0), second(0))
        Assert.Empty(searcher.SearchFiles(2))
    End Sub

    <Fact>
    Public Sub ScanAndSearch_SkipAFolderThatCannotBeRead()
        Dim found As String = MakeFile("open/inner/f.pst")
        Process.Start("ln", "-s /proc/1/map_files """ & Path.Combine(_folder.Root, "locked") & """").WaitForExit()
        Dim searcher As New OutlookFileSearcher(".pst")

        searcher.ScanAllDirectories(_folder.Root)

        Assert.Equal(4, searcher.AllDirectoriesCount)
        Assert.Equal({found}, searcher.SearchFiles())
    End Sub

    <Fact>
    Public Sub ConnectPst_PutsTheFilesIntoTheProfile()
        Dim backup As String = Path.Combine(_folder.Root, "backup", "Mailbox.pst")
        Directory.CreateDirectory(Path.GetDirectoryName(backup))

        PstFileAddToOutlookManager.ConnectPst(New ArrayList({backup}))

        Assert.Contains(backup, File.ReadAllLines(Path.Combine(_folder.Root, "Profile.txt")))
        Assert.Contains(backup, New RDOStores().Select(Function(s) s.FilePath))
    End Sub
End Class
