''' <summary>
''' Starts the main window through Start with a Dialogs object that records the messages shown. The
''' test then checks that Single() finds exactly one registration message, and it checks the
''' unregistered title and the shared format and bitrate counts. It also checks that only the first
''' item of the second top menu is enabled, and it closes the form before Using disposes the
''' dialogs.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub MainWindowStartsUnregisteredWithFormatsRead()
        Using answers As New Dialogs
            Dim form As Project1.bitratewriter = Start(answers)
            Assert.StartsWith("Registration: You are using a unregistered version", answers.Messages.Single())
            Assert.Equal("Audio Bitrate Checker 1.20 - UNREGISTERED", form.Text)
            Assert.Equal(3, Project1.bitratewriter.nrofwriteformats)
            Assert.Equal(7, Project1.bitratewriter.nrofdetectformats)
            Assert.Equal(14, Project1.bitratewriter.nrofbitrates)
            Dim bitrates As MenuItem = form.Menu.MenuItems(1)
            Assert.True(bitrates.MenuItems(0).Enabled)
            Assert.False(bitrates.MenuItems(1).Enabled Or bitrates.MenuItems(2).Enabled Or bitrates.MenuItems(3).Enabled)
            form.Close()
        End Using
    End Sub
End Class
