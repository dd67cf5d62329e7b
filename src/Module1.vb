' Reads technical details and the ID3v1 tag of an MP3 file into the shared structure GetMP3Info,
' writes such a tag back, and turns a genre number into its name. ReadMP3 is the entry point: it
' calls BinaryHeader, which finds the first frame header, checks it for a Xing frame count, reads
' the trailing tag and returns the header's 32 bits as a string of ones and zeros. ReadMP3 then
' cuts that string at fixed bit positions, decodes each field through small lookup tables with
' BinToDec, and stores the results. Every call writes into the same module-level value, so any
' field a skipped step does not touch keeps its value from an earlier file.
Imports Microsoft.VisualBasic.Compatibility

Module Module1
    ''' <summary>
    ''' Shared result that BinaryHeader and ReadMP3 both fill. ReadMP3 returns it as a structure, so
    ''' callers get a copy of its fields at that moment.
    ''' </summary>
    Public GetMP3Info As MP3Info
    Public Structure MP3Info
        Dim Bitrate As Short
        Dim Frequency As Integer
        Dim Mode As String
        Dim Emphasis As String
        Dim MpegVersion As Short
        Dim MpegLayer As Short
        Dim Padding As String
        Dim CRC As String
        Dim Duration As Integer
        Dim CopyRight As String
        Dim Original As String
        Dim PrivateBit As String
        Dim HasTag As Boolean
        Dim Tag As String
        Dim Songname As String
        Dim Artist As String
        Dim Album As String
        Dim Year_Renamed As String
        Dim Comment As String
        Dim Genre As Short
        Dim Track As String
        Dim VBR As Boolean
        Dim Frames As Integer
    End Structure

    ''' <summary>
    ''' Reads a string of "0" and "1" characters as an unsigned binary number, most significant
    ''' digit first. For example, "1010" gives 8 + 2 = 10, and an empty string gives 0.
    ''' </summary>
    Public Function BinToDec(ByRef BinValue As String) As Integer
        Dim Count As Object
        Dim DecValue As Integer = 0
        For Count = 1 To Len(BinValue)
            If CDbl(Mid(BinValue, Count, 1)) = 1 Then
                DecValue += 2 ^ (Len(BinValue) - Count)
            End If
        Next
        Return DecValue
    End Function

    ''' <summary>
    ''' Joins bytes 1 to 4 of the array into one bit string, eight bits per byte from high to low.
    ''' Zeros are dropped until the first 1 appears, which leaves the numeric value unchanged. A
    ''' header that starts with byte 255 always yields the full 32 characters.
    ''' </summary>
    Public Function ByteToBit(ByRef ByteArray As Object) As String
        Dim result As String = ""
        Dim shift, counter As Object
        For counter = 1 To 4
            For shift = 7 To 0 Step -1
                If Int(ByteArray(counter) / (2 ^ shift)) = 1 Then
                    result = result & "1"
                    ' This writes back into the caller's array, so after the call elements 1 to 4
                    ' are zero.
                    ByteArray(counter) -= (2 ^ shift)
                ElseIf result <> "" Then
                    result = result & "0"
                End If
            Next shift
        Next counter
        Return (result)
    End Function
    ''' <summary>
    ''' Fills the VBR, frame count and tag fields of GetMP3Info and returns the four header bytes as
    ''' bits. ReadHeader selects the header scan and ReadTag selects tag reading. When the scan is
    ''' skipped, b stays zero and the result is "".
    ''' </summary>
    Public Function BinaryHeader(ByRef filename As String, ByRef ReadTag As Boolean, ByRef ReadHeader As Boolean) As String
        On Error Resume Next
        Dim b(4) As Byte
        Dim i As Object, n As Object, intFileNumber As Short, FilePosition As Object, FrameCount As Object
        intFileNumber = FreeFile()
        Dim strID3Check As New VB6.FixedLengthString(4)
        Dim Junk As Byte
        FileOpen(intFileNumber, filename, OpenMode.Binary, OpenAccess.Read)
        Dim FileLength As Integer = LOF(intFileNumber)
        If (FileLength < 256) Then
            FileClose(intFileNumber)
        End If
        If Not ReadHeader Then GoTo 5
        ' Looks for a frame sync within the first 5000 byte positions. 255 followed by 250
        ' (11111010) or 251 (11111011) marks an MPEG-1 Layer III header, with or without CRC
        ' protection.
        For i = 1 To 5000
            FileGet(intFileNumber, Junk, i)
            If Junk = 255 Then
                FileGet(intFileNumber, Junk, i + 1)
                If ((Junk > 249) And (Junk < 252)) Then
                    FilePosition = i
                    Exit For
                End If
            End If
        Next
        ' Try First Header
        FileGet(1, strID3Check.Value, FilePosition + 36)
        ' A VBR file carries a "Xing" marker 36 bytes after the sync byte. The total frame count
        ' follows it as four big-endian bytes, 44 to 47 bytes after the sync.
        If strID3Check.Value = "Xing" Then
            GetMP3Info.VBR = True
            For n = 1 To 4
                FileGet(1, b(n), (FilePosition + 43) + n)
            Next
            ' ByteToBit followed by BinToDec turns the four bytes into one integer. For example,
            ' bytes 0, 0, 39, 16 give 10000.
            FrameCount = BinToDec(ByteToBit(b))
            GetMP3Info.Frames = FrameCount
        Else
            GetMP3Info.VBR = False
        End If

        'Try Second Header
        For n = 1 To 4
            ' Reloads b with the four header bytes. This is needed because the Xing conversion
            ' above set b to zero.
            FileGet(1, b(n), FilePosition + n - 1)
        Next

