' When the form loads, it lists every folder below the folder chosen in bitratewriter and reads
' the bitrate of each MP3, WMA and Ogg file in each of them. For each folder it builds a proposed
' name: old labels matching bitratewriter.detectformat are stripped, and a new label from
' writeformat is appended. Folders holding FLAC, APE, MPC, WMA or Ogg files get a fixed marker on
' the full path instead. The folder list grows breadth-first in List1, and the folders are then
' processed from last to first, with the per-folder state reset at the top of each pass. Results
' go to the folders list, which Button1 saves to a text file, and hiding the busy box stops the
' scan.
Imports System.IO
Imports Microsoft.VisualBasic.Compatibility

Public Class checkbitrates


    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ANSI Win32 call that writes the short form of LongName into the caller's ShortName buffer
    ''' and returns the number of characters written, or 0 on failure.
    ''' </summary>
    Private Declare Ansi Function GetShortPathName Lib "kernel32" Alias "GetShortPathNameA" (ByVal LongName As String, ByVal ShortName As String, ByVal bufsize As Integer) As Long

    ''' <summary>
    ''' Returns the short 8.3 form of a path, so ogginfo gets a path without spaces, or the path
    ''' itself when it has none.
    ''' </summary>
    Public Function ShortFileName(ByVal LongFileName As String) As String
        '-retourneert de korte naam van een bestand
        Dim shortName As String
        ' Maak buffer
        shortName = Space(256)

        ' Krijg de korte bestandsnaam
        Dim length As Long = GetShortPathName(LongFileName, shortName, Len(shortName))
        ' A zero length, for example for a path that does not exist, falls back to the original
        ' path, so the caller always gets a usable string.
        Return If(length > 0, Strings.Left(shortName, length), LongFileName)

    End Function

    ''' <summary>
    ''' The whole scan runs inside the Load event. Me.Show puts the form on screen first, and the
    ''' Application.DoEvents calls in the loops keep the form and the busy box repainting.
    ''' </summary>
    Private Sub checkbitrates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '-vult de listbox met ALLE folders van de geselecteerde hoofdfolder
        Me.Show()
        Cursor = Cursors.WaitCursor
        Dim ismpc As Boolean
        Dim vbr, iswma, isflac, isape As Boolean
        Dim lowestb, bitrate, CurFolder, detectpattern As String
        Dim highestb As String
        Dim writetext As String
        Dim newfile, cf As String
        Dim albumname As String
        Dim source1 As String
        Dim i, a, detectloop, abitrate, abitrate2, totalhits, averagebitrate, slashpos, folderindex As Integer
        Dim skip, ogg As Boolean
        Dim busy As New busybox
        busy.Owner = Me
        busy.Show()
        busy.ProgressBar1.Value = 0
        busy.Text = "Collecting all folders..."


        List1.Items.Clear()
        List2.Items.Clear()

        Dim bitratewr As New bitratewriter
        Dim rootfolder As Object
        ' selectedfolder is read through the bitratewriter type, while the bitratewr instance is
        ' used only for bitrate_is_vbr.
        rootfolder = bitratewriter.selectedfolder
        Me.Dir1.Path = rootfolder
        Me.Label2.Text = "All albums in folder " & rootfolder
        Me.Refresh()
        Dir1.Refresh()
        Me.File1.Path = Me.Dir1.Path
        File1.Refresh()
        Dim iab As Integer
        For iab = 0 To File1.Items.Count - 1
            ' A separator is added only when the path lacks one, so a drive root such as C:\ does
            ' not get a double backslash.
            If Strings.Right(Dir1.Path, 1) <> "\" Then
                List2.Items.Add(Dir1.Path & "\" & File1.Items(iab))
            Else
                List2.Items.Add(Dir1.Path & File1.Items(iab))
            End If
        Next
        For iab = 0 To Dir1.DirListCount - 1
            List1.Items.Add(Dir1.DirList(iab))
        Next iab
        ' After the For loop iab equals Dir1.DirListCount, so this block runs only when the root
        ' has at least one subfolder.
        If iab <> 0 Then
            folderindex = 0
            Do
                Application.DoEvents()
                ' Each listed folder is opened and its subfolders are appended. The loop test
                ' re-reads Items.Count, so appended folders are visited too, and the walk ends
                ' when a pass adds nothing. For example, root subfolders A and B, with A holding
                ' A1, give List1 = A, B, A1.
                Dir1.Path = VB6.GetItemString(List1, folderindex)
                For iab = 0 To Dir1.DirListCount - 1
                    List1.Items.Add(Dir1.DirList(iab))
                Next iab
                folderindex = folderindex + 1
                busy.Text = "Adding album " & folderindex
                busy.ProgressBar1.Update()
                busy.Refresh()
            Loop While folderindex < List1.Items.Count
        End If
        Dim stopprocessing, skipfolder As Boolean
        stopprocessing = False
        Dim audiofile As New ShazamMP3.cMP3File
        busy.ProgressBar1.Maximum = List1.Items.Count
        busy.ProgressBar1.Value = 0
        ' Walking backwards handles the most recently added, deepest folders first.
        For i = List1.Items.Count - 1 To 0 Step -1
            ' Hiding or closing the busy box is the only way to abort, and the flag picks the
            ' closing message.
            If busy.Visible = False Then stopprocessing = True : Exit For

            Application.DoEvents()
            busy.ProgressBar1.Increment(1)
            busy.Text = "Processing folder " & List1.Items.Count - i & " of " & List1.Items.Count
            lowestb = ""
            highestb = ""
            skipfolder = False
            vbr = False
            albumname = ""
            isflac = False
            isape = False
            ismpc = False
            iswma = False
            ogg = False
            CurFolder = List1.Items(i)
            busy.Currentfoldername.Text = CurFolder
            busy.Refresh()
            Try
                ' Any exception from here to the Catch stops the scan of this folder's remaining
                ' files. Values gathered before the failure are kept and used below.
                Me.File1.Path = CurFolder '-voor elke folder in de hoofdfolder

                newfile = ""
                totalhits = 0
                iab = 0

                If File1.Items.Count > 0 Then

                    For a = 0 To File1.Items.Count - 1 '-loopt de bestanden in de folder na

                        cf = File1.Items(a)
                        ' InStr gives the match position, and any nonzero position counts as True.
                        ' The extension may appear anywhere in the lower-cased name.
                        If InStr(LCase(cf), ".mp3") Then
                            ' From here cf holds the full path, so the later extension tests on cf
                            ' see the folder path as well.
                            cf = List1.Items(i) & "\" & cf '--zo niet doet hij het niet
                            newfile = newfile & cf
                            bitrate = ""
                            Try
                                audiofile.ReadFile(cf)
                                bitrate = audiofile.MPEGHeader.Bitrate
                            Catch ex As Exception
                                ' A failed read stores -1, so the >= 0 test below leaves the file
                                ' out of every total.
                                bitrate = -1
                            End Try
                            If bitrate >= 0 Then

                                ' Any MP3 whose header says VBR makes the folder VBR.
                                If audiofile.MPEGHeader.VBR Then vbr = True

                                If bitratewr.bitrate_is_vbr(bitrate) Then vbr = True

                                newfile = newfile & " - " & bitrate & vbCrLf

                                ' bitrate is a String, so it is converted to a number for the sum
                                ' and for bitrate_is_vbr.
                                totalhits = totalhits + bitrate
                                iab = iab + 1


                                ' Val compares the lowest and highest bitrates as numbers because both
                                ' are strings.
                                If lowestb = "" Then
                                    lowestb = bitrate
                                End If
                                If highestb = "" Then
                                    highestb = bitrate
                                End If

                                If Val(lowestb) > Val(bitrate) Then
                                    lowestb = bitrate
                                End If
                                If Val(highestb) < Val(bitrate) Then
                                    highestb = bitrate
                                End If
                                ' When either extreme is a VBR value, lowestb takes the highest
                                ' bitrate so the single-label branch below is used.
                                If bitratewr.bitrate_is_vbr(Val(lowestb)) Then
                                    vbr = True
                                    lowestb = highestb
                                End If
                                If bitratewr.bitrate_is_vbr(Val(highestb)) Then
                                    vbr = True
                                    lowestb = highestb
                                End If
                            End If
                        End If

                        'analyseer hier ook alleen de wma's
                        If InStr(LCase(cf), ".wma") Then

                            iswma = True
                            cf = List1.Items(i) & "\" & cf
                            bitrate = ""
                            bitrate = GetWMAFileProperties(cf).Bitrate

                            ' The raw value is turned into kilobits with rounding: 128000 gives
                            ' 127.5, and CInt rounds half to even, so the result is 128.
                            bitrate = CInt((bitrate - 500) / 1000)

                            ' A computed 161, for example from a raw 161100, is reported as 160.
                            If bitrate = 161 Then bitrate = 160

                            totalhits = totalhits + bitrate
                            iab = iab + 1


                            If bitratewr.bitrate_is_vbr(bitrate) Then vbr = True
                            If lowestb = "" Then
                                lowestb = bitrate
                            End If
                            If highestb = "" Then
                                highestb = bitrate
                            End If

                            If Val(lowestb) > Val(bitrate) Then
                                lowestb = bitrate
                            End If
                            If Val(highestb) < Val(bitrate) Then
                                highestb = bitrate
                            End If
                        End If

                        If InStr(LCase(cf), ".ogg") Then

                            ogg = True
                            cf = List1.Items(i) & "\" & cf
                            bitrate = ""
                            ' ogginfo.exe is started by name with the short path, so its output
                            ' can be searched for the word bitrate.
                            bitrate = GetProcessText("ogginfo.exe", ShortFileName(cf), "")
                            ' InStr is 1-based and Substring is 0-based, so the start index lies
                            ' one character past the end of the first "bitrate". Seven characters
                            ' from there are converted by CInt, and a conversion failure ends this
                            ' folder through the outer Catch.
                            bitrate = CInt(bitrate.Substring(InStr(bitrate, "bitrate") + 7, 7))
                            If bitratewr.bitrate_is_vbr(bitrate) Then vbr = True
                            totalhits = totalhits + bitrate
                            iab = iab + 1


                            If lowestb = "" Then
                                lowestb = bitrate
                            End If
                            If highestb = "" Then
                                highestb = bitrate
                            End If

                            If Val(lowestb) > Val(bitrate) Then
                                lowestb = bitrate
                            End If
                            If Val(highestb) < Val(bitrate) Then
                                highestb = bitrate
                            End If


                        End If

                        ' Any file name of the folder sets these markers, and the test is case
                        ' sensitive.
                        If InStr(cf, ".flac") Then isflac = True
                        If InStr(cf, ".ape") Then isape = True
                        If InStr(cf, ".mpc") Then ismpc = True
                    Next a
                End If
            Catch ex2 As Exception
            End Try

            ' A folder with no measured MP3, WMA or Ogg file gets no bitrate label. It is listed
            ' only if one of the markers below applies.
            If lowestb = "" And highestb = "" Then
                skipfolder = True
            End If
            If skipfolder = False Then 'verwerk alleen de folders met resultaat

                ' The last backslash splits the path. "D:\Music\Artist\Album" gives slashpos 16,
                ' albumname "Album" and source1 "D:\Music\Artist\".
                slashpos = InStrRev(CurFolder, "\", -1, CompareMethod.Binary)

                albumname = Strings.Right(CurFolder, Len(CurFolder) - slashpos)

                source1 = Strings.Left(CurFolder, slashpos)
                skip = False
                If skip = False Then

                    busy.Refresh()

                    For detectloop = 1 To bitratewriter.nrofdetectformats

                        ' Existing VBR labels are stripped only when the name already contains vbr
                        ' or VBR, trying every value from 420 down to 0.
                        If InStr(albumname, "vbr") > 0 Or InStr(albumname, "VBR") > 0 Then
                            For abitrate = 420 To 0 Step -1
                                ' Str puts a leading space before positive numbers, and Trim
                                ' removes it before the value goes into the pattern.
                                detectpattern = Replace(bitratewriter.detectformat(detectloop), "bitrate", Trim(Str(abitrate)))
                                If InStr(albumname, detectpattern) > 0 Then
                                    albumname = Replace(albumname, detectpattern, "")
                                End If

                            Next
                        End If

                    Next
                    ' Every ordered pair of known bitrates is tried in each detect format, so
                    ' range labels such as a low/high pair are removed whichever values they
                    ' carry. This costs nrofbitrates squared times nrofdetectformats checks per
                    ' folder.
                    For abitrate = 1 To bitratewriter.nrofbitrates
                        For abitrate2 = 1 To bitratewriter.nrofbitrates
                            For detectloop = 1 To bitratewriter.nrofdetectformats

                                detectpattern = Replace(bitratewriter.detectformat(detectloop), "lowbitrate", bitratewriter.bitrates(abitrate))
                                detectpattern = Replace(detectpattern, "highbitrate", bitratewriter.bitrates(abitrate2))
                                If InStr(albumname, detectpattern) > 0 Then
                                    albumname = Replace(albumname, detectpattern, "")
                                End If

                            Next
                        Next

                    Next

                    ' Single-value labels built from the known bitrate list are removed in the
                    ' same way.
                    For abitrate = 1 To bitratewriter.nrofbitrates
                        For detectloop = 1 To bitratewriter.nrofdetectformats
                            detectpattern = Replace(bitratewriter.detectformat(detectloop), "bitrate", bitratewriter.bitrates(abitrate))
                            If InStr(albumname, detectpattern) > 0 Then
                                albumname = Replace(albumname, detectpattern, "")
                            End If

                        Next
                    Next

                    ' iab is at least 1 here because lowestb is set only after a bitrate is
                    ' counted.
                    ' For example, 128 and 193 average 160.5, which is stored as 160.
                    averagebitrate = totalhits / iab
                    'schrijf nu hier al het juiste formaat

                    If lowestb = highestb Or vbr = True Then
                        If vbr Then
                            writetext = Replace(bitratewriter.writeformat(2), "bitrate", averagebitrate)
                            albumname = Trim(albumname) & writetext
                        Else
                            writetext = Replace(bitratewriter.writeformat(1), "bitrate", lowestb)
                            albumname = Trim(albumname) & writetext
                        End If
                    Else
                        writetext = Replace(bitratewriter.writeformat(3), "lowbitrate", lowestb)
                        writetext = Replace(writetext, "highbitrate", highestb)
                        albumname = Trim(albumname) & writetext
                    End If

                End If

            End If
            ' Each marker line replaces albumname with the full folder path, which is then listed
            ' as it is. The Replace removes an existing marker so it is not doubled. Later lines
            ' win, so WMA and Ogg labels override lossless markers.
            If isflac Or isape Or ismpc Or iswma Or ogg Then source1 = ""
            ' CurFolder is the full path, so a marker line discards any bitrate label built above
            ' for this folder.
            If isflac = True Then albumname = Replace(CurFolder, " [FLAC]", "") & " [FLAC]"
            If isape = True Then albumname = Replace(CurFolder, " [APE]", "") & " [APE]"
            If ismpc = True Then albumname = Replace(CurFolder, " [MPC]", "") & " [MPC]"

            If iswma = True Then
                If vbr Then
                    ' The VBR form uses the folder average computed in this pass, and the constant
                    ' form uses lowestb.
                    albumname = Replace(CurFolder, " [wma " & averagebitrate & "k VBR]", "") & " [wma " & averagebitrate & "k VBR]"
                Else
                    albumname = Replace(CurFolder, " [wma " & lowestb & "k]", "") & " [wma " & lowestb & "k]"
                End If
            End If
            If ogg Then
                If vbr Then
                    albumname = Replace(CurFolder, " [ogg " & averagebitrate & "k VBR]", "") & " [ogg " & averagebitrate & "k VBR]"
                Else
                    albumname = Replace(CurFolder, " [ogg " & lowestb & "k]", "") & " [ogg " & lowestb & "k]"
                End If
            End If


            If albumname <> "" Then
                ' The root and its backslash are cut from source1, leaving a path relative to the
                ' root. TrimEnd makes this work whether or not the root ends in a backslash, so
                ' root "D:\Music" and source1 "D:\Music\Artist\" list "Artist\Album". An empty
                ' albumname, meaning a skipped folder with no marker, lists nothing.
                folders.Items.Add(Replace(source1, rootfolder.TrimEnd("\"c) + "\", "") + albumname)
                folders.Refresh()
            End If
        Next i
        ' The busy box is closed on both paths, and the message tells a finished run from an
        ' aborted one.
        busy.Close()
        Me.Focus()

        Me.Cursor = Cursors.Default
        If stopprocessing = False Then
            MessageBox.Show(Me, "All albums processed.", "Done") ' Shows Messagebox
        Else
            MessageBox.Show(Me, "Processing aborted.", "Done") ' Shows Messagebox
        End If

    End Sub
 
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Closing this form discards the list, so Button1 must be used first to keep it.
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim written As Object
        Dim s As String
        ' FileMode.Create replaces any earlier file of the same name.
        Dim file As New FileStream("C:\checked albums.txt", FileMode.Create)
        Dim sw As New StreamWriter(file)
        
        Cursor = Cursors.WaitCursor

        sw.WriteLine("")
        ' The header repeats the root folder line shown on the form, between blank lines, before
        ' one line per listed folder.
        sw.WriteLine(Label2.Text)
        sw.WriteLine("")

        For Each written In folders.Items
            s = written.ToString
            sw.WriteLine(s)
        Next 

        ' Closing the writer flushes the buffered text before the stream is closed.
        sw.Close()
        file.Close()
        Cursor = Cursors.Default
        MsgBox("The list with checked albums from the selected directory is" & vbCrLf & _
 "saved as C:\checked albums.txt.", _
           MsgBoxStyle.OkOnly, "Album list saved")

    End Sub
    ''' <summary>
    ''' The WMA branch of the load scan reads only the Bitrate of the returned WMAFileInfo.
    ''' </summary>
    Private Function GetWMAFileProperties(ByVal fileName As String) As WMAFileInfo
        ' Get the bitrate of the WMA file
        Return WMFSDKCalls.GetAttributes(fileName)

    End Function
    ' Funktion zum Abrufen des Textes
    Public Shared Function GetProcessText(ByVal process As String, ByVal param As String, ByVal workingDir As String) As String
        ' Neues Process-Objekt erstellen
        Dim p As New System.Diagnostics.Process()

        ' Ausführbare Datei angeben
        p.StartInfo.FileName = process

        ' Arbeitsverzeichnis angeben, wenn gesetzt
        If workingDir <> "" Then
            ' An empty workingDir leaves the process start directory at its default.
            p.StartInfo.WorkingDirectory = workingDir
        End If

        ' Prozess ausführen und Ausgabe umleiten
        p.StartInfo.Arguments = param
        ' UseShellExecute must be False for standard output to be redirected, and CreateNoWindow
        ' keeps a console from showing for each file.
        p.StartInfo.UseShellExecute = False
        p.StartInfo.RedirectStandardOutput = True
        p.StartInfo.CreateNoWindow = True
        ' Output is read to the end before WaitForExit. Waiting first could stall if the child
        ' fills the pipe while nothing reads it.
        p.Start()

        ' Ausgabe abrufen
        Dim Output As String = p.StandardOutput.ReadToEnd()

        ' Prozess abwarten bis beendet
        p.WaitForExit()
        ' Dispose releases the process handle. The text is already held in Output, so it can still
        ' be returned.
        p.Dispose()
        Return Output

    End Function

 End Class
