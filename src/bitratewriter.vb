' Renames album folders beneath a chosen start folder so that their names carry the bitrate of the
' audio files inside, or have such tags removed. At load, the form checks a registry-held
' registration, enables the renaming menu items only when that check passes, and reads formats.ini
' into shared arrays of write formats, detect formats and standard bitrates. Each rename routine
' first collects every folder under the start folder breadth-first into List1. It then walks that
' list from the end, strips any existing tag found by the detect formats, and appends a new tag
' built from a write format. MP3 bitrates come from an MP3 reader object, WMA bitrates from a WMA
' attribute call, and Ogg bitrates from the text printed by ogginfo.exe. Folders that fail are
' collected and written to c:\Errorlist.txt at the end.
Option Strict Off
Option Explicit On
Imports ShazamMP3
Imports Microsoft.Win32.Registry
Imports Microsoft.Win32.RegistryKey
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
''' <summary>
''' Main form. The rename routines share the List1, List2, Dir1, Dir2 and File1 controls as scratch
''' storage, so only one routine can use them at a time.
''' </summary>
Public Class bitratewriter
    ''' <summary>
    ''' Write formats from formats.ini, filled by read_ini from index 1 (index 0 stays unused).
    ''' Entry 1 is used for a constant bitrate, entry 2 for VBR with an average, and entry 3 for a
    ''' low-high range. The placeholders "bitrate", "lowbitrate" and "highbitrate" are replaced by
    ''' numbers.
    ''' </summary>
    Public Shared writeformat() As String
    ''' <summary>
    ''' Patterns of existing tags, filled from index 1. The rename routines substitute each
    ''' candidate bitrate into these patterns and remove every match from a folder name.
    ''' </summary>
    Public Shared detectformat() As String
    ''' <summary>
    ''' Standard bitrates as text, filled from index 1. A file whose bitrate is not in this list is
    ''' treated as VBR by bitrate_is_vbr.
    ''' </summary>
    Public Shared bitrates() As String
    ''' <summary>
    ''' Number of real entries in writeformat. The closing-tag slot after the last entry is cleared
    ''' and is not counted.
    ''' </summary>
    Public Shared nrofwriteformats As Integer
    Public Shared nrofdetectformats As Integer
    Public Shared nrofbitrates As Integer
    ''' <summary>
    ''' Set to Dir2.Path just before the check dialogs are constructed, so that it holds the current
    ''' folder while they are shown.
    ''' </summary>
    Public Shared selectedfolder As String
    ''' <summary>
    ''' Set by check_registration. Read by enable_menu and by the start-up warning in the Load
    ''' handler.
    ''' </summary>
    Public Shared isregistered As Boolean
    ''' <summary>
    ''' Name read from the registry. It is shown in the title bar when the key matches.
    ''' </summary>
    Public Shared regname As String

    ''' <summary>
    ''' Win32 call that writes the short (8.3) form of a path into a caller-supplied buffer and
    ''' returns the length of that form, or 0 on failure.
    ''' </summary>
    Private Declare Function GetShortPathName Lib "kernel32" _
  Alias "GetShortPathNameA" (ByVal LongName As String, _
  ByVal ShortName As String, ByVal bufsize As Integer) As Long


    ''' <summary>
    ''' Keeps the default-instance field in step with construction. An instance becomes the default
    ''' when DefInstance is creating it, or when it is the first instance of the start-up form.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' A default instance that already exists is never replaced here. Only the DefInstance
        ' setter can replace it.
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                ' Any exception from the entry-point lookup is swallowed, so the form is still
                ' built but is not made the default.
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Returns the short form of a path, or the path unchanged when Windows gives no short form. It
    ''' is used for ogginfo.exe arguments: Arguments is passed unquoted, and a path with spaces
    ''' would otherwise be split into several arguments.
    ''' </summary>
    Public Function ShortFileName(ByVal LongFileName As String) As String

        ' A 256-character buffer of spaces receives the short name. Only the first i characters
        ' are kept.
        Dim s As String = Space$(256)
        Dim i As Long = GetShortPathName(LongFileName, s, Len(s))

        ' i is the length of the short name, or 0 when there is none.
        ShortFileName = If(i > 0, Microsoft.VisualBasic.Left(s, i), LongFileName)

    End Function

    ''' <summary>
    ''' The order of calls matters. enable_menu reads the isregistered value that check_registration
    ''' has just set, and read_ini must fill the format arrays before any rename menu item can run.
    ''' </summary>
    Private Sub bitratewriter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim warning As String

        ' Also appends either the registered name or "UNREGISTERED" to the window title.
        check_registration()
        enable_menu()
        read_ini()
        Application.DoEvents()

        ' Unregistered users see this notice at each start. The renaming items stay disabled,
        ' while the album list and the check dialogs remain available.
        If isregistered = False Then
            warning = warning & _
            "You are using a unregistered version of this program." & Chr(13) & Chr(10)
            warning = warning & "The renaming of album/folder names is disabeled." & Chr(13) & Chr(10)
            warning = warning & "Other functionalities are fully functional." & Chr(13) & Chr(10) & Chr(13) & Chr(10)

            warning = warning & "Please register your copy on www.renrinix.com" & Chr(13) & Chr(10) & Chr(13) & Chr(10)

            warning = warning & "By clicking OK you agree with the " & Chr(13) & Chr(10)
            warning = warning & "End User Licence Agreement, provided as EULA.DOC" & Chr(13) & Chr(10)
            warning = warning & "in the program folder."


            MessageBox.Show(warning, "Registration")
        End If

    End Sub
    ''' <summary>
    ''' Builds an expected key from the character codes of the name and returns True only if the
    ''' given key equals it exactly. The comparison is case-sensitive, and the hex parts are
    ''' upper-case.
    ''' </summary>
    Function key_ok(ByVal lregname As String, ByVal lregkey As String) As Boolean
        Dim buffer As String
        Dim pwok As Boolean
        Dim nofletters As Integer
        Dim fullcode, part1, part2, part3, part4, firstcode, lastcode, lefthalfcode, righthalfcode As Object
        Dim x2100, x2200, x2300, x2400 As Object
        x2100 = 100
        x2200 = 200
        x2300 = 300
        x2400 = 400

        pwok = False
        Try


            ' Asc reads only the first character of its argument. Strings that begin at the start
            ' of the name therefore give the code of the first character.
            nofletters = Len(lregname)
            firstcode = Asc(Microsoft.VisualBasic.Left(lregname, 1))
            lastcode = Asc(Microsoft.VisualBasic.Right(lregname, 1))
            ' nofletters / 2 is a Double that Left rounds to an Integer. For a one-letter name,
            ' 0.5 rounds to 0, Left returns an empty string, Asc raises an error, and the Catch
            ' block sets the error marker, so one-letter names never validate.
            lefthalfcode = Asc(Microsoft.VisualBasic.Left(lregname, nofletters / 2))
            righthalfcode = Asc(Microsoft.VisualBasic.Right(lregname, nofletters / 2))

            fullcode = Asc(Microsoft.VisualBasic.Right(lregname, nofletters))

            ' Each part is five hex digits taken from one end of Hex of a mixed product. The four
            ' parts are joined with dashes to give the expected key.
            part1 = Microsoft.VisualBasic.Right(Hex((firstcode * lastcode + (lefthalfcode + righthalfcode) - fullcode * x2100 * 100)), 5)
            part2 = Microsoft.VisualBasic.Left(Hex((lastcode * righthalfcode + (firstcode + lastcode) - fullcode * x2200 * 100)), 5)
            part3 = Microsoft.VisualBasic.Right(Hex((firstcode * lefthalfcode + (lastcode + righthalfcode) - fullcode * x2300 * 100)), 5)
            part4 = Microsoft.VisualBasic.Left(Hex((lastcode * righthalfcode + (lefthalfcode + firstcode) - fullcode * x2400 * 100)), 5)

            buffer = part1 + "-" + part2 + "-" + part3 + "-" + part4
        Catch
            ' Any failure, such as an empty or missing name, leaves a marker in buffer instead of
            ' a computed key.
            buffer = "XXXXX ERROR XXXXX"
            pwok = False
        End Try


        ' An empty key is swapped for a marker string before the comparison.
        If lregkey = "" Then
            lregkey = "*EMPTY*"
        End If

        If lregkey = buffer Then
            pwok = True
        Else
            pwok = False
        End If

        key_ok = pwok

    End Function

    ''' <summary>
    ''' Reads regkey and regname from HKEY_LOCAL_MACHINE\Software\AlbumBitrateChecker, read-only,
    ''' then sets isregistered and the window title.
    ''' </summary>
    Private Sub check_registration()
        Dim regkey As String
        Dim s As Object

        Try
            Dim CurrentKey, NewKey As Microsoft.Win32.RegistryKey
            CurrentKey = Microsoft.Win32.Registry.LocalMachine
            ' When the subkey does not exist, OpenSubKey returns Nothing and the next call throws.
            ' The empty Catch then leaves regkey and regname unset, so key_ok fails.
            NewKey = CurrentKey.OpenSubKey("Software\AlbumBitrateChecker", False)

            s = NewKey.GetValue("regkey")
            regkey = s

            s = NewKey.GetValue("regname")
            regname = s

            NewKey.Close()
        Catch
        End Try

        ' Reset before the check, so a failed check always ends with False.
        isregistered = False

        If key_ok(regname, regkey) Then
            isregistered = True
            Me.Text = Me.Text & " - " & regname
        Else
            isregistered = False
            Me.Text = Me.Text & " - " & "UNREGISTERED"

        End If


    End Sub

    ''' <summary>
    ''' Only ever turns items on: the write-all, write-new and remove-all items run write_bitrates,
    ''' update_bitrates and remove_bitrates. Nothing here disables them.
    ''' </summary>
    Private Sub enable_menu()


        If isregistered Then
            MenuItem11.Enabled = True
            MenuItem7.Enabled = True
            MenuItem10.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Tags every folder below the selected folder with the bitrate of its audio files. Existing
    ''' tags are stripped first, whether or not the folder had one. MP3 folders get a tag built from
    ''' the write formats. WMA and Ogg folders get fixed "[wma …k]" or "[ogg …k]" tags. FLAC, APE
    ''' and MPC folders get a bare format tag.
    ''' </summary>
    Private Sub write_bitrates()
        Dim i, j, k As Integer
        Dim output As Object
        Dim CurFolder As String
        Dim DelimiterPos As Integer
        Dim bitrate As String
        Dim ft As String
        Dim isvbr As Boolean
        Dim p As Integer
        Dim hitsnumber As Integer
        Dim totalhits As Integer
        Dim lowestb, highestb As String
        Dim vbrtext As String
        Dim outputstring As Object
        Dim formatstring As String
        Dim isape As Boolean
        Dim AvBitrate As Integer
        Dim iswma As Boolean
        Dim isflac As Boolean
        Dim ismpc As Boolean
        Dim nobitrate As Boolean
        Dim skip As Boolean
        Dim ogg As Boolean
        Dim message As String
        Dim audiofile As ShazamMP3.cMP3File


        Me.Cursor = Cursors.WaitCursor

        ' A busy window with progress bar. If the user closes it, the folder loop below sees
        ' Visible = False and stops.
        Dim fb As New busybox
        fb.Owner = Me
        fb.Show()
        fb.ProgressBar1.Value = 0

        fb.Text = "Collecting all albums..."
        List1.Items.Clear()
        List2.Items.Clear()
        ' Dir1 is the working directory control. Dir2 holds the folder the user picked and is only
        ' read here.
        Dir1.Path = Dir2.Path
        Dir1.Refresh()
        File1.Path = Dir1.Path
        File1.Refresh()

        'zoek naar folders

        For i = 0 To File1.Items.Count - 1
            ' Collects full paths of the files directly in the start folder into List2. A root
            ' path such as "C:\" already ends in a backslash, so no second one is added.
            If Microsoft.VisualBasic.Right(Dir1.Path, 1) <> "\" Then
                List2.Items.Add(Dir1.Path & "\" & File1.Items(i))
            Else
                List2.Items.Add(Dir1.Path & File1.Items(i))
            End If
        Next

        ' Seeds List1 with the start folder's direct subfolders.
        For i = 0 To Dir1.DirListCount - 1
            List1.Items.Add(Dir1.DirList(i))
        Next

        ' After the For loop, i equals DirListCount, so i = 0 means there are no subfolders and
        ' nothing more needs collecting.
        If i = 0 Then

        Else

            j = 0

            ' Breadth-first walk: List1 grows while j runs over it, and each visited folder
            ' appends its own subfolders. The loop ends when j catches up with the end of the
            ' list. The list therefore runs from shallow to deep folders.
            Do

                Application.DoEvents()

                Dir1.Path = VB6.GetItemString(List1, j)

                For i = 0 To Dir1.DirListCount - 1
                    List1.Items.Add(Dir1.DirList(i))
                Next

                j = j + 1
                fb.Text = "Adding album " & j
                fb.Update()
            Loop Until j >= List1.Items.Count

        End If

        Dim aborted As Boolean
        Dim filetextinfo As String


        aborted = False

        ' Header of the error report. Paths of failed folders are appended below it, one per line.
        filetextinfo = filetextinfo & "The folowing folders could not be renamed." & Chr(13) & Chr(10)
        filetextinfo = filetextinfo & "Possible reasons:" & Chr(13) & Chr(10)
        filetextinfo = filetextinfo & "  - Folder was in use" & Chr(13) & Chr(10)
        filetextinfo = filetextinfo & "  - Folder with the same name already exists" & Chr(13) & Chr(10)
        filetextinfo = filetextinfo & "  - Folder name or total path exceeded maximum length" & Chr(13) & Chr(10)
        filetextinfo = filetextinfo & Chr(13) & Chr(10)
        Dim errorslog As Boolean

        ' One reader object is reused for every MP3 file.
        audiofile = New ShazamMP3.cMP3FileClass
        fb.ProgressBar1.Maximum = List1.Items.Count
        fb.ProgressBar1.Value = 0


        ' Walks the list from its end, so deeper folders are renamed before their parents.
        ' Renaming a parent first would change the stored paths of its children and make their
        ' later renames fail.
        For i = List1.Items.Count - 1 To 0 Step -1

            Application.DoEvents()

            ' Closing the busy window is the only way to abort. Folders already renamed stay
            ' renamed.
            If fb.Visible = False Then
                aborted = True
                Exit For
            End If

            fb.ProgressBar1.Increment(1)

            ' With 10 albums, i = 9 gives "1 of 10" and i = 0 gives "10 of 10".
            fb.Text = "Processing album " & List1.Items.Count - i & " of " & List1.Items.Count

            ' Per-folder statistics are reset here. lowestb and highestb hold text, and the empty
            ' string means that no file has been counted yet.
            lowestb = ""
            highestb = ""

            totalhits = 0
            hitsnumber = 0

            nobitrate = False

            isvbr = False

            isflac = False

            isape = False

            ismpc = False

            iswma = False

            ogg = False

            CurFolder = List1.Items.Item(i)


            fb.Currentfoldername.Text = CurFolder

            fb.Update()

            ' Any exception inside this block ends the scan of the current folder, which is then
            ' listed as an error and left as it is.
            Try

                ' Setting the path makes File1 list the files of the current folder. An unreadable
                ' folder throws and is logged by the Catch below.
                File1.Path = CurFolder
                If File1.Items.Count > 0 Then

                    For p = 0 To File1.Items.Count - 1

                        ' The extension tests lower-case the name, so ".MP3" matches too. The name
                        ' itself keeps its case for the full path.
                        ft = File1.Items(p)

                        If InStr(LCase(ft), ".mp3") Then

                            ' From here on ft is the full path. The later extension tests in this
                            ' iteration check that full path.
                            ft = List1.Items.Item(i) & "\" & ft

                            bitrate = ""

                            Try
                                audiofile.ReadFile(ft)
                                bitrate = audiofile.MPEGHeader.Bitrate
                            Catch ex As Exception
                                ' A file the reader cannot parse gets -1 and is left out of the
                                ' statistics, but the folder still goes on.
                                bitrate = -1
                            End Try

                            ' bitrate is a String, and with Option Strict Off this comparison is
                            ' numeric.
                            If bitrate >= 0 Then

                                ' A file counts as VBR either when its header flags VBR or when
                                ' its bitrate is not one of the standard bitrates.
                                If audiofile.MPEGHeader.VBR Then isvbr = True


                                If bitrate_is_vbr(bitrate) Then
                                    isvbr = True
                                End If

                                totalhits = totalhits + bitrate
                                hitsnumber = hitsnumber + 1


                                ' The first counted file sets both the low and the high value.
                                ' Later files widen the range through numeric Val comparisons.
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

                                ' When either end of the range is not a standard bitrate, the
                                ' range is collapsed to the high value and the folder is marked
                                ' VBR. The average is written instead of a range.
                                If bitrate_is_vbr(Val(lowestb)) Then
                                    isvbr = True
                                    lowestb = highestb

                                End If


                                If bitrate_is_vbr(Val(highestb)) Then
                                    isvbr = True
                                    lowestb = highestb

                                End If

                            End If

                        End If

                        ' WMA files count toward the same statistics as MP3 files and also mark
                        ' the folder for the fixed "[wma …]" tag.
                        If InStr(LCase(ft), ".wma") Then
                            iswma = True

                            ft = List1.Items.Item(i) & "\" & ft

                            bitrate = ""
                            bitrate = GetWMAFileProperties(ft).Bitrate
                            ' A WMA whose properties cannot be read comes back with bitrate 0.
                            If bitrate = 0 Then Throw New IO.IOException("Cannot read " & ft)


                            ' Converts bits per second to kbps. Subtracting 500 before CInt, which
                            ' rounds halves to even, gives for example (128000 - 500) / 1000 =
                            ' 127.5, which rounds to 128, and 192000 gives 191.5, which rounds to
                            ' 192.
                            bitrate = CStr(CInt((bitrate - 500) / 1000))
                            ' A computed 161 is recorded as 160.
                            If bitrate = 161 Then
                                bitrate = 160
                            End If

                            totalhits = totalhits + bitrate
                            hitsnumber = hitsnumber + 1

                            If bitrate_is_vbr(bitrate) Then
                                isvbr = True
                            End If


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

                        If InStr(LCase(ft), ".ogg") Then
                            ogg = True


                            ft = List1.Items.Item(i) & "\" & ft

                            bitrate = ""

                            Dim sft As String
                            Dim output2 As String
                            ' The short path has no spaces, so it can be passed as ogginfo's
                            ' single, unquoted argument.
                            sft = ShortFileName(ft)

                            output2 = GetProcessText("ogginfo.exe", sft, "")

                            ' InStr gives the 1-based position p of "bitrate", while Substring
                            ' takes a 0-based index. Index p+7 therefore skips the word and the
                            ' one character after it, and seven characters are read and converted
                            ' by CInt. A parse failure throws and the whole folder is logged.
                            bitrate = CInt(output2.Substring(InStr(output2, "bitrate") + 7, 7))

                            totalhits = totalhits + bitrate
                            hitsnumber = hitsnumber + 1

                            If bitrate_is_vbr(bitrate) Then
                                isvbr = True
                            End If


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

                        ' FLAC, APE and MPC files are only flagged, not measured. They contribute
                        ' no bitrate, so a folder holding only these keeps nobitrate = True.
                        If InStr(LCase(ft), ".flac") Then
                            isflac = True
                        End If

                        If InStr(LCase(ft), ".ape") Then
                            isape = True
                        End If

                        If InStr(LCase(ft), ".mpc") Then
                            ismpc = True

                        End If

                    Next

                End If

            Catch ex As Exception
                ' An exception anywhere in the file scan logs the folder and skips straight to the
                ' next one, so the folder is never renamed.
                filetextinfo = filetextinfo & CurFolder & Chr(13) & Chr(10)
                errorslog = True
                Continue For
            End Try

            'if there are no hits, then there are no mp3s 
            If lowestb = "" And highestb = "" Then
                nobitrate = True

            End If


            ' A folder without a single counted bitrate is left untouched by the pattern-based
            ' rename.
            If nobitrate = False Then

                output = CurFolder

                'if there are hits, write the normal bitrate 
                DelimiterPos = InStrRev(CStr(output), "\")
                ' Only the last path segment is cleaned and re-tagged. For "D:\Music\Album",
                ' DelimiterPos is 9 and outputstring becomes "Album".
                outputstring = Microsoft.VisualBasic.Right(output, Len(output) - DelimiterPos)

                skip = False

                If skip = False Then

                    'look for vbrs
                    For p = 1 To nrofdetectformats
                        ' VBR tags carry arbitrary numbers, so they are searched for by trying
                        ' every value from 420 down to 0. Counting downward removes a longer
                        ' number such as 192 before its tail 92 could match and leave a stray "1".
                        ' The scan runs only when the name contains "vbr" or "VBR".
                        If InStr(outputstring, "vbr") > 0 Or InStr(outputstring, "VBR") > 0 Then
                            For j = 420 To 0 Step -1

                                vbrtext = Replace(detectformat(p), "bitrate", Trim(Str(j)))
                                If InStr(outputstring, vbrtext) > 0 Then
                                    outputstring = Replace(outputstring, vbrtext, "")
                                End If
                            Next
                        End If
                    Next

                    'look for bitrate sets
                    For j = 1 To nrofbitrates
                        For k = 1 To nrofbitrates
                            For p = 1 To nrofdetectformats

                                ' Range tags are removed for every ordered pair of standard
                                ' bitrates, before the single-bitrate tags.
                                vbrtext = Replace(detectformat(p), "lowbitrate", bitrates(j))
                                vbrtext = Replace(vbrtext, "highbitrate", bitrates(k))

                                If InStr(outputstring, vbrtext) > 0 Then
                                    outputstring = Replace(outputstring, vbrtext, "")
                                End If
                            Next
                        Next
                    Next

                    'look for bitrates
                    For j = 1 To nrofbitrates
                        For p = 1 To nrofdetectformats

                            ' Single-bitrate tags are removed last, one detect format at a time
                            ' for each standard bitrate.
                            vbrtext = Replace(detectformat(p), "bitrate", bitrates(j))

                            If InStr(outputstring, vbrtext) > 0 Then
                                outputstring = Replace(outputstring, vbrtext, "")
                            End If
                        Next
                    Next

                    'calculate average
                    AvBitrate = totalhits / hitsnumber

                    ' AvBitrate is totalhits / hitsnumber rounded into an Integer. Files of 128,
                    ' 192 and 160 give 480 / 3 = 160. hitsnumber is at least 1 here because a
                    ' value was recorded. A VBR folder uses format 2 with the average, equal ends
                    ' use format 1, and otherwise format 3 shows the range.
                    If lowestb = highestb Or isvbr = True Then
                        If isvbr Then
                            formatstring = Replace(writeformat(2), "bitrate", CStr(AvBitrate))
                            outputstring = Trim(outputstring) & formatstring
                        Else
                            formatstring = Replace(writeformat(1), "bitrate", lowestb)
                            outputstring = Trim(outputstring) & formatstring
                        End If

                    Else

                        formatstring = Replace(writeformat(3), "lowbitrate", lowestb)
                        formatstring = Replace(formatstring, "highbitrate", highestb)

                        outputstring = Trim(outputstring) & formatstring

                    End If
                End If

                ' WMA and Ogg folders skip this rename and get their own tag further down.
                If iswma = False And ogg = False Then
                    Try
                        If highestb <> "" Then
                            ' Puts the parent path back in front of the new last segment, so
                            ' Rename gets a full target path.
                            outputstring = Microsoft.VisualBasic.Left(output, DelimiterPos) + outputstring

                            Rename(output, outputstring)

                        End If
                    Catch xc As Exception
                        ' A failure is logged only when the target name differs from the current
                        ' one.
                        If CurFolder <> outputstring Then
                            filetextinfo = filetextinfo & output & Chr(13) & Chr(10)
                            errorslog = True
                        End If
                    End Try
                End If

            End If

            ' Any existing tag of the same kind is removed before it is appended, so running again
            ' does not double it. When several kinds are present, the last assignment wins: an Ogg
            ' tag overrides WMA, and WMA overrides FLAC, APE and MPC.
            If isflac = True Then outputstring = Replace(CurFolder, " [FLAC]", "") & " [FLAC]"
            If isape = True Then outputstring = Replace(CurFolder, " [APE]", "") & " [APE]"
            If ismpc = True Then outputstring = Replace(CurFolder, " [MPC]", "") & " [MPC]"

            ' The WMA tag uses the average for VBR folders and the lowest bitrate otherwise. It
            ' has a fixed form and ignores the write formats.
            If iswma = True Then
                If isvbr Then
                    outputstring = Replace(CurFolder, " [wma " & AvBitrate & "k VBR]", "") & " [wma " & AvBitrate & "k VBR]"
                Else
                    outputstring = Replace(CurFolder, " [wma " & lowestb & "k]", "") & " [wma " & lowestb & "k]"
                End If

            End If

            If ogg = True Then

                If isvbr Then
                    outputstring = Replace(CurFolder, " [ogg " & AvBitrate & "k VBR]", "") & " [ogg " & AvBitrate & "k VBR]"
                Else
                    outputstring = Replace(CurFolder, " [ogg " & lowestb & "k]", "") & " [ogg " & lowestb & "k]"
                End If
            End If

            ' This second rename starts from CurFolder, the path the folder had before any rename
            ' above.
            If isflac = True Or isape = True Or ismpc = True Or iswma = True Or ogg = True Then
                Try
                    Rename(CurFolder, outputstring)

                Catch exc As Exception
                    filetextinfo = filetextinfo & CurFolder & Chr(13) & Chr(10)
                    errorslog = True

                End Try

            End If


        Next

        Me.Cursor = Cursors.Default
        Dir2.Refresh()

        fb.Close()


        ' The report overwrites c:\Errorlist.txt on each run.
        If errorslog = True Then


            Dim sw As System.IO.StreamWriter

            sw = New System.IO.StreamWriter("c:\Errorlist.txt")
            sw.WriteLine(filetextinfo)
            sw.Close()

            message = "All albums processed, but there where errors." & Chr(13) & Chr(10)
            message = message & "The list with folders that failed is saved in c:\Errorlist.txt"
        Else
            message = message & "All albums processed."
        End If

        ' An aborted run shows only the abort notice, even if errors were logged.
        If aborted = False Then
            MessageBox.Show(Me, message, "Done")
        Else
            MessageBox.Show(Me, "Processing aborted", "Done")
        End If


    End Sub

    ''' <summary>
    ''' Same processing as write_bitrates, but folders whose names already look tagged, according to
    ''' hasbitrate, are left out while the list is collected. The pattern rename also skips FLAC,
    ''' APE and MPC folders.
    ''' </summary>
    Private Sub update_bitrates()


        Dim i, j, k As Integer
        Dim output As Object
        Dim CurFolder As String
        Dim DelimiterPos As Integer
        Dim bitrate As String
        Dim ft As String
        Dim isvbr As Boolean
        Dim p As Integer
        Dim hitsnumber As Integer
        Dim totalhits As Integer
        Dim lowestb, highestb As String
        Dim vbrtext As String
        Dim outputstring As Object
        Dim formatstring As String
        Dim isape As Boolean

        Dim AvBitrate As Integer
        Dim iswma As Boolean
        Dim isflac As Boolean
        Dim ismpc As Boolean
        Dim nobitrate As Boolean
        Dim ogg As Boolean
        Dim message As String

        Dim audiofile As ShazamMP3.cMP3File


        Dim skip, aborted, errorslog As Boolean
        Dim filetextinfo As String


        Me.Cursor = Cursors.WaitCursor

        Dim fb As New busybox
        fb.Owner = Me
        fb.Show()
        fb.ProgressBar1.Value = 0
        fb.Text = "Collecting all albums..."
        List1.Items.Clear()
        List2.Items.Clear()
        Dir1.Path = Dir2.Path
        Dir1.Refresh()
        File1.Path = Dir1.Path
        File1.Refresh()


        'zoek naar folders

        For i = 0 To File1.Items.Count - 1

            If Microsoft.VisualBasic.Right(Dir1.Path, 1) <> "\" Then
                List2.Items.Add(Dir1.Path & "\" & File1.Items(i))
            Else
                List2.Items.Add(Dir1.Path & File1.Items(i))
            End If

        Next

        For i = 0 To Dir1.DirListCount - 1
            List1.Items.Add(Dir1.DirList(i))
        Next


        If i = 0 Then

        Else

            j = 0

            Do

                Dir1.Path = VB6.GetItemString(List1, j)


                Application.DoEvents()

                For i = 0 To Dir1.DirListCount - 1
                    ' Only collected subfolders are filtered, and the start folder's direct
                    ' subfolders are always added. A tagged folder is never put in List1, so its
                    ' own subfolders are never visited either.
                    If hasbitrate(Dir1.DirList(i)) = False Then
                        List1.Items.Add(Dir1.DirList(i))
                    End If
                Next

                j = j + 1
                fb.Text = "Adding album " & j
                fb.Update()
            Loop Until j >= List1.Items.Count

        End If

        aborted = False


        filetextinfo = filetextinfo & "The folowing folders could not be renamed." & Chr(13) & Chr(10)
        filetextinfo = filetextinfo & "Possible reasons:" & Chr(13) & Chr(10)
        filetextinfo = filetextinfo & "  - Folder was in use" & Chr(13) & Chr(10)
        filetextinfo = filetextinfo & "  - Folder with the same name already exists" & Chr(13) & Chr(10)
        filetextinfo = filetextinfo & "  - Folder name or total path exceeded maximum length" & Chr(13) & Chr(10)
        filetextinfo = filetextinfo & Chr(13) & Chr(10)


        audiofile = New ShazamMP3.cMP3FileClass

        fb.ProgressBar1.Maximum = List1.Items.Count
        fb.ProgressBar1.Value = 0


        For i = List1.Items.Count - 1 To 0 Step -1


            Application.DoEvents()

            If fb.Visible = False Then
                aborted = True
                Exit For
            End If

            fb.ProgressBar1.Increment(1)

            fb.Text = "Processing album " & List1.Items.Count - i & " of " & List1.Items.Count

            lowestb = ""
            highestb = ""

            nobitrate = False
            isvbr = False

            totalhits = 0
            hitsnumber = 0

            isflac = False
            isape = False
            ismpc = False
            iswma = False
            ogg = False

            CurFolder = List1.Items.Item(i)
            fb.Currentfoldername.Text = CurFolder


            fb.Update()

            Try
                File1.Path = CurFolder


                If File1.Items.Count > 0 Then

                    For p = 0 To File1.Items.Count - 1

                        ft = File1.Items(p)

                        ' Unlike write_bitrates, this matches only ".mp3" or ".MP3", so a
                        ' mixed-case extension such as ".Mp3" is not read.
                        If (InStr(ft, ".mp3") Or (InStr(ft, ".MP3"))) Then
                            ft = List1.Items.Item(i) & "\" & ft

                            bitrate = ""

                            Try
                                audiofile.ReadFile(ft)
                                bitrate = audiofile.MPEGHeader.Bitrate
                            Catch ex As Exception
                                bitrate = -1
                            End Try

                            If bitrate >= 0 Then

                                If audiofile.MPEGHeader.VBR Then isvbr = True

                                If bitrate_is_vbr(bitrate) Then
                                    isvbr = True
                                End If

                                totalhits = totalhits + bitrate
                                hitsnumber = hitsnumber + 1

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

                                If bitrate_is_vbr(Val(lowestb)) Then
                                    isvbr = True
                                    lowestb = highestb

                                End If

                                If bitrate_is_vbr(Val(highestb)) Then
                                    isvbr = True
                                    lowestb = highestb

                                End If
                            End If
                        End If

                        If InStr(LCase(ft), ".wma") Then
                            iswma = True

                            ft = List1.Items.Item(i) & "\" & ft

                            bitrate = ""
                            bitrate = GetWMAFileProperties(ft).Bitrate
                            ' A WMA whose properties cannot be read comes back with bitrate 0.
                            If bitrate = 0 Then Throw New IO.IOException("Cannot read " & ft)

                            ' Same kbps conversion as in write_bitrates. For example 160000
                            ' becomes 159.5, which rounds to 160.
                            bitrate = CStr(CInt((bitrate - 500) / 1000))
                            If bitrate = 161 Then
                                bitrate = 160
                            End If


                            If bitrate_is_vbr(bitrate) Then
                                isvbr = True
                            End If

                            totalhits = totalhits + bitrate
                            hitsnumber = hitsnumber + 1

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


                        If InStr(LCase(ft), ".ogg") Then
                            ogg = True

                            ft = List1.Items.Item(i) & "\" & ft

                            bitrate = ""

                            Dim sft As String
                            Dim output2 As String
                            sft = ShortFileName(ft)
                            output2 = GetProcessText("ogginfo.exe", sft, "")

                            ' Same fixed-offset parse of ogginfo output as in write_bitrates. A
                            ' failure throws and logs the folder.
                            bitrate = CInt(output2.Substring(InStr(output2, "bitrate") + 7, 7))

                            If bitrate_is_vbr(bitrate) Then
                                isvbr = True
                            End If

                            totalhits = totalhits + bitrate
                            hitsnumber = hitsnumber + 1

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

                        ' These three tests are case-sensitive here, so ".FLAC" does not flag the
                        ' folder.
                        If InStr(ft, ".flac") Then
                            isflac = True
                        End If

                        If InStr(ft, ".ape") Then
                            isape = True
                        End If

                        If InStr(ft, ".mpc") Then
                            ismpc = True
                        End If

                    Next
                End If


            Catch ex As Exception
                ' As in write_bitrates, a scan failure logs the folder and skips all renaming for
                ' it.
                filetextinfo = filetextinfo & CurFolder & Chr(13) & Chr(10)
                errorslog = True
                Continue For
            End Try


            If lowestb = "" And highestb = "" Then
                nobitrate = True

            End If


            If nobitrate = False Then

                output = CurFolder

                'if there are hits, write the normal bitrate 
                DelimiterPos = InStrRev(CStr(output), "\")
                outputstring = Microsoft.VisualBasic.Right(output, Len(output) - DelimiterPos)

                skip = False


                If skip = False Then

                    'look for vbrs
                    For p = 1 To nrofdetectformats
                        ' The same downward VBR number scan, run only for names that contain "vbr"
                        ' or "VBR".
                        If InStr(outputstring, "vbr") > 0 Or InStr(outputstring, "VBR") > 0 Then
                            For j = 420 To 0 Step -1

                                vbrtext = Replace(detectformat(p), "bitrate", Trim(Str(j)))

                                If InStr(outputstring, vbrtext) > 0 Then
                                    outputstring = Replace(outputstring, vbrtext, "")
                                End If
                            Next
                        End If
                    Next

                    'look for bitrate sets
                    For j = 1 To nrofbitrates
                        For k = 1 To nrofbitrates
                            For p = 1 To nrofdetectformats

                                vbrtext = Replace(detectformat(p), "lowbitrate", bitrates(j))
                                vbrtext = Replace(vbrtext, "highbitrate", bitrates(k))

                                If InStr(outputstring, vbrtext) > 0 Then
                                    outputstring = Replace(outputstring, vbrtext, "")
                                End If
                            Next
                        Next
                    Next

                    'look for bitrates
                    For j = 1 To nrofbitrates
                        For p = 1 To nrofdetectformats

                            vbrtext = Replace(detectformat(p), "bitrate", bitrates(j))

                            If InStr(outputstring, vbrtext) > 0 Then
                                outputstring = Replace(outputstring, vbrtext, "")
                            End If
                        Next
                    Next

                    'calculate average
                    AvBitrate = totalhits / hitsnumber

                    ' Chooses among write formats 2, 1 and 3 exactly as write_bitrates does.
                    If lowestb = highestb Or isvbr = True Then
                        If isvbr Then
                            formatstring = Replace(writeformat(2), "bitrate", CStr(AvBitrate))

                            outputstring = Trim(outputstring) & formatstring
                        Else
                            formatstring = Replace(writeformat(1), "bitrate", lowestb)

                            outputstring = Trim(outputstring) & formatstring
                        End If

                    Else

                        formatstring = Replace(writeformat(3), "lowbitrate", lowestb)
                        formatstring = Replace(formatstring, "highbitrate", highestb)

                        outputstring = Trim(outputstring) & formatstring

                    End If
                End If

                ' Also excludes FLAC, APE and MPC folders, which receive only their bare format
                ' tag below.
                If iswma = False And ogg = False And isflac = False And isape = False And ismpc = False Then
                    Try
                        If highestb <> "" Then
                            outputstring = Microsoft.VisualBasic.Left(output, DelimiterPos) + outputstring

                            Rename(output, outputstring)

                        End If
                    Catch xc As Exception
                        If CurFolder <> outputstring Then
                            filetextinfo = filetextinfo & output & Chr(13) & Chr(10)
                            errorslog = True
                        End If
                    End Try
                End If

            End If


            ' Bare format tags are replaced and appended so that repeated runs keep a single copy.
            If isflac = True Then outputstring = Replace(CurFolder, " [FLAC]", "") & " [FLAC]"
            If isape = True Then outputstring = Replace(CurFolder, " [APE]", "") & " [APE]"
            If ismpc = True Then outputstring = Replace(CurFolder, " [MPC]", "") & " [MPC]"

            If iswma = True Then

                If isvbr Then
                    outputstring = Replace(CurFolder, " [wma " & AvBitrate & "k VBR]", "") & " [wma " & AvBitrate & "k VBR]"

                Else

                    outputstring = Replace(CurFolder, " [wma " & lowestb & "k]", "") & " [wma " & lowestb & "k]"

                End If


            End If


            If ogg = True Then

                If isvbr Then
                    outputstring = Replace(CurFolder, " [ogg " & AvBitrate & "k VBR]", "") & " [ogg " & AvBitrate & "k VBR]"

                Else

                    outputstring = Replace(CurFolder, " [ogg " & lowestb & "k]", "") & " [ogg " & lowestb & "k]"

                End If
            End If


            ' Any folder with a non-MP3 format gets this second rename from its original path.
            If isflac = True Or isape = True Or ismpc = True Or iswma = True Or ogg = True Then

                Try
                    Rename(CurFolder, outputstring)

                Catch exc As Exception
                    filetextinfo = filetextinfo & CurFolder & Chr(13) & Chr(10)
                    errorslog = True

                End Try

            End If


        Next

        Me.Cursor = Cursors.Default
        Dir2.Refresh()

        fb.Close()


        If errorslog = True Then


            Dim sw As System.IO.StreamWriter

            sw = New System.IO.StreamWriter("c:\Errorlist.txt")
            sw.WriteLine(filetextinfo)
            sw.Close()

            message = "All albums processed, but there where errors." & Chr(13) & Chr(10)
            message = message & "The list with folders that failed is saved in c:\Errorlist.txt"
        Else
            message = message & "All albums processed."
        End If

        If aborted = False Then
            MessageBox.Show(Me, message, "Done")
        Else
            MessageBox.Show(Me, "Processing aborted.", "Done")
        End If

    End Sub


    ''' <summary>
    ''' Removes tags from every folder below the selected one, without reading any audio file. Each
    ''' folder's last segment is cleaned with the detect formats and the fixed WMA/Ogg leftovers,
    ''' and then renamed. A second step strips bare FLAC, APE or MPC tags.
    ''' </summary>
    Private Sub remove_bitrates()
        Dim i, j, k, p As Integer
        Dim outputstring As String
        Dim destinationstring As Object
        Dim checkstring As String
        Dim ape, mpc, flac As Boolean
        Dim vbrtext As String
        Dim aborted As Boolean
        Dim filetextinfo As String
        Dim errorslog As Boolean
        Dim skip As Boolean

        Me.Cursor = Cursors.WaitCursor

        Dim fb As New busybox
        fb.Owner = Me
        fb.Show()
        fb.Text = "Collecting all albums..."
        fb.ProgressBar1.Value = 0
        List1.Items.Clear()
        List2.Items.Clear()
        Dir1.Path = Dir2.Path
        Dir1.Refresh()
        File1.Path = Dir1.Path
        File1.Refresh()

        'zoek naar folders


        For i = 0 To File1.Items.Count - 1


            If Microsoft.VisualBasic.Right(Dir1.Path, 1) <> "\" Then
                List2.Items.Add(Dir1.Path & "\" & File1.Items(i))
            Else
                List2.Items.Add(Dir1.Path & File1.Items(i))
            End If

        Next

        For i = 0 To Dir1.DirListCount - 1
            List1.Items.Add(Dir1.DirList(i))
        Next


        If i = 0 Then

        Else

            j = 0
            Do

                Application.DoEvents()
                Dir1.Path = VB6.GetItemString(List1, j)

                For i = 0 To Dir1.DirListCount - 1
                    List1.Items.Add(Dir1.DirList(i))
                Next

                j = j + 1
            Loop Until j >= List1.Items.Count

        End If

        aborted = False

        filetextinfo = filetextinfo & "The folowing folders could not be renamed." & Chr(13) & Chr(10)
        filetextinfo = filetextinfo & "Possible reasons:" & Chr(13) & Chr(10)
        filetextinfo = filetextinfo & "  - Folder was in use" & Chr(13) & Chr(10)
        filetextinfo = filetextinfo & "  - Folder with the same name already exists" & Chr(13) & Chr(10)
        filetextinfo = filetextinfo & "  - Folder name or total path exceeded maximum length" & Chr(13) & Chr(10)
        filetextinfo = filetextinfo & Chr(13) & Chr(10)


        fb.ProgressBar1.Maximum = List1.Items.Count
        fb.ProgressBar1.Value = 0

        For i = List1.Items.Count - 1 To 0 Step -1

            Application.DoEvents()

            If fb.Visible = False Then
                aborted = True
                Exit For
            End If

            fb.ProgressBar1.Increment(1)

            fb.Text = "Processing album " & List1.Items.Count - i & " of " & List1.Items.Count

            flac = False
            ape = False
            mpc = False

            ' checkstring keeps the original full path for the format-tag step. destinationstring
            ' is the path used for the first rename.
            outputstring = List1.Items.Item(i)
            destinationstring = outputstring
            checkstring = List1.Items.Item(i)

            fb.Currentfoldername.Text = checkstring
            fb.Update()


            fb.Refresh()

            Dim DelimiterPos As Long

            DelimiterPos = InStrRev(CStr(destinationstring), "\")

            Dim outputstring2 As Object
            ' Only the last segment is cleaned, as in write_bitrates.
            outputstring2 = Microsoft.VisualBasic.Right(destinationstring, Len(destinationstring) - DelimiterPos)

            skip = False

            If skip = False Then

                For k = 1 To nrofdetectformats

                    ' The VBR number scan runs once for each detect format, and each pass tries
                    ' every number from 420 down to 0 against every detect format.
                    If InStr(outputstring2, "vbr") > 0 Or InStr(outputstring2, "VBR") > 0 Then

                        For j = 420 To 0 Step -1

                            For p = 1 To nrofdetectformats

                                vbrtext = Replace(detectformat(p), "bitrate", Trim(Str(j)))

                                If InStr(outputstring2, vbrtext) > 0 Then
                                    outputstring2 = Replace(outputstring2, vbrtext, "")
                                End If
                            Next

                        Next

                    End If

                Next


                ' Range tags are removed before single-bitrate tags, in the same order as the
                ' write routines.
                For j = 1 To nrofbitrates
                    For k = 1 To nrofbitrates
                        For p = 1 To nrofdetectformats
                            vbrtext = Replace(detectformat(p), "lowbitrate", bitrates(j))
                            vbrtext = Replace(vbrtext, "highbitrate", bitrates(k))

                            If InStr(outputstring2, vbrtext) > 0 Then
                                outputstring2 = Replace(outputstring2, vbrtext, "")
                            End If
                        Next
                    Next
                Next


                For j = 1 To nrofbitrates
                    For p = 1 To nrofdetectformats

                        vbrtext = Replace(detectformat(p), "bitrate", bitrates(j))

                        If InStr(outputstring2, vbrtext) > 0 Then
                            outputstring2 = Replace(outputstring2, vbrtext, "")
                        End If
                    Next
                Next
                Try

                    outputstring2 = Microsoft.VisualBasic.Left(destinationstring, DelimiterPos) + outputstring2
                    ' Removes the bracket remains "[wma ]", "[wma  ]", "[ogg ]", "[ogg  ]" and "[k
                    ' ]" if they are present. Spaces outside the brackets are kept.
                    If InStr(outputstring2, "[wma ]") > 0 Then
                        outputstring2 = Replace(outputstring2, "[wma ]", "")
                    End If

                    If InStr(outputstring2, "[wma  ]") > 0 Then
                        outputstring2 = Replace(outputstring2, "[wma  ]", "")
                    End If


                    If InStr(outputstring2, "[ogg ]") > 0 Then
                        outputstring2 = Replace(outputstring2, "[ogg ]", "")
                    End If

                    If InStr(outputstring2, "[ogg  ]") > 0 Then
                        outputstring2 = Replace(outputstring2, "[ogg  ]", "")
                    End If
                    If InStr(outputstring2, "[k ]") > 0 Then
                        outputstring2 = Replace(outputstring2, "[k ]", "")
                    End If

                    ' The rename is attempted even when the name did not change. Any exception
                    ' logs the folder.
                    Rename(destinationstring, outputstring2)
                Catch xc As Exception
                    filetextinfo = filetextinfo & destinationstring & Chr(13) & Chr(10)
                    errorslog = True
                End Try

            End If

            ' Bare format tags are searched for in the original full path, and the " [FLAC]" form
            ' with its leading space is removed. When more than one kind is present, the later
            ' test sets the target.
            If InStr(checkstring, "[FLAC]") > 0 Then
                outputstring2 = Replace(checkstring, " [FLAC]", "")
                flac = True
            End If


            If InStr(checkstring, "[APE]") > 0 Then
                outputstring2 = Replace(checkstring, " [APE]", "")
                ape = True
            End If

            If InStr(checkstring, "[MPC]") > 0 Then
                outputstring2 = Replace(checkstring, " [MPC]", "")
                mpc = True
            End If

            Try

                ' This rename starts from checkstring, the path the folder had before the first
                ' rename.
                If (flac = True) Or (ape = True) Or (mpc = True) Then Rename(checkstring, outputstring2)

            Catch ex As Exception
                filetextinfo = filetextinfo & checkstring & Chr(13) & Chr(10)
                errorslog = True

            End Try
        Next

        Me.Cursor = Cursors.Default
        Dir2.Refresh()
        fb.Close()

        If errorslog = True Then


            Dim sw As System.IO.StreamWriter

            sw = New System.IO.StreamWriter("c:\Errorlist.txt")
            sw.WriteLine(filetextinfo)
            sw.Close()

            ' filetextinfo is reused as the message text once the report has been written.
            filetextinfo = "All albums processed, but there where errors." & Chr(13) & Chr(10)
            filetextinfo = filetextinfo & "The list with folders that failed is saved in c:\Errorlist.txt"
        Else
            filetextinfo = "All detected bitrates removed."

        End If

        If aborted = False Then

            MessageBox.Show(Me, filetextinfo, "Done")


        Else

            MessageBox.Show(Me, "Processing aborted.", "Done")

        End If

    End Sub

    ''' <summary>
    ''' Builds the folder list first, because write_albumlist only walks the List1 items that
    ''' get_albums has filled.
    ''' </summary>
    Private Sub savealbumlist()
        get_albums()
        write_albumlist()
    End Sub


    ''' <summary>
    ''' Collects all folders below the selected folder into List1, with the same breadth-first walk
    ''' as the rename routines. No filter is applied and nothing is renamed.
    ''' </summary>
    Private Sub get_albums()
        Dim i, j As Integer

        Me.Cursor = Cursors.WaitCursor

        Dim fb As New waitbox
        fb.Owner = Me
        fb.Show()
        fb.Text = "Collecting all albums..."
        fb.Refresh()
        fb.Update()

        List1.Items.Clear()
        List2.Items.Clear()
        Dir1.Path = Dir2.Path
        Dir1.Refresh()
        File1.Path = Dir1.Path
        File1.Refresh()

        'zoek naar folders

        For i = 0 To File1.Items.Count - 1

            If Microsoft.VisualBasic.Right(Dir1.Path, 1) <> "\" Then
                List2.Items.Add(Dir1.Path & "\" & File1.Items(i))
            Else
                List2.Items.Add(Dir1.Path & File1.Items(i))
            End If

        Next

        For i = 0 To Dir1.DirListCount - 1
            List1.Items.Add(Dir1.DirList(i))
        Next

        If i = 0 Then

        Else

            j = 0

            Do

                Application.DoEvents()

                Dir1.Path = VB6.GetItemString(List1, j)

                For i = 0 To Dir1.DirListCount - 1
                    List1.Items.Add(Dir1.DirList(i))
                Next

                j = j + 1
                fb.Text = "Adding folder " & j
                fb.Update()
            Loop Until j >= List1.Items.Count

        End If


        Me.Cursor = Cursors.Default


        Dir2.Refresh()

        fb.Close()

    End Sub

    ''' <summary>
    ''' Writes to C:\albumlist.txt the path, relative to the selected folder, of every collected
    ''' folder that directly holds at least one ".mp3" file in any letter case. The file is
    ''' recreated each time.
    ''' </summary>
    Private Sub write_albumlist()
        Dim mymp3s As Boolean
        Dim i As Integer
        Dim outputstring As String
        ' FileMode.Create truncates an existing list.
        Dim fileObj As New IO.FileStream("C:\albumlist.txt", IO.FileMode.Create)
        Dim streamObj As New IO.StreamWriter(fileObj)
        Me.Cursor = Cursors.WaitCursor
        Dim x As Object

        For Each itm As Object In Me.List1.Items

            File1.Path = CStr(itm)

            mymp3s = False

            For i = 0 To File1.Items.Count - 1
                x = LCase(File1.Items.Item(i))
                ' A folder is listed once, however many MP3 files it holds.
                If (InStr(x, ".mp3")) Then mymp3s = True

            Next

            If mymp3s Then

                ' Strips the selected folder's path from the item. With Dir2 at "D:\Music",
                ' "D:\Music\A\B" becomes "A\B". For a root such as "C:\", TrimEnd gives "C:" and
                ' the added backslash restores "C:\".
                outputstring = Replace(itm.ToString(), Dir2.Path.TrimEnd("\"c) & "\", "")
                streamObj.WriteLine(outputstring)
            End If

        Next
        streamObj.Close()
        fileObj.Close()

        Me.Cursor = Cursors.Default

        MessageBox.Show("The list with albums from the selected directory is" & Chr(13) & Chr(10) _
        & "saved as C:\albumlist.txt.", "Album list saved")
    End Sub


    ''' <summary>
    ''' Reads formats.ini from the current directory in three sections: write formats, detect
    ''' formats and bitrates. The section order is fixed, and each section ends with its closing
    ''' tag.
    ''' </summary>
    Private Sub read_ini()
        Dim streamObj As New IO.StreamReader("formats.ini")

        Dim buffer As String
        Dim i As Integer

        ' Skips every line up to the opening tag of the section.
        Do
            buffer = streamObj.ReadLine
        Loop Until buffer = "<write formats>"

        i = 0
        Do
            i = i + 1
            ' The array grows by one slot for each line read, and entries start at index 1.
            ReDim Preserve writeformat(i)
            buffer = streamObj.ReadLine
            ' For a blank line, i goes back one step, so the next line reuses the slot and blank
            ' lines never become entries.
            If buffer <> "" Then
                writeformat(i) = buffer
            Else
                i = i - 1
            End If


        Loop Until writeformat(i) = "</write formats>"
        ' The closing tag landed in the last slot. It is cleared, and the count excludes it. With
        ' three formats, i ends at 4 and nrofwriteformats is 3.
        writeformat(i) = ""
        nrofwriteformats = i - 1


        Do
            buffer = streamObj.ReadLine
        Loop Until buffer = "<detect formats>"

        i = 0

        Do
            i = i + 1
            ReDim Preserve detectformat(i)
            buffer = streamObj.ReadLine
            If buffer <> "" Then
                detectformat(i) = buffer
            Else
                i = i - 1
            End If
        Loop Until detectformat(i) = "</detect formats>"
        detectformat(i) = ""
        nrofdetectformats = i - 1


        Do
            buffer = streamObj.ReadLine
        Loop Until buffer = "<bitrates>"

        i = 0

        Do
            i = i + 1
            ReDim Preserve bitrates(i)
            buffer = streamObj.ReadLine
            If buffer <> "" Then
                bitrates(i) = buffer
            Else
                i = i - 1
            End If
        Loop Until bitrates(i) = "</bitrates>"
        bitrates(i) = ""
        nrofbitrates = i - 1
        streamObj.Close()

    End Sub


    ''' <summary>
    ''' True when the folder's last segment already looks tagged: it contains "vbr" in any letter
    ''' case, or any standard bitrate string anywhere. With 128 in the list, both "Album 128" and
    ''' "1280 Days" match.
    ''' </summary>
    Function hasbitrate(ByVal albumpath As String) As Boolean
        Dim i As Integer
        Dim outputstring As String
        Dim tagged As Boolean
        Dim DelimiterPos As Integer

        DelimiterPos = InStrRev(albumpath, "\")
        outputstring = Microsoft.VisualBasic.Right(albumpath, Len(albumpath) - DelimiterPos)

        tagged = False

        ' The full path is not checked. Only the last segment is.
        If InStr(LCase(outputstring), "vbr") Then tagged = True

        If tagged = False Then

            For i = 1 To nrofbitrates

                ' The text is matched with case-sensitive InStr against the bitrate strings from
                ' formats.ini.
                If InStr(outputstring, bitrates(i)) Then
                    tagged = True
                End If
            Next
        End If

        hasbitrate = tagged

    End Function

    ''' <summary>
    ''' True when the value is not in the standard bitrate list. With the list 128, 160 and 192, the
    ''' value 175 counts as VBR. With an empty list, every value counts as VBR.
    ''' </summary>
    Function bitrate_is_vbr(ByVal bitrate As Long) As Boolean
        Dim i As Integer
        Dim isvbr As Boolean

        isvbr = True
        For i = 1 To nrofbitrates
            ' Option Strict Off compares the Long with the list text as numbers.
            If bitrate = bitrates(i) Then
                isvbr = False
            End If
        Next

        bitrate_is_vbr = isvbr

    End Function

    ''' <summary>
    ''' Keeps the working directory control on the folder the user picked.
    ''' </summary>
    Private Sub Dir2_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Dir2.Change
        Dir1.Path = Dir2.Path
    End Sub

    ''' <summary>
    ''' Moves the folder view to the root of the chosen drive. Errors, such as a drive that is not
    ''' ready, are ignored by On Error Resume Next.
    ''' </summary>
    Private Sub Drive1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Drive1.SelectedIndexChanged
        On Error Resume Next

        ' Takes the drive letter and colon, for example "C:", and adds a backslash to reach the
        ' root.
        Dir2.Path = Microsoft.VisualBasic.Left(Drive1.Drive, 2) & "\"

        Dir2.Refresh()

    End Sub


    ''' <summary>
    ''' Shows the about dialog modally.
    ''' </summary>
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        Dim dialogg As New aboutbox

        dialogg.ShowDialog()

    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' End stops the whole application at once, without the usual form closing events.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click

        End

    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Asks for confirmation and then tags all folders. With Option Strict Off, the DialogResult
    ''' from MessageBox is compared with MsgBoxResult.Yes, and both have the value 6.
    ''' </summary>
    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        Dim n As MsgBoxResult
        Dim msg As String

        msg = msg & "All albumnames found will be cleaned from any existing bitrates" & Chr(13) & Chr(10)
        msg = msg & "and the selected bitrate format will be added." & Chr(13) & Chr(10)
        msg = msg & "Are you sure you want to continue?"


        n = MessageBox.Show(msg, "Write all bitrates", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If n = MsgBoxResult.Yes Then
            write_bitrates()
        End If



    End Sub

    ''' <summary>
    ''' Asks for confirmation and then strips tags from all folders.
    ''' </summary>
    Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem10.Click
        Dim n As MsgBoxResult
        Dim msg As String

        msg = msg & "All albumnames found will be cleaned from any existing bitrates." & Chr(13) & Chr(10)
        msg = msg & "Are you sure you want to continue?"


        n = MessageBox.Show(msg, "Remove all bitrates", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If n = MsgBoxResult.Yes Then
            remove_bitrates()

        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation and then tags only the folders that hasbitrate reports as untagged.
    ''' </summary>
    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        Dim n As MsgBoxResult
        Dim msg As String

        msg = msg & "Only the albums without a bitrate will be processed." & Chr(13) & Chr(10)
        msg = msg & "Are you sure you want to continue?"


        n = MessageBox.Show(msg, "Write new bitrates", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If n = MsgBoxResult.Yes Then


            update_bitrates()

        End If


    End Sub

    ''' <summary>
    ''' Shows the write formats dialog modally.
    ''' </summary>
    Private Sub MenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem17.Click
        Dim dialogg As New writeformatsbox

        dialogg.ShowDialog()
    End Sub

    ''' <summary>
    ''' Shows the detected formats dialog modally.
    ''' </summary>
    Private Sub MenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem18.Click

        Dim dialogg As New detectedformatsbox

        dialogg.ShowDialog()

    End Sub

    ''' <summary>
    ''' Handles the album list menu item by collecting folders and writing C:\albumlist.txt.
    ''' </summary>
    Private Sub MenuItem5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click

        savealbumlist()
    End Sub

    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click

        ' The shared field is set before the dialog is created and shown.
        selectedfolder = Dir2.Path
        Dim dialogg As New checkbitrates

        dialogg.ShowDialog()

    End Sub

    ''' <summary>
    ''' Shows the registration dialog modally. The menu items are not re-enabled here; that happens
    ''' only in the Load handler.
    ''' </summary>
    Private Sub MenuItem14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem14.Click
        Dim dialogg As New registrationbox

        dialogg.ShowDialog()
    End Sub

    Private Sub MenuItem19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem19.Click


        ' Sets the shared field for the tag check dialog, as for the bitrate check.
        selectedfolder = Dir2.Path
        Dim dialogg As New checktags

        dialogg.ShowDialog()

    End Sub
    ''' <summary>
    ''' Gets the WMA attributes through WMFSDKCalls. A Bitrate of 0 is treated as unreadable by both
    ''' write routines.
    ''' </summary>
    Private Overloads Function GetWMAFileProperties(ByVal fileName As String) As WMAFileInfo
        Return WMFSDKCalls.GetAttributes(fileName)

    End Function

    ''' <summary>
    ''' Starts a console program without a window and returns everything it prints to standard
    ''' output. Standard error is not captured. workingDir is applied only when it is not empty.
    ''' </summary>
    Public Shared Function GetProcessText(ByVal process As String, _
       ByVal param As String, ByVal workingDir As String) As String
        Dim buffer As String
        Dim myProcess As New Process

        myProcess.StartInfo.FileName = process

        If workingDir <> "" Then
            myProcess.StartInfo.WorkingDirectory = workingDir

        End If
        myProcess.StartInfo.Arguments = param


        ' Redirecting output requires UseShellExecute = False.
        myProcess.StartInfo.UseShellExecute = False

        myProcess.StartInfo.RedirectStandardOutput = True

        myProcess.StartInfo.CreateNoWindow = True


        myProcess.Start()

        Dim myStreamReader As System.IO.StreamReader = _
           myProcess.StandardOutput


        ' The output is read to the end before WaitForExit. Waiting first could block forever once
        ' the child fills the output pipe and stalls.
        buffer = myStreamReader.ReadToEnd()

        myProcess.WaitForExit()
        myProcess.Dispose()

        Return buffer

    End Function

#Region "Upgrade Support "
    ''' <summary>
    ''' Default instance kept for VB6-style code that refers to the form through the class.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As bitratewriter
    Private Shared m_InitializingDefInstance As Boolean
    ''' <summary>
    ''' The getter creates a new form whenever none exists or the old one has been disposed. The
    ''' flag tells the constructor to register itself as the default instance.
    ''' </summary>
    Public Shared Property DefInstance() As bitratewriter
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New bitratewriter()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As bitratewriter)
            ' The setter replaces the default instance outright, and Nothing is allowed; the next
            ' get then builds a new form.
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region
End Class
