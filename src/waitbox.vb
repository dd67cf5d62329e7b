''' <summary>
''' A form with no behavior beyond its designer-built controls.
''' </summary>
Public Class waitbox
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

End Class