5:
        If Not ReadTag Then GoTo 10
        Dim strTagArea As New VB6.FixedLengthString(256)
        ' Reads the last 256 bytes. The ID3v1 tag is the final 128 of them, from position 129, and
        ' begins with "TAG".
        FileGet(intFileNumber, strTagArea.Value, FileLength - 255, False)
        FileClose(intFileNumber)
        REM Get MP3-Tag
        Dim PosTAG
        ' The tag counts only if "TAG" starts the final 128 bytes. Otherwise every text field is
        ' cleared, and Genre is set to 255, which means "no genre".
        If Mid(strTagArea.Value, 129, 3) = "TAG" Then PosTAG = 129 Else PosTAG = 0
        If PosTAG = 0 Then
            GetMP3Info.HasTag = False
            GetMP3Info.Songname = ""
            GetMP3Info.Artist = ""
            GetMP3Info.Album = ""
            GetMP3Info.Year_Renamed = ""
            GetMP3Info.Comment = ""
            GetMP3Info.Track = ""
            GetMP3Info.Genre = 255
            REM Begin Tag Reading
        Else
            GetMP3Info.HasTag = True
            ' These offsets follow the ID3v1 layout after "TAG": a 30-character title, artist and
            ' album, a 4-character year, and a 29-character comment. Track and genre are the last
            ' two bytes. RTrim removes the space padding.
            GetMP3Info.Songname = RTrim(Mid(strTagArea.Value, PosTAG + 3, 30))
            GetMP3Info.Artist = RTrim(Mid(strTagArea.Value, PosTAG + 33, 30))
            GetMP3Info.Album = RTrim(Mid(strTagArea.Value, PosTAG + 63, 30))
            GetMP3Info.Year_Renamed = RTrim(Mid(strTagArea.Value, PosTAG + 93, 4))
            GetMP3Info.Comment = RTrim(Mid(strTagArea.Value, PosTAG + 97, 29))
            GetMP3Info.Track = RTrim(Mid(strTagArea.Value, PosTAG + 126, 1))
            GetMP3Info.Genre = Asc(RTrim(Mid(strTagArea.Value, PosTAG + 127, 1)))
        End If
