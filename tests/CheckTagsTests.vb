Public Class CheckTagsTests
    <Fact>
    Public Sub ScanListsFoldersWithoutArtistAndMarksThem()
        Dim root As String = NewRoot()
        Mp3(Path.Combine(root, "Untagged", "1.mp3"), 128)
        Mp3(Path.Combine(root, "Tagged", "1.mp3"), 128, "Some Artist")
        Using answers As New Dialogs
            Dim main As Project1.bitratewriter = Start(answers, root)
            Project1.bitratewriter.selectedfolder = main.Dir2.Path
            Dim dialog As New Project1.checktags
            dialog.Show()
            Assert.Equal({root & "\Untagged"}, Items(dialog, "folders"))

            File.Delete(Path.Combine("C:", "checked albums.txt"))
            CType(dialog.Controls("Button1"), Button).PerformClick()
            Assert.Equal(root & "\Untagged", File.ReadAllLines(Path.Combine("C:", "checked albums.txt")).Last())

            CType(dialog.Controls("Button3"), Button).PerformClick()
            Assert.Equal({"Tagged", "Untagged =NO TAGS="}, Folders(root))
            main.Close()
        End Using
    End Sub
End Class
