Imports Microsoft.Win32

Public Class DialogTests
    <Fact>
    Public Sub FormatsDialogsListTheFormatsOfFormatsIni()
        Using answers As New Dialogs
            Dim main As Project1.bitratewriter = Start(answers)
            ' Read from the output folder, which Start made the current directory.
            Dim ini As String() = File.ReadAllLines("formats.ini")
            Dim write As New Project1.writeformatsbox
            write.Show()
            Assert.Equal(ini.Skip(1).Take(3), Items(write, "formats"))
            Dim detect As New Project1.detectedformatsbox
            detect.Show()
            Assert.Equal(ini.Skip(6).Take(7), Items(detect, "formats"))
            CType(detect.Controls("Button1"), Button).PerformClick()
            ' Button1 closes the box, so it is no longer visible.
            Assert.False(detect.Visible)
            write.Close()
            main.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTheHelpText()
        Dim about As New Project1.aboutbox
        about.Show()
        Assert.Contains("scans all folders inside the selected", about.Controls("about_text").Text)
        about.Close()
    End Sub

    <Fact>
    Public Sub RegistrationWithAWrongKeyIsStoredAndRefused()
        Using answers As New Dialogs
            Dim main As Project1.bitratewriter = Start(answers)
            ' The menu click does not return until the registration box closes, so this timer,
            ' ticking inside that box's message loop after 100 ms, fills in a name and key and
            ' presses Button1.
            Dim enter As New Timer With {.Interval = 100}
            AddHandler enter.Tick, Sub()
                                       enter.Stop()
                                       Dim registration As Form = Application.OpenForms("registrationbox")
                                       registration.Controls("regname").Text = "Some User"
                                       registration.Controls("regkey").Text = "12345-67890-ABCDE-F0123"
                                       CType(registration.Controls("Button1"), Button).PerformClick()
                                   End Sub
            enter.Start()
            main.Menu.MenuItems(3).MenuItems(2).PerformClick()
            Try
                Assert.True(main.Enabled)
                Assert.StartsWith("Error: Registration failed!", answers.Messages.Last())
                ' A refused key is still written under this key of HKEY_LOCAL_MACHINE, together
                ' with the name.
                Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\AlbumBitrateChecker")
                Assert.Equal("Some User", key.GetValue("regname"))
                Assert.Equal("12345-67890-ABCDE-F0123", key.GetValue("regkey"))
                key.Close()
                ' A second main window started afterwards must still show UNREGISTERED in its
                ' title.
                Assert.EndsWith(" - UNREGISTERED", Start(answers).Text)
            Finally
                ' Removed even when an assertion fails, so the stored key does not carry over into
                ' later tests.
                Registry.LocalMachine.DeleteSubKey("Software\AlbumBitrateChecker")
            End Try
            main.Close()
        End Using
    End Sub
End Class
