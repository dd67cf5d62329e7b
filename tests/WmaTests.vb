''' <summary>
''' Reads the bitrate, tags, a duration range and the table-of-contents string from a sample file
''' through GetAttributes. A missing file must give a result whose Bitrate is zero instead of
''' throwing. A second test builds MusicFileInfoCollection from two WMAFileInfo objects and checks
''' that For Each returns them as WMAFileInfo in the order they were passed.
''' </summary>
Public Class WmaTests
    <Fact>
    Public Sub GetAttributesReadsBitrateAndTags()
        Dim info As Project1.WMAFileInfo = Project1.WMFSDKCalls.GetAttributes(DataFile("album.wma"))
        Assert.Equal(128000, info.Bitrate)
        Assert.Equal("Morning", info.Title)
        Assert.Equal("The Testers", info.Authors)
        Assert.Equal("First Light", info.AlbumTitle)
        Assert.InRange(info.Duration, 9000000D, 11000000D)
        Assert.Equal("01-0A-2B", info.TOC)
        Assert.Equal(0, Project1.WMFSDKCalls.GetAttributes(DataFile("missing.wma")).Bitrate)
    End Sub

    <Fact>
    Public Sub CollectionYieldsItsItemsTyped()
        Dim first As New Project1.WMAFileInfo With {.Title = "One"}
        Dim second As New Project1.WMAFileInfo With {.Title = "Two"}
        Dim collection As New Project1.musicXP.MusicFileInfoCollection({first, second})
        Dim titles As New List(Of String)
        For Each item As Project1.WMAFileInfo In collection
            titles.Add(item.Title)
        Next
        Assert.Equal({"One", "Two"}, titles)
    End Sub
End Class
