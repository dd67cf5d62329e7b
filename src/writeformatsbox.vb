Public Class writeformatsbox

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows the write formats that read_ini loaded from formats.ini.
    ''' </summary>
    Private Sub writeformatsbox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        For i = 1 To bitratewriter.nrofwriteformats
            formats.Items.Add(bitratewriter.writeformat(i))
        Next
    End Sub
End Class
