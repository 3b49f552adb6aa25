''' <summary>
''' About window whose label, on load, shows the application's title and full version.
''' </summary>
Public Class Form2

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AboutText.Text = My.Application.Info.Title & " " & My.Application.Info.Version.ToString
    End Sub

End Class
