''' <summary>
''' The rename routines, called directly behind the registration check, on the folder chosen in
''' Dir2.
''' </summary>
Public Class RenameTests
    <Fact>
    Public Sub WriteAllFoldersTagsEveryAlbumOnce()
        Dim root As String = NewRoot()
        Mp3(Path.Combine(root, "Constant", "1.mp3"), 128)
        Mp3(Path.Combine(root, "Constant", "2.mp3"), 128)
        Mp3(Path.Combine(root, "Mixed", "1.mp3"), 128)
        Mp3(Path.Combine(root, "Mixed", "2.mp3"), 192)
        VbrMp3(Path.Combine(root, "Variable", "1.mp3"))
        ' Artist holds only the Album folder, so Artist keeps its name and Album is tagged [192k].
        Mp3(Path.Combine(root, "Artist", "Album", "1.mp3"), 192)
        Save(Path.Combine(root, "Lossless", "1.flac"), New Byte(9) {})
        ' Checks that only the folder is renamed: the file inside keeps its name.
        Mp3(Path.Combine(root, "Loud", "01 Loud.mp3"), 128)
        File.Copy(DataFile("album.ogg"), Path.Combine(Directory.CreateDirectory(Path.Combine(root, "Vorbis")).FullName, "1.ogg"))
        ' Two Ogg files, whose folder the test expects tagged ogg 152k VBR.
        File.Copy(DataFile("vbr.ogg"), Path.Combine(root, "Vorbis", "2.ogg"))
        ' Ordinal order, as Folders sorts them.
        Dim tagged As String() = {"Artist", "Constant [128k]", "Lossless [FLAC]", "Loud [128k]", "Mixed [128-192k]", "Variable [150k VBR]", "Vorbis [ogg 152k VBR]"}
        Using answers As New Dialogs
            Dim form As Project1.bitratewriter = Start(answers, root)
            ' The second pass must change nothing: already tagged folders get no second tag and
            ' the message still reports success.
            For pass As Integer = 1 To 2
                Run(form, "write_bitrates")
                Assert.Equal(tagged, Folders(root))
                Assert.Equal({"Album [192k]"}, Folders(Path.Combine(root, "Artist")))
                Assert.Equal({"01 Loud.mp3"}, Directory.GetFiles(Path.Combine(root, "Loud [128k]")).Select(Function(f) Path.GetFileName(f)))
                Assert.Equal("Done: All albums processed.", answers.Messages.Last())
            Next
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub WriteNewFoldersOnlyLeavesTaggedFoldersBelowTheFirstLevel()
        Dim root As String = NewRoot()
        Mp3(Path.Combine(root, "New", "1.mp3"), 128)
        Save(Path.Combine(root, "Artist", "Fresh", "1.flac"), New Byte(9) {})
        Save(Path.Combine(root, "Artist", "Fresh", "cover.jpg"), New Byte(9) {})
        ' Old already has a tag although its files are 128k; it keeps [192k] and its CD1 subfolder
        ' stays untagged, while Fresh at the same level gets [FLAC] despite the cover.jpg.
        Mp3(Path.Combine(root, "Artist", "Old [192k]", "1.mp3"), 128)
        Mp3(Path.Combine(root, "Artist", "Old [192k]", "CD1", "1.mp3"), 128)
        Using answers As New Dialogs
            Dim form As Project1.bitratewriter = Start(answers, root)
            Run(form, "update_bitrates")
            Assert.Equal({"Artist", "New [128k]"}, Folders(root))
            Assert.Equal({"Fresh [FLAC]", "Old [192k]"}, Folders(Path.Combine(root, "Artist")))
            Assert.Equal({"CD1"}, Folders(Path.Combine(root, "Artist", "Old [192k]")))
            Assert.Equal("Done: All albums processed.", answers.Messages.Last())
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub RemoveAllBitratesGivesBackTheNames()
        Dim root As String = NewRoot()
        ' Path.Combine nests Album [192k] inside Artist, so the removal must reach the second
        ' level.
        For Each album As String In {"Constant [128k]", "Mixed [128-192k]", "Variable [150k VBR]", "Lossless [FLAC]", "Windows [wma 128k]", "Vorbis [ogg 160k VBR]", "Plain", Path.Combine("Artist", "Album [192k]")}
            Directory.CreateDirectory(Path.Combine(root, album))
        Next
        Using answers As New Dialogs
            Dim form As Project1.bitratewriter = Start(answers, root)
            Run(form, "remove_bitrates")
            ' Each bracketed suffix goes with the space before it, whatever the format inside;
            ' Plain stays as it is.
            Assert.Equal({"Artist", "Constant", "Lossless", "Mixed", "Plain", "Variable", "Vorbis", "Windows"}, Folders(root))
            Assert.Equal({"Album"}, Folders(Path.Combine(root, "Artist")))
            Assert.Equal("Done: All detected bitrates removed.", answers.Messages.Last())
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub FailedRenameIsListedInTheErrorList()
        Dim root As String = NewRoot()
        Mp3(Path.Combine(root, "Album", "1.mp3"), 128)
        ' The tagged name already exists, so renaming Album must fail and Album must be left
        ' alone.
        Directory.CreateDirectory(Path.Combine(root, "Album [128k]"))
        Using answers As New Dialogs
            Dim form As Project1.bitratewriter = Start(answers, root)
            ' The error list lives in the lower-case c: folder, which Start creates next to C:
            ' since the two differ on a case-sensitive file system.
            File.Delete(Path.Combine("c:", "Errorlist.txt"))
            Run(form, "write_bitrates")
            Assert.Equal({"Album", "Album [128k]"}, Folders(root))
            ' The error list holds the full path of the folder that could not be renamed.
            Assert.Contains(root & "\Album", File.ReadAllLines(Path.Combine("c:", "Errorlist.txt")))
            Assert.StartsWith("Done: All albums processed, but there where errors.", answers.Messages.Last())
            form.Close()
        End Using
    End Sub
End Class
