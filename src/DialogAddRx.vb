Public Class DialogAddRx

    ''' <summary>
    ''' Adds the receiver the way a tag list's "z" line does, with r_det 0. RXname is the table's
    ''' key, so a name already there is refused with the table's message and nothing is added.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            FormDPC.RXloc_table.Rows.Add(TextBoxName.Text, TextBoxLat.Text, TextBoxLon.Text, TextBoxExtra.Text, 0)
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
