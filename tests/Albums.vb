Imports System.Reflection
Imports System.Text

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Builds album trees in a new temporary folder, MP3 files written as bytes, and starts the main
''' window as the program does, in the output folder where formats.ini is, with folders C: and c:
''' standing in for drive C.
''' </summary>
Public Module Albums

    Public Function NewRoot() As String
        Dim root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(root)
        Return root
    End Function

    ''' <summary>
    ''' One MPEG-1 Layer III frame header (44100 Hz, stereo) at 128 or 192 kbps in 1000 bytes, with
    ''' an ID3v1 tag when an artist is given.
    ''' </summary>
    Public Sub Mp3(ByVal file As String, ByVal kbps As Integer, Optional ByVal artist As String = Nothing)
        Dim data(999) As Byte
        data(0) = &HFF : data(1) = &HFB : data(2) = If(kbps = 192, &HB0, &H90)
        If artist IsNot Nothing Then
            Encoding.ASCII.GetBytes("TAG").CopyTo(data, 872)
            Encoding.ASCII.GetBytes(artist).CopyTo(data, 905)
        End If
        Save(file, data)
    End Sub

    ''' <summary>
    ''' A Xing VBR file at 44100 Hz, sized for the given average: by default 441 frames in 216,000
    ''' bytes, 150 kbps.
    ''' </summary>
    Public Sub VbrMp3(ByVal file As String, Optional ByVal kbps As Integer = 150, Optional ByVal frames As Integer = 441)
        Dim data(CInt(kbps * 144000L * frames / 44100) - 1) As Byte
        data(0) = &HFF : data(1) = &HFB : data(2) = &H90
        Encoding.ASCII.GetBytes("Xing").CopyTo(data, 36)
        BitConverter.GetBytes(frames).Reverse().ToArray().CopyTo(data, 44)
        Save(file, data)
    End Sub

    Public Sub Save(ByVal file As String, ByVal data As Byte())
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllBytes(file, data)
    End Sub

    Public Function DataFile(ByVal name As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", name)
    End Function

    ''' <summary>
    ''' The main window, loaded, with the chosen folder in Dir2. Its registration notice goes to
    ''' answers.
    ''' </summary>
    Public Function Start(ByVal answers As Dialogs, Optional ByVal folder As String = Nothing) As Project1.bitratewriter
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Directory.CreateDirectory("C:")
        Directory.CreateDirectory("c:")
        Dim form As New Project1.bitratewriter
        form.Show()
        If folder IsNot Nothing Then form.Dir2.Path = folder
        Return form
    End Function

    ''' <summary>
    ''' Calls one of the main window's own routines, such as write_bitrates.
    ''' </summary>
    Public Sub Run(ByVal form As Project1.bitratewriter, ByVal routine As String)
        GetType(Project1.bitratewriter).GetMethod(routine, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, Nothing)
    End Sub

    ''' <summary>
    ''' The names of the folders under folder, sorted.
    ''' </summary>
    Public Function Folders(ByVal folder As String) As String()
        Return Directory.GetDirectories(folder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray()
    End Function

    Public Function Items(ByVal form As Form, ByVal list As String) As String()
        Return CType(form.Controls(list), ListBox).Items.Cast(Of Object).Select(Function(i) i.ToString()).ToArray()
    End Function
End Module
