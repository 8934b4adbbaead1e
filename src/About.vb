''' <summary>
''' Shows a window that, when loaded, puts the application title in its caption and title label and
''' the version in its version label; the OK button closes it.
''' </summary>
Public Class About

    Private Sub About_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Title and version come from the assembly's own information.
        Me.Text = "About " & My.Application.Info.Title
        Me.LabelTitle.Text = My.Application.Info.Title
        Me.LabelVersion.Text = "Version " & My.Application.Info.Version.ToString
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.Close()
    End Sub
End Class
