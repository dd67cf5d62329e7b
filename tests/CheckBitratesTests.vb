Public Class CheckBitratesTests
    <Fact>
    Public Sub CheckBitratesListsEachAlbumWithItsFormat()
        Dim root As String = NewRoot()
        Mp3(Path.Combine(root, "Constant", "1.mp3"), 128)
        Mp3(Path.Combine(root, "Constant", "2.mp3"), 128)
        Mp3(Path.Combine(root, "Mixed", "1.mp3"), 128)
        Mp3(Path.Combine(root, "Mixed", "2.mp3"), 192)
        VbrMp3(Path.Combine(root, "Variable", "1.mp3"))
        Save(Path.Combine(root, "Lossless", "1.flac"), New Byte(9) {})
        Save(Path.Combine(root, "Nothing", "notes.txt"), New Byte(9) {})
        Directory.CreateDirectory(Path.Combine(root, "Empty"))
        File.Copy(DataFile("album.wma"), Path.Combine(Directory.CreateDirectory(Path.Combine(root, "Windows")).FullName, "1.wma"))
        File.Copy(DataFile("album.ogg"), Path.Combine(Directory.CreateDirectory(Path.Combine(root, "Open Vorbis Album")).FullName, "1.ogg"))
        Using answers As New Dialogs
            Dim main As Project1.bitratewriter = Start(answers, root)
            Project1.bitratewriter.selectedfolder = main.Dir2.Path
            Dim dialog As New Project1.checkbitrates
            dialog.Show()
            Assert.Equal("Done: All albums processed.", answers.Messages.Last())
            Dim listed As String() = Items(dialog, "folders")
            Assert.Equal(6, listed.Length)
            Assert.Contains("Constant [128k]", listed)
            Assert.Contains("Mixed [128-192k]", listed)
            Assert.Contains("Variable [150k VBR]", listed)
            Assert.Contains(listed, Function(f) f.EndsWith("\Lossless [FLAC]"))
            Assert.Contains(listed, Function(f) f.EndsWith("\Windows [wma 128k]"))
            Assert.Contains(listed, Function(f) f.EndsWith("\Open Vorbis Album [ogg 160k]"))

            File.Delete(Path.Combine("C:", "checked albums.txt"))
            CType(dialog.Controls("Button1"), Button).PerformClick()
            Dim saved As String() = File.ReadAllLines(Path.Combine("C:", "checked albums.txt"))
            Assert.Equal("All albums in folder " & root, saved(1))
            Assert.Equal(listed, saved.Skip(3))
            dialog.Close()
            main.Close()
        End Using
    End Sub
End Class
