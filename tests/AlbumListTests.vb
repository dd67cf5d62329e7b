''' <summary>
''' Clicks the first item of the first menu and expects albumlist.txt in the C: folder to list,
''' relative to the root, just the folders holding MP3s, even an upper-case .MP3, and not Beta with
''' its jpg or the empty folder.
''' </summary>
Public Class AlbumListTests
    <Fact>
    Public Sub SaveAlbumListListsFoldersHoldingMp3s()
        Dim root As String = NewRoot()
        Mp3(Path.Combine(root, "Alpha", "a.mp3"), 128)
        Mp3(Path.Combine(root, "Beta", "CD1", "b.MP3"), 128)
        Save(Path.Combine(root, "Beta", "cover.jpg"), New Byte(9) {})
        Directory.CreateDirectory(Path.Combine(root, "Empty"))
        Using answers As New Dialogs
            Dim form As Project1.bitratewriter = Start(answers, root)
            File.Delete(Path.Combine("C:", "albumlist.txt"))
            form.Menu.MenuItems(0).MenuItems(0).PerformClick()
            Assert.Equal({"Alpha", "Beta\CD1"}, File.ReadAllLines(Path.Combine("C:", "albumlist.txt")))
            Assert.StartsWith("Album list saved", answers.Messages.Last())
            form.Close()
        End Using
    End Sub
End Class
