''' <summary>
''' Shows the host's read-me in the help window, caret at start.
''' </summary>
Public Class FormHelp
    Private Sub FormHelp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TextBoxReadMe.Text = MainClassD.GetReadMe()
        TextBoxReadMe.Select(0, 0)
    End Sub
End Class
