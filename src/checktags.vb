' Scans every folder below a chosen root for MP3 files without an artist tag, lists those folders,
' and lets the user save the list to a text file or rename the listed folders. On load, a
' breadth-first walk through the Dir1 and File1 list boxes collects all descendant folders into
' List1. Each of those folders is then read with the ShazamMP3 reader, and a folder goes into the
' folders list when one of its MP3 files yields no artist name. The two buttons only read that
' list, so they act on whatever the load pass found.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Public Class checktags
    Inherits System.Windows.Forms.Form


    Private Sub checktags_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim artistname As String, pathname As String
        Dim count As Integer
        Dim nofirstartist As Boolean
        Dim mp3folder As String, mp3path As String
        Dim j As Integer
        Dim mp3file As String
        Dim notags As Boolean
        Dim artist As String
        Dim position As Integer
        Dim bitratestring As String
        Dim currentalbum As Object
        Dim firstsubfolder As Boolean
        Dim albumname As Object
        Dim x As Integer
        Dim samemp3 As Boolean

        Me.Show()
        Me.Cursor = Cursors.WaitCursor

        Dim busybox As New busybox
        busybox.Owner = Me
        busybox.Show()

        busybox.ProgressBar1.Value = 0
        busybox.Text = "Collecting all folders..."

        List1.Items.Clear()
        List2.Items.Clear()
        Dim objclass As New bitratewriter

        'Get folder to be checked and show initial param.

        Dim folder As Object = bitratewriter.selectedfolder
        ' The root folder is read from a shared member of bitratewriter.
        Dir1.Path = folder
        Label2.Text = "Processing all albums in folder " & folder
        Me.Refresh()
        '
        Dir1.Refresh()
        File1.Path = Dir1.Path
        File1.Refresh()
        'Place all albums in the directory in a listbox
        For x = 0 To File1.Items.Count - 1
            ' Skips the extra backslash when the root is a drive root such as C:\, which already
            ' ends in one.
            If Strings.Right(Dir1.Path, 1) <> "\" Then
                List2.Items.Add(Dir1.Path & "\" & File1.Items(x))
            Else
                List2.Items.Add(Dir1.Path & File1.Items(x))
            End If
        Next
        For x = 0 To Dir1.DirListCount - 1
            List1.Items.Add(Dir1.DirList(x))
        Next
        ' After the For loop, x equals the root's subfolder count, so the walk runs only when the
        ' root has at least one subfolder.
        If x <> 0 Then
            count = 0
            ' List1 grows while it is being read. Each pass appends the subfolders of entry count,
            ' and the loop ends when count catches up with the end of the list. For example, a
            ' root with A and B, where A contains A1, yields A, B, A1 and stops at count 3. The
            ' root itself is never added.
            Do
                Application.DoEvents()
                Dir1.Path = VB6.GetItemString(List1, count)
                For x = 0 To Dir1.DirListCount - 1
                    List1.Items.Add(Dir1.DirList(x))
                Next
                count = count + 1
                busybox.Text = "Adding album " & count
                busybox.ProgressBar1.Update()
                busybox.Refresh()
            Loop Until count >= List1.Items.Count
        End If

        ' Start scanning all folders one by one for ID3 tags
        Dim mp3 As ShazamMP3.cMP3File = New ShazamMP3.cMP3FileClass
        busybox.ProgressBar1.Maximum = List1.Items.Count
        busybox.ProgressBar1.Value = 0
        ' Walking backwards visits children before their parents, because each child was appended
        ' after its parent. The folders list therefore holds children first, which Button3 relies
        ' on.
        For x = List1.Items.Count - 1 To 0 Step -1
            Application.DoEvents()

            busybox.ProgressBar1.Increment(1)
            busybox.Text = "Processing folder " & List1.Items.Count - x & " of " & List1.Items.Count

            bitratestring = ""
            artist = ""
            firstsubfolder = False
            samemp3 = False
            currentalbum = ""
            mp3folder = List1.Items(x)
            notags = False
            nofirstartist = False
            busybox.Currentfoldername.Text = mp3folder
            busybox.Refresh()
            File1.Path = mp3folder
            If File1.Items.Count > 0 Then
                For j = 0 To File1.Items.Count - 1
                    mp3file = File1.Items(j)
                    artistname = ""
                    ' Matches ".mp3" or ".MP3" anywhere in the name, not only as the extension,
                    ' and misses mixed case such as ".Mp3". Or combines the two InStr positions,
                    ' so the test is true when either is found.
                    If (InStr(mp3file, ".mp3") Or InStr(mp3file, ".MP3")) Then

                        'Complete path including drive and filename of file to be read
                        mp3file = List1.Items(x) & "\" & mp3file

                        pathname = ""

                        mp3.ReadFile(mp3file)

                        Try
                            If mp3.HasID3Tag Then
                                artistname = mp3.ID3Tags.Artist
                            End If
                        Catch ex As Exception

                            ' A read error is shown and then treated like a missing artist, so the
                            ' folder still gets flagged.
                            artistname = ""
                            MsgBox(ex.Message)
                        End Try
                        ' A single untagged file is enough to flag the whole folder.
                        If artistname = "" And Not nofirstartist Then
                            notags = True
                        End If
                    End If
                Next
            End If

            If Not firstsubfolder Then
                ' albumname holds the full folder path, and that full path is what gets listed.
                albumname = mp3folder
                position = InStrRev(albumname, "\")
                currentalbum = Strings.Right(albumname, Len(albumname) - position)
                mp3path = Strings.Left(albumname, position)
            End If
            'Mark folder as containing MP3s w/o tags
            If notags = True Then
                folders.Items.Add(albumname)
                folders.Refresh()
                nofirstartist = True
            End If
        Next x

        busybox.Close()
        Me.Focus()
        Me.Cursor = Cursors.Default

      
        MessageBox.Show(Me, "All albums processed.", "Done")
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' FileMode.Create overwrites any earlier list at this fixed path.
        Dim fs As New System.IO.FileStream("C:\checked albums.txt", System.IO.FileMode.Create)
        Dim sw As New System.IO.StreamWriter(fs)
        Dim sFolder As String
        Dim item1

        Me.Cursor = Cursors.WaitCursor
        sw.WriteLine("")
        sw.WriteLine(Label2.Text)
        sw.WriteLine("")

        For Each item1 In folders.Items
            sFolder = item1.ToString()
            sw.WriteLine(sFolder)
        Next

        sw.Close()
        fs.Close()
        Me.Cursor = Cursors.Default
        MsgBox("The list with checked albums from the selected directory is" & vbNewLine & _
               "saved as C:\checked albums.txt.", MsgBoxStyle.OKOnly, "Album list saved")
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim sFolder As String
        Dim item As Object


        Me.Cursor = Cursors.WaitCursor
        For Each item In folders.Items
            sFolder = item.ToString()
            Try
                ' Because children come before parents, renaming a parent happens only after its
                ' children, so their stored paths are still valid. A failed rename is reported and
                ' the loop continues.
                Rename(sFolder, sFolder & " =NO TAGS=")
            Catch ex As Exception
                MsgBox(ex.Message & vbNewLine & "Folder: " & sFolder)
            End Try

        Next
        Me.Cursor = Cursors.Default
        ' This message is shown even when some renames failed above.
        MsgBox("All folders are marked as =NO TAGS=")
        Me.Close()
    End Sub
End Class
