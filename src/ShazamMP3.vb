Namespace Global.ShazamMP3

    ''' <summary>
    ''' Reads an MP3's frame header and ID3v1 tag through Module1.ReadMP3.
    ''' </summary>
    Public Class cMP3File
        Public MPEGHeader As New MPEGHeaderInfo
        Public ID3Tags As New ID3TagInfo
        Public HasID3Tag As Boolean

        ''' <summary>
        ''' Copies just the bitrate, VBR flag, tag presence and artist from ReadMP3's result,
        ''' overwriting them on each call; no other field of MPEGHeader or ID3Tags is set.
        ''' </summary>
        Public Sub ReadFile(ByVal filename As String)
            Dim info As Project1.Module1.MP3Info = Project1.Module1.ReadMP3(filename, True, True)
            MPEGHeader.Bitrate = info.Bitrate
            MPEGHeader.VBR = info.VBR
            HasID3Tag = info.HasTag
            ID3Tags.Artist = info.Artist
        End Sub
    End Class

    ''' <summary>
    ''' Adds no members, so it acts exactly as cMP3File.
    ''' </summary>
    Public Class cMP3FileClass
        Inherits cMP3File
    End Class

    Public Class MPEGHeaderInfo
        Public Bitrate As Short
        Public VBR As Boolean
    End Class

    Public Class ID3TagInfo
        Public Artist As String
    End Class
End Namespace
