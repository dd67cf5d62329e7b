''' <summary>
''' Opens checktags on a root with an untagged album, a tagged one and an untagged album under Band,
''' expects only the untagged albums listed with full paths and saved the same, then Button3 to
''' append =NO TAGS= to just those folders.
''' </summary>
Public Class CheckTagsTests
    <Fact>
    Public Sub ScanListsFoldersWithoutArtistAndMarksThem()
        Dim root As String = NewRoot()
        Mp3(Path.Combine(root, "Untagged", "1.mp3"), 128)
        Mp3(Path.Combine(root, "Tagged", "1.mp3"), 128, "Some Artist")
        Mp3(Path.Combine(root, "Band", "Album", "1.mp3"), 128)
        Using answers As New Dialogs
            Dim main As Project1.bitratewriter = Start(answers, root)
            Project1.bitratewriter.selectedfolder = main.Dir2.Path
            Dim dialog As New Project1.checktags
            dialog.Show()
            Assert.Equal({root & "\Band\Album", root & "\Untagged"}, Items(dialog, "folders"))

            File.Delete(Path.Combine("C:", "checked albums.txt"))
            CType(dialog.Controls("Button1"), Button).PerformClick()
            Assert.Equal(Items(dialog, "folders"), File.ReadAllLines(Path.Combine("C:", "checked albums.txt")).Skip(3))

            CType(dialog.Controls("Button3"), Button).PerformClick()
            ' Band holds no files itself, so it keeps its name while Album inside it is marked.
            Assert.Equal({"Band", "Tagged", "Untagged =NO TAGS="}, Folders(root))
            Assert.Equal({"Album =NO TAGS="}, Folders(Path.Combine(root, "Band")))
            main.Close()
        End Using
    End Sub
End Class
