''' <summary>
''' Opens dialogs from FormDPC's menu handlers and checks what they add or show: the About box, a
''' new receiver and a hand-entered active detection. Each dialog's inputs and button presses are
''' set up with Answer before the handler that opens it runs.
''' </summary>
Public Class FormsTests
    <Fact>
    Sub AboutShowsTitleAndVersion()
        Ui.Run(Sub(main)
                   Handle(main, "AboutMenuItem_Click")
                   Handle(main, "AboutToolStripMenuItem_Click")
                   Dim boxes = Application.OpenForms.OfType(Of About).ToList()
                   ' Each of the two About handlers opens its own box, and each box must close on
                   ' OK.
                   Assert.Equal(2, boxes.Count)
                   Assert.Equal("ObroLin", boxes(0).LabelTitle.Text)
                   Assert.Equal("Version 1.0.0.0", boxes(1).LabelVersion.Text)
                   boxes.ForEach(Sub(b) b.OK_Button.PerformClick())
                   Assert.Empty(Application.OpenForms.OfType(Of About))
               End Sub)
    End Sub

    <Fact>
    Sub AddReceiverThenViewTheList()
        Ui.Run(Sub(main)
                   Dim fill = Sub(f As Form)
                                  Dim d As DialogAddRx = f
                                  d.TextBoxName.Text = "R9" : d.TextBoxLat.Text = "45.5N" : d.TextBoxLon.Text = "122.6W" : d.TextBoxExtra.Text = "dock"
                              End Sub
                   ' The second add of the same name is refused, and Cancel then adds nothing.
                   Answer(fill, "OK", fill, "OK", Nothing, "OK", Nothing, "Cancel")
                   Handle(main, "MenuItem3_Click")
                   Handle(main, "MenuItem3_Click")
                   ' There is only one row, though the same name was entered twice, and its last
                   ' field is 0.
                   Assert.Equal({"R9,45.5N,122.6W,dock,0"}, Lines(main.RXloc_table))
                   Dim shown As New List(Of String)
                   Answer(Sub(f As Form)
                              For Each row As DataGridViewRow In CType(f, DialogViewRxlist).DGV_rx.Rows
                                  shown.Add(row.Cells("RXname").Value & " " & row.Cells("r_lat").Value)
                              Next
                          End Sub, "OK")
                   Handle(main, "MI_rxlist_Click")
                   ' The list dialog shows only the one receiver added above.
                   Assert.Equal({"R9 45.5N"}, shown)
               End Sub)
    End Sub

    <Fact>
    Sub AddActiveDetection()
        Ui.Run(Sub(main)
                   ' Two type p tags on frequencies 69 and 70 with interval 1000, neither with a
                   ' detection yet.
                   LoadTags(main, WriteFile(NewFolder(), "a.lst", "p,69,1000,T1", "p,70,1000,T2"))
                   Dim fill = Function(interval As String) Sub(f As Form)
                                                              Dim d As DialogAddActive = f
                                                              d.ComboBoxTag.SelectedItem = "T2" : d.TextBoxReceiver.Text = "RX01"
                                                              d.TextBoxDate.Text = "06/01/2024 12:30:00" : d.TextBoxFrequency.Text = "70.0" : d.TextBoxInterval.Text = interval
                                                          End Sub
                   ' An interval that is not a number is refused with a message.
                   Answer(fill("abc"), "OK", Nothing, "OK", fill("1000"), "OK")
                   Handle(main, "MenuItem2_Click")
                   ' The entry is stored as a T2 detection with confidence 2, and only T2's
                   ' Detections count rises.
                   Assert.Equal({"T2,RX01,6/1/2024 12:30:00 PM,70.0,1000,0,,,,,,2,"}, Lines(main.det_table))
                   Assert.Equal({"0", "1"}, Rows(main.tag_table, "Detections"))
               End Sub)
    End Sub
End Class
