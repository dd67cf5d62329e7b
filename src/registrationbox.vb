''' <summary>
''' A dialog for entering, saving and removing a registration name and key stored under
''' Software\AlbumBitrateChecker in the local machine registry. Load reads any stored pair into the
''' shared fields and text boxes, and locks the boxes when bitratewriter.key_ok returns True for it.
''' OK saves the typed pair and then checks it with key_ok, while the third button deletes the
''' registry key and ends the program. The shared fields outlive the form, so later dialogs and
''' other code see the last pair read or typed.
''' </summary>
Public Class registrationbox
    Inherits System.Windows.Forms.Form

    Public Shared sRegKey As String
    Public Shared sRegName As String

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Closing ends the dialog; the shared name and key stay for the next one.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

#End Region

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Disabled boxes mean Load already accepted the stored pair, so OK only closes the dialog.
        If Me.regname.Enabled = True Then
            Dim BWStartRoutine As New bitratewriter
            sRegKey = Me.regkey.Text
            sRegName = Me.regname.Text
            Try

                ' Opens the key with write access. 
                Dim key As Microsoft.Win32.RegistryKey
                key = Microsoft.Win32.Registry.LocalMachine
                ' CreateSubKey opens the key if it already exists, so saving again overwrites the
                ' earlier values; lacking write rights under LocalMachine ends in the Catch.
                key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\AlbumBitrateChecker")

                ' The pair is stored before key_ok checks it, so a rejected pair is still shown
                ' the next time the dialog loads.
                key.SetValue("regkey", sRegKey)
                key.SetValue("regname", sRegName)
                key.Close()

                If BWStartRoutine.key_ok(sRegName, sRegKey) Then
                    Me.Hide()
                    MsgBox("Registration succesful. Thanks for your support." & vbCrLf & "Restart the program to activate the registration.", MsgBoxStyle.OkOnly, "Thank you")
                Else
                    MsgBox("Registration failed!" & vbCrLf & vbCrLf & "Please make sure you enter the name and registration code correct.", MsgBoxStyle.OkOnly, "Error")
                End If
            Catch
                MsgBox("Registration failed.", MsgBoxStyle.OkOnly, "Error")
            End Try
        End If
        Me.Close()

    End Sub

    Private Sub registrationbox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.regmessage.Text = "To enable the bitrate writing functionalities registration is required." & vbCrLf & vbCrLf & "Enter your name and registration number."

        Dim rkey As Microsoft.Win32.RegistryKey

        Dim objKey As Object

        Try
            rkey = Microsoft.Win32.Registry.LocalMachine
            ' When the key is missing, OpenSubKey returns Nothing and the next GetValue throws, so
            ' the Catch leaves the shared fields as they were, possibly Nothing.
            rkey = rkey.OpenSubKey("Software\AlbumBitrateChecker", True)

            objKey = rkey.GetValue("regkey")
            sRegKey = CStr(objKey)
            objKey = rkey.GetValue("regname")
            sRegName = CStr(objKey)

            rkey.Close()

        Catch
            'nothing
        End Try

        Me.regname.Text = sRegName
        Me.regkey.Text = sRegKey

        Dim BWStartRoutine As New bitratewriter

        If BWStartRoutine.key_ok(sRegName, sRegKey) = True Then
            Me.regname.Enabled = False
            Me.regkey.Enabled = False
        End If

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            Dim rkey As Microsoft.Win32.RegistryKey
            rkey = Microsoft.Win32.Registry.LocalMachine
            ' Passing True makes DeleteSubKey throw when the key is absent, which shows the error
            ' message instead.
            rkey.DeleteSubKey("Software\AlbumBitrateChecker", True)
            rkey.Close()
            MsgBox("Registration removed.", MsgBoxStyle.OkOnly, "")
            ' The form is hidden first, then End stops the whole process at once, so nothing after
            ' this runs.
            Me.Hide()
            End
        Catch
            MsgBox("Error removing registration", MsgBoxStyle.OkOnly, "")
        End Try
    End Sub
End Class
