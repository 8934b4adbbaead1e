''' <summary>
''' Checks that a record at 150.0 from receiver m1234 is reported as tag T1 at frequency 69 through
''' the tag list's x line. The same record from RX01 stays unknown.
''' </summary>
Public Class MiniSurTests
    <Fact>
    Sub MiniSurDetectionsMatchThroughTheXLines()
        For Each rx In {"m1234", "RX01"}
            Ui.Run(Sub(main)
                       Dim dir = NewFolder()
                       LoadAndScan(main, dir, {"p,69,1000,T1", "x,1,69,150"}, RawFile(dir, rx, "12:00:00,06/01/24,150.0,1000"))
                       If rx = "m1234" Then
                           Assert.Equal({"T1"}, Rows(main.det_table, "id"))
                           Assert.Equal({"69"}, Rows(main.det_table, "Frequency"))
                       Else
                           Assert.Equal(0, main.det_table.Rows.Count)
                           Assert.Equal({"150.0"}, Rows(main.unk_table, "Frequency"))
                       End If
                   End Sub)
        Next
    End Sub
End Class
