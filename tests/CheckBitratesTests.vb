''' <summary>
''' Opens the checkbitrates dialog on a root holding one album of each kind and expects ten listed
''' lines, MP3 albums relative to the root and the others with the full path, which Button1 then
''' saves.
''' </summary>
Public Class CheckBitratesTests
    <Fact>
    Public Sub CheckBitratesListsEachAlbumWithItsFormat()
        Dim root As String = NewRoot()
        Mp3(Path.Combine(root, "Constant", "1.mp3"), 128)
        Mp3(Path.Combine(root, "Constant", "2.mp3"), 128)
        Mp3(Path.Combine(root, "Mixed", "1.mp3"), 128)
        Mp3(Path.Combine(root, "Mixed", "2.mp3"), 192)
        VbrMp3(Path.Combine(root, "Variable", "1.mp3"))
        ' 32 kbps over 40000 frames gives 32 × 144000 × 40000 / 44100 ≈ 4,179,592 bytes, a long
        ' file that must still read as 32k VBR.
        VbrMp3(Path.Combine(root, "Long", "1.mp3"), 32, 40000)
        Dim speech(999) As Byte
        ' A raw header that differs from the Mp3 helper's in its second and third bytes; the test
        ' expects it read as 64k.
        speech(0) = &HFF : speech(1) = &HF3 : speech(2) = &H80
        Save(Path.Combine(root, "Speech", "1.mp3"), speech)
        Save(Path.Combine(root, "Lossless", "1.flac"), New Byte(9) {})
        Save(Path.Combine(root, "Lossless", "cover.jpg"), New Byte(9) {})
        Save(Path.Combine(root, "Artist", "Live", "1.flac"), New Byte(9) {})
        Mp3(Path.Combine(root, "Artist", "Studio", "1.mp3"), 128)
        Save(Path.Combine(root, "Nothing", "notes.txt"), New Byte(9) {})
        ' Nothing, with only a text file, and Empty are left out of the list, as is Artist, whose
        ' albums lie one level down.
        Directory.CreateDirectory(Path.Combine(root, "Empty"))
        File.Copy(DataFile("album.wma"), Path.Combine(Directory.CreateDirectory(Path.Combine(root, "Windows")).FullName, "1.wma"))
        File.Copy(DataFile("album.ogg"), Path.Combine(Directory.CreateDirectory(Path.Combine(root, "Open Vorbis Album")).FullName, "1.ogg"))
        Using answers As New Dialogs
            Dim main As Project1.bitratewriter = Start(answers, root)
            ' selectedfolder is shared and the dialog scans during Show, so it must be set first;
            ' the Done message is already there when Show returns.
            Project1.bitratewriter.selectedfolder = main.Dir2.Path
            Dim dialog As New Project1.checkbitrates
            dialog.Show()
            Assert.Equal("Done: All albums processed.", answers.Messages.Last())
            Dim listed As String() = Items(dialog, "folders")
            Assert.Equal(10, listed.Length)
            Assert.Contains("Constant [128k]", listed)
            Assert.Contains("Mixed [128-192k]", listed)
            Assert.Contains("Variable [150k VBR]", listed)
            Assert.Contains("Artist\Studio [128k]", listed)
            Assert.Contains("Long [32k VBR]", listed)
            Assert.Contains("Speech [64k]", listed)
            Assert.Contains(root & "\Lossless [FLAC]", listed)
            Assert.Contains(root & "\Artist\Live [FLAC]", listed)
            Assert.Contains(root & "\Windows [wma 128k]", listed)
            Assert.Contains(root & "\Open Vorbis Album [ogg 160k]", listed)

            File.Delete(Path.Combine("C:", "checked albums.txt"))
            CType(dialog.Controls("Button1"), Button).PerformClick()
            Dim saved As String() = File.ReadAllLines(Path.Combine("C:", "checked albums.txt"))
            Assert.Equal("All albums in folder " & root, saved(1))
            ' From the fourth line on, the saved file must match the list in order.
            Assert.Equal(listed, saved.Skip(3))
            dialog.Close()
            main.Close()
        End Using
    End Sub
End Class