10:
        FileClose(intFileNumber)
        Return ByteToBit(b)
    End Function
    Public Function ReadMP3(ByRef filename As String, ByRef ReadTag As Boolean, ByRef ReadHeader As Boolean) As MP3Info
        On Error Resume Next
        Dim s As Object, avBit As Object, Duration As Object, VersionID, LayerID, [protected] As Object, Freq As Object, Padding As Object, Mode As Object, EmphasisText, copyright, original, privat
        s = BinaryHeader(filename, ReadTag, ReadHeader)
        ' With ReadHeader off, only the tag fields from BinaryHeader are fresh.
        If ReadHeader = False Then Return (GetMP3Info)
        REM Get VersionNr
        Dim tmpArray As Object
        tmpArray = New Object() {25, 0, 2, 1}
        ' Version bits 00, 10 and 11 map to 25 (MPEG 2.5), 2 and 1. Bits 01 give 0.
        VersionID = tmpArray(BinToDec(Mid(CStr(s), 12, 2)))
        REM Get LayerID
        tmpArray = New Object() {0, 3, 2, 1}
        ' Layer bits 01, 10 and 11 map to Layer III, II and I. Bits 00 give 0.
        LayerID = tmpArray(BinToDec(Mid(CStr(s), 14, 2)))
        REM Get Mode
        tmpArray = New Object() {"stereo", "joint stereo", "dual channel", "single channel"}
        Mode = tmpArray(BinToDec(Mid(CStr(s), 25, 2)))
        REM Get Emphasis
        tmpArray = New Object() {"no", "50/15", "reserved", "CCITT J 17"}
        EmphasisText = tmpArray(BinToDec(Mid(CStr(s), 31, 2)))
        REM Get Frequenzy
        Select Case VersionID
            Case 1
                tmpArray = New Object() {44100, 48000, 32000}
            Case 2
                tmpArray = New Object() {22050, 24000, 16000}
            ' MPEG 2.5 (25) and the unknown version 0 stop here. Frequency, bitrate and duration
            ' are not updated.
            Case Else
                Freq = 0
                Return (GetMP3Info)
        End Select
        Freq = tmpArray(BinToDec(Mid(CStr(s), 21, 2)))
        If GetMP3Info.VBR = True Then
            tmpArray = New Object() {Nothing, 12, 144, 144}
            ' Average bitrate in kbit/s comes from average frame size × sample rate / 144 (12 for
            ' Layer I). For example, 4,000,000 bytes, 44100 Hz, 10000 frames and Layer III give
            ' 4e6 × 44100 / 10000 / 1000 / 144 = 122.5.
            avBit = FileLen(filename) * Freq / Int(GetMP3Info.Frames) / 1000 / tmpArray(LayerID)
        Else
            ' The table is chosen by joining version and layer digits, so MPEG-1 Layer III is "1"
            ' & "3" = 13. Version 2 with Layer II or III shares one table.
            Select Case Val(VersionID & LayerID)
                Case 11
                    tmpArray = New Object() {0, 32, 64, 96, 128, 160, 192, 224, 256, 288, 320, 352, 384, 416, 448}
                Case 12
                    tmpArray = New Object() {0, 32, 48, 56, 64, 80, 96, 112, 128, 160, 192, 224, 256, 320, 384}
                Case 13
                    tmpArray = New Object() {0, 32, 40, 48, 56, 64, 80, 96, 112, 128, 160, 192, 224, 256, 320}
                Case 21
                    tmpArray = New Object() {0, 32, 48, 56, 64, 80, 96, 112, 128, 144, 160, 176, 192, 224, 256}
                Case 22, 23
                    tmpArray = New Object() {0, 8, 16, 24, 32, 40, 48, 56, 64, 80, 96, 112, 128, 144, 160}
                Case Else
                    avBit = 1
                    Return (GetMP3Info)
            End Select
            ' A bitrate index of "1001" is 9, which gives 128 in the 13 table.
            avBit = tmpArray(BinToDec(Mid(CStr(s), 17, 4)))
        End If
        tmpArray = New Object() {"no", "yes"}
        ' Passing the single bit "1" as the index selects "yes".
        original = tmpArray(CStr(Mid(CStr(s), 30, 1)))
        copyright = tmpArray(CStr(Mid(CStr(s), 29, 1)))
        Padding = tmpArray(CStr(Mid(CStr(s), 23, 1)))
        privat = tmpArray(CStr(Mid(CStr(s), 24, 1)))
        tmpArray = New Object() {"yes", "no"}
        ' The table is reversed here because protection bit 0 means the frame carries a CRC.
        [protected] = tmpArray(CStr(Mid(CStr(s), 16, 1)))
        ' Duration in seconds is file bits / kbit/s / 1000. For example, 4,000,000 bytes at 128
        ' gives 32,000,000 / 128 / 1000 = 250.
        Duration = Int((FileLen(filename) * 8) / avBit / 1000)
        GetMP3Info.Bitrate = avBit
        GetMP3Info.CRC = [protected]
        GetMP3Info.Duration = Duration
        GetMP3Info.Emphasis = EmphasisText
        GetMP3Info.Frequency = Freq
        GetMP3Info.Mode = Mode
        GetMP3Info.MpegLayer = LayerID
        GetMP3Info.MpegVersion = VersionID
        GetMP3Info.Padding = Padding
        GetMP3Info.Original = original
        GetMP3Info.CopyRight = copyright
        GetMP3Info.PrivateBit = privat
        Return (GetMP3Info)
    End Function
    ''' <summary>
    ''' Overwrites the last 128 bytes of the file with a new ID3v1 tag, whether or not one was
    ''' already there. Each fixed-length buffer pads or cuts its value to width. Together, 3 + 30 +
    ''' 30 + 30 + 4 + 30 + 1 make exactly 128 bytes.
    ''' </summary>
    Public Function WriteTag(ByRef filename As String, ByRef Songname As String, ByRef Artist As String, ByRef Album As String, ByRef Year_Renamed As String, ByRef Comment As String, ByRef Genre As Short) As Integer

        Dim fstID3 As String = "TAG"
        Dim strSongname As New VB6.FixedLengthString(30)
        Dim strComment As New VB6.FixedLengthString(30)
        Dim strArtist As New VB6.FixedLengthString(30)
        Dim strAlbum As New VB6.FixedLengthString(30)
        Dim strYear_Renamed As New VB6.FixedLengthString(4)
        Dim strGenre As New VB6.FixedLengthString(1)
        strSongname.Value = Songname
        strComment.Value = Comment
        strArtist.Value = Artist
        strAlbum.Value = Album
        strYear_Renamed.Value = Year_Renamed
        strGenre.Value = Chr(Genre)
        FileOpen(1, filename, OpenMode.Binary, OpenAccess.Write)
        ' Binary positions start at 1, so FileLen - 127 is the first of the final 128 bytes.
        Seek(1, FileLen(filename) - 127)
        FilePut(1, fstID3)
        FilePut(1, strSongname.Value)
        FilePut(1, strArtist.Value)
        FilePut(1, strAlbum.Value)
        FilePut(1, strYear_Renamed.Value)
        FilePut(1, strComment.Value)
        FilePut(1, strGenre.Value)
        FileClose(1)
    End Function
    ''' <summary>
    ''' Maps a genre byte to its name by position in the table.
    ''' </summary>
    Public Function GenreText(ByRef Index As Short) As String
        Dim Genres
        Genres = New Object() {"Blues", "Classic Rock", "Country", "Dance", "Disco", "Funk", "Grunge", "Hip -Hop", "Jazz", "Metal", "New Age", "Oldies", "Other", "Pop", "R&b", "Rap", "Reggae", "Rock", "Techno", "Industrial", "Alternative", "Ska", "Death Metal", "Pranks", "Soundtrack", "Euro -Techno", "Ambient", "Trip -Hop", "Vocal", "Jazz Funk", "Fusion", "Trance", "Classical", "Instrumental", "Acid", "House", "Game", "Sound Clip", "Gospel", "Noise", "AlternRock", "Bass", "Soul", "Punk", "Space", "Meditative", "Instrumental Pop", "Instrumental Rock", "Ethnic", "Gothic", "Darkwave", "Techno -Industrial", "Electronic", "Pop -Folk", "Eurodance", "Dream", "Southern Rock", "Comedy", "Cult", "Gangsta", "Top 40", "Christian Rap", "Pop/Funk", "Jungle", "Native American", "Cabaret", "New Wave", "Psychadelic", "Rave", "Showtunes", "Trailer", "Lo -Fi", "Tribal", "Acid Punk", "Acid Jazz", "Polka", "Retro", "Musical", "Rock & Roll", "Hard Rock", "Folk", "Folk/Rock", "National Folk", "Swing", "Bebob", "Latin", "Revival", "Celtic", "Bluegrass", "Avantgarde", "Gothic Rock", "Progressive Rock", "Psychedelic Rock", "Symphonic Rock", "Slow Rock", "Big Band", "Chorus", "Easy Listening", "Acoustic", "Humour", "Speech", "Chanson", "Opera", "Chamber Music", "Sonata", "Symphony", "Booty Bass", "Primus", "Porn Groove", "Satire", "Slow Jam", "Club", "Tango", "Samba", "Folklore", "Ballad", "Power Ballad", "Rhythmic Soul", "Freestyle", "Duet", "Punk Rock", "Drum Solo", "A Cappella", "Euro - House", "Dance Hall", "Goa", "Drum & Bass", "Club - House", "Hardcore", "Terror", "Indie", "BritPop", "Negerpunk", "Polsk Punk", "Beat", "Christian Gangsta Rap", "Heavy Metal", "Black Metal", "Crossover", "Contemporary Christian", "Christian Rock", "Merengue", "Salsa", "Thrash Metal", "Anime", "JPop", "Synthpop"}

        ' Index counts from 0, which is "Blues". 255, set for a file without a tag, is past the table
        ' and gives "".
        If Index > UBound(Genres) Then Return ""
        Return (Genres(Index))
    End Function

End Module
