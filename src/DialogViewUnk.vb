''' <summary>
''' Shows FormDPC.unk_table in a grid sorted by its "Date &amp; Time" column with times formatted to
''' the second, and closes with an OK result when OK is clicked.
''' </summary>
Public Class DialogViewUnk

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub DialogViewUnk_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Sorting through a DataView orders the grid's rows without reordering the rows of the
        ' table it reads from.
        Dim svsourcedv As New DataView(FormDPC.unk_table)
        svsourcedv.Sort = "Date & Time"

        Me.DGV_unk.DataSource = svsourcedv

        Me.DGV_unk.Columns("Date & Time").DefaultCellStyle.Format = "MM'/'dd'/'yyyy HH:mm:ss"

        Me.DGV_unk.Show()
        Me.DGV_unk.Refresh()
    End Sub
End Class
