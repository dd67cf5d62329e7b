' Shows an about window: the constructor builds the designer controls, the Load handler assembles
' a multi-line description of the program's scan and rename actions into about_text, and clicking
' Button1 closes the window.
Imports System.ComponentModel

Public Class aboutbox

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' InitializeComponent must run here so that about_text and Button1 exist before the Load
    ''' handler fills the text.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' Closing only dismisses the window; nothing is saved or returned.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub aboutbox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' s starts as Nothing, which VB string concatenation treats as an empty string, so the
        ' first append gives just the title line.
        Dim s As String
        ' Chr(13) & Chr(10) is the carriage return plus line feed pair that Windows uses as a line
        ' break.
        s += "Audio Bitrate Checker" & Chr(13) & Chr(10)
        s += Chr(13) & Chr(10)
        s += "The Audio Bitrate Checker scans all folders inside the selected" & Chr(13) & Chr(10)
        ' This line ends without a break, so it and the next line run together as one line of
        ' text.
        s += "startfolder for mp3, wma, ogg, flac, ape and mpc files, and "
        s += "writes - or only shows - the bitrate in the album name." & Chr(13) & Chr(10)
        s += "The following actions are available:" & Chr(13) & Chr(10)
        s += Chr(13) & Chr(10)
        s += " - Check bitrates" & Chr(13) & Chr(10)
        s += "Scans the bitrates of all albums in the selected folder and shows" & Chr(13) & Chr(10)
        s += "them in a list. This wil NOT rename any folders. The list can be" & Chr(13) & Chr(10)
        s += "saved as .txt file." & Chr(13) & Chr(10)
        s += Chr(13) & Chr(10)
        s += " - Write all albums" & Chr(13) & Chr(10)
        s += "Removes any existing bitrate formats from the album/folder names" & Chr(13) & Chr(10)
        s += "and adds the bitrate of the audio files inside. When a album contains" & Chr(13) & Chr(10)
        s += "files at different bitrates the lowest and highest bitrate are shown." & Chr(13) & Chr(10)
        s += Chr(13) & Chr(10)
        s += " - Write new albums only" & Chr(13) & Chr(10)
        s += "Does not remove any existing bitrates, only adds bitrates to the" & Chr(13) & Chr(10)
        s += "folders that do not have bitrate information yet." & Chr(13) & Chr(10)
        s += Chr(13) & Chr(10)
        s += " - Remove all bitrates" & Chr(13) & Chr(10)
        s += "Cleans the album/folder names from all known bitrate information." & Chr(13) & Chr(10)
        s += Chr(13) & Chr(10)
        s += "Using the 'File - Save album list' option you can save a list of" & Chr(13) & Chr(10)
        s += "all abums in the selected folder or drive." & Chr(13) & Chr(10)
        s += Chr(13) & Chr(10)
        s += "To add other formats to be recognised, or change the current" & Chr(13) & Chr(10)
        s += "writing format of the bitrate in the album name, you can modify" & Chr(13) & Chr(10)
        s += "the 'formats.ini' file." & Chr(13) & Chr(10)
        s += Chr(13) & Chr(10)
        s += "The Audio Bitrate Checker (c) 2003-2005 Sample Software" & Chr(13) & Chr(10)
        s += "support@samplesoftware.example" & Chr(13) & Chr(10)
        ' The whole text is assigned in one step, replacing any text the designer set.
        about_text.Text = s
    End Sub
End Class
