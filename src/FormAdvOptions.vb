''' <summary>
''' Form whose code only closes itself when the Done button is clicked.
''' </summary>
Public Class FormAdvOptions
    Private Sub DoneButton_Click(sender As Object, e As EventArgs) Handles DoneButton.Click
        ' This handler closes the form without validating or copying any of the up-down values
        ' first.
        Close()
    End Sub

    Private Sub MinTelemPIUpDown_ValueChanged(sender As Object, e As EventArgs) Handles MinTelemPIUpDown.ValueChanged

    End Sub

    Private Sub MaxTelemPIUpDown_ValueChanged(sender As Object, e As EventArgs) Handles MaxTelemPIUpDown.ValueChanged

    End Sub

    Private Sub MinutesSinceIDUpDown_ValueChanged(sender As Object, e As EventArgs) Handles MinutesSinceIDUpDown.ValueChanged

    End Sub

    Private Sub PI_div_2UpDown_ValueChanged(sender As Object, e As EventArgs) Handles PI_div_2UpDown.ValueChanged

    End Sub
End Class
