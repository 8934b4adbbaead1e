Public Class DialogAddActive

    Private Sub DialogAddActive_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each row As DataRow In FormDPC.tag_table.Rows
            ComboBoxTag.Items.Add(row("Name"))
        Next
        If ComboBoxTag.Items.Count > 0 Then ComboBoxTag.SelectedIndex = 0
        TextBoxDate.Text = Now.ToString("MM'/'dd'/'yyyy HH:mm:ss")
    End Sub

    ''' <summary>
    ''' Adds one detection as Scan writes a matched tag (Confidence 2) and counts it for the tag.
    ''' Text that does not convert shows the message and adds nothing.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim tagRow As DataRow = FormDPC.tag_table.Rows.Find(ComboBoxTag.Text)
        Try
            If tagRow Is Nothing Then Throw New ApplicationException("Unknown tag: " & ComboBoxTag.Text)
            FormDPC.det_table.Rows.Add(ComboBoxTag.Text, TextBoxReceiver.Text, CDate(TextBoxDate.Text), TextBoxFrequency.Text, TextBoxInterval.Text, 0, "", "", "", "", "", 2, "")
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
        tagRow.Item("Detections") += 1
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
