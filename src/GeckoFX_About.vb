''' <summary>The About box: the program's title and version.</summary>
Public Class GeckoFX_About

    Private Sub GeckoFX_About_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The application's title goes on the first line and its version on the second.
        Label1.Text = My.Application.Info.Title & ControlChars.NewLine & "Version " & My.Application.Info.Version.ToString
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Closing the About box is the button's only effect.
        Me.Close()
    End Sub
End Class
