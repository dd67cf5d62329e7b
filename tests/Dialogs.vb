Imports System.Reflection

''' <summary>
''' Answers every message box that a job shows, and keeps its caption and text.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer also ticks inside a message box's modal loop, so boxes get answered
    ''' within about 50 ms.
    ''' </summary>
    Private WithEvents m_Timer As New Timer With {.Interval = 50}

    Public Sub New()
        m_Timer.Start()
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs) Handles m_Timer.Tick
        ' Copied with ToList because setting DialogResult can close a box and change OpenForms
        ' during the loop.
        For Each box As Form In Application.OpenForms.Cast(Of Form).ToList()
            If box.GetType().Name = "MessageBoxForm" AndAlso box.Visible Then
                ' Entries read "caption: text", such as "Done: All albums processed."
                Messages.Add(box.Text & ": " & CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                box.DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Timer.Dispose()
    End Sub
End Class
