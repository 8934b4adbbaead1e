''' <summary>
''' On load, binds the grid to a DataView over FormDPC's RXloc_table sorted by RXname, so receivers
''' list by name while the table's own row order stays unchanged; OK closes the dialog with result
''' OK.
''' </summary>
Public Class DialogViewRxlist

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub DialogViewRxlist_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim rxsourcedv As New DataView(FormDPC.RXloc_table)
        rxsourcedv.Sort = "RXname"

        Me.DGV_rx.DataSource = rxsourcedv

        Me.DGV_rx.Show()
        Me.DGV_rx.Refresh()
    End Sub
End Class
