''' <summary>
''' Loads raw files of each record format, scans them against tag lists, and checks detections,
''' telemetry, saved occurrences and the per-tag view. Each test gets a fresh main window from
''' Ui.Run. Files reach the program through queued dialog answers and handlers called by name. The
''' tests then read occur_table, det_table, unk_table and tag_table, the grid's data source and the
''' count labels.
''' </summary>
Public Class ScanTests
    <Fact>
    Sub LoadRawFilesOfEachFormat()
        Ui.Run(Sub(main)
                   Dim dir = NewFolder()
                   ' A comma record dated 2004 is rejected; the user agrees to save it, then cancels the save.
                   Dim comma = WriteFile(dir, "comma.txt", ">", "RX01,$00", "12:00:00,06/01/24,69.0,1000,00,00", "12:00:00,06/01/04,69.0,1000,00,00")
                   ' Answers are used in queue order: the Open dialog gets the file path, the
                   ' rejection prompt gets Yes, and the following save dialog is cancelled. Ui.Run
                   ' fails the test if any queued answer is never used.
                   Answer(comma, "Open", Nothing, "Yes", Nothing, "Cancel")
                   Handle(main, "Load_Raw_Data_Files_Click")
                   ' Only the record dated 2024 is kept, so the detection count is 1.
                   Assert.Equal("1", main.LabelDetections.Text)
                   ' Before a scan the grid shows the raw occurrences.
                   Assert.Same(main.occur_table, main.DGVoccur.DataSource)
                   ' CF3 after one header line: time, date, type nibble 0, rate &H45 = 69, code &H3E8 = 1000.
                   LoadRaw(main, WriteFile(dir, "cf3.txt", "CF3 export", ">", "RX02,$19", "00120000060124" & "00" & "45" & "000003E8"))
                   ' Hex: rate &H52 / 2 + 28 = 69, code E803 low byte first = 1000.
                   LoadRaw(main, WriteFile(dir, "raw.hst", ">", "RX03,$00", "00120000060124" & "52" & "E803" & "00"))
                   ' USR hex of type 5, whose rate byte is its units, at 45 deg 30.5 min N (4530, 5000)
                   ' and 150 deg 15 min E (15015 + 18000 = &H80F7).
                   LoadRaw(main, WriteFile(dir, "usr.hst", ">", "08R04,$00", "00120000060124" & "52" & "E803" & "05" & "00" & "11B2" & "1388" & "80F7" & "0000" & "000000"))
                   ' Each load adds to occur_table rather than replacing it, so the four files
                   ' give one row each, in load order.
                   Assert.Equal({"RX01", "RX02", "RX03", "08R04"}, Rows(main.occur_table, "Receiver"))
                   Assert.Equal({"69.0", "69.0", "69.0", "01.9"}, Rows(main.occur_table, "Frequency"))
                   Assert.Equal({"1000", "1000", "1000", "1000"}, Rows(main.occur_table, "Interval"))
                   Assert.Equal(#6/1/2024 12:00:00 PM#, main.occur_table.Rows(2)("Date & Time"))
                   ' The rate byte &H52 is kept as 82 in extra_1. Latitude 45 + 30.5 / 60 gives
                   ' 45.508333N, and longitude 150 + 15 / 60 gives 150.250000E, both to six
                   ' places.
                   Assert.Equal({"82", "45.508333N", "150.250000E"}, {main.occur_table.Rows(3)("extra_1"), main.occur_table.Rows(3)("lat"), main.occur_table.Rows(3)("lon")})
                   Assert.Equal("4", main.LabelDetections.Text)
                   Assert.Same(main.occur_table, main.DGVoccur.DataSource)
                   Assert.Equal(4, main.DGVoccur.Rows.Count)
                   ' The id column stays hidden until a scan fills it.
                   Assert.False(main.DGVoccur.Columns("id").Visible)
               End Sub)
    End Sub

    <Fact>
    Sub ScanMatchesTagsByFrequencyAndInterval()
        Ui.Run(Sub(main)
                   Dim dir = NewFolder()
                   ' A frequency with no suffix is matched under none; suffix 2 is matched by frequency alone.
                   LoadAndScan(main, dir, {"p,69,1000,T1", "p,70,1000,T2", "p,36,1000,T3"},
                               RawFile(dir, "RX01", "12:00:00,06/01/24,69.0,1002", "12:01:00,06/01/24,69.0,1010", "12:02:00,06/01/24,70,1000", "12:03:00,06/01/24,36.2,3E8"))
                   ' T1 matches at 1002 within the tolerance, but 1010 does not. The record at
                   ' "70" has no decimal suffix, so it is neither detected nor unknown. T3 matches
                   ' on frequency alone.
                   Assert.Equal({"T1", "T3"}, Rows(main.det_table, "id"))
                   ' An interval match gives confidence 2, while a frequency-only match gives 4.
                   Assert.Equal({"2", "4"}, Rows(main.det_table, "Confidence"))
                   Assert.Equal({"1010"}, Rows(main.unk_table, "Interval"))
                   ' The counts follow tag_table's order: T1, T2, T3.
                   Assert.Equal({"1", "0", "1"}, Rows(main.tag_table, "Detections"))
                   Assert.Equal("1", main.LabelTags.Text)
                   ' After a scan the grid switches to det_table and shows the id column. Scan is
                   ' disabled so the same data cannot be scanned twice.
                   Assert.Same(main.det_table, main.DGVoccur.DataSource)
                   Assert.True(main.DGVoccur.Columns("id").Visible)
                   Assert.False(main.ButtonScan.Enabled)
               End Sub)
        Ui.Run(Sub(main)
                   ' Past row 10000 the scan lets window messages run; a click on Scan then must not start a second scan.
                   Dim dir = NewFolder()
                   ' The 1 ms timer fires once, after the scan starts letting window messages run,
                   ' and clicks Scan again from inside the running scan.
                   Dim clicker As New Windows.Forms.Timer With {.Interval = 1}
                   AddHandler clicker.Tick, Sub()
                                                clicker.Stop()
                                                main.ButtonScan.PerformClick()
                                            End Sub
                   LoadTags(main, WriteFile(dir, "tags.lst", "p,69,1000,T1"))
                   ' 10002 records take the scan just past row 10000.
                   LoadRaw(main, RawFile(dir, "RX01", Enumerable.Repeat("12:00:00,06/01/24,69.0,1000", 10002).ToArray()))
                   clicker.Start()
                   ' PerformClick returns only when the scan ends. A second scan started by the
                   ' timer's click would change the detection count.
                   main.ButtonScan.PerformClick()
                   clicker.Dispose()
                   Assert.Equal(10002, main.det_table.Rows.Count)
               End Sub)
    End Sub

    <Fact>
    Sub ScanForTelemetryConvertsToTheChosenUnits()
        Ui.Run(Sub(main)
                   Dim dir = NewFolder()
                   ' Temperature units are set to degF before the scan, so t-type tags convert to
                   ' degF.
                   Handle(main, "Menu_degF_Click")
                   ' Interval 700 is in the telemetry band: (700 - &H225) \ 3 = 50 percent.
                   LoadAndScan(main, dir, {"p,69,1000,T1,50", "t,70,1000,T2"},
                               RawFile(dir, "RX01", "12:00:00,06/01/24,69.0,1000", "12:05:00,06/01/24,69.0,700", "12:00:00,06/01/24,70.0,1000", "12:05:00,06/01/24,70.0,700"))
                   ' A detection in the telemetry band enables the telemetry scan.
                   Assert.True(main.ButtonScanTelemetry.Enabled)
                   main.ButtonScanTelemetry.PerformClick()
                   ' Telemetry rows are the ones with Confidence 1, sorted by id.
                   Dim telem = main.det_table.Select("Confidence = 1", "id")
                   Assert.Equal({"T1", "T2"}, telem.Select(Function(r) CStr(r("id"))).ToArray())
                   ' psi: 50% of FullScale 50; degF: 50 * -0.9 + 113.
                   Assert.Equal({25D, 68D}, telem.Select(Function(r) CDec(r("Telemetry"))).ToArray())
                   ' p-type tags report PSI, and t-type tags report the chosen temperature unit.
                   Assert.Equal({"PSI", "degF"}, telem.Select(Function(r) CStr(r("Units"))).ToArray())
                   ' One telemetry reading per tag gives the count 2.
                   Assert.Equal("2", main.LabelTelem.Text)
                   Assert.True(main.DGVoccur.Columns("Telemetry").Visible)
               End Sub)
    End Sub

    <Fact>
    Sub SavedOccurrencesLoadBack()
        Ui.Run(Sub(main)
                   Dim dir = NewFolder()
                   LoadRaw(main, RawFile(dir, "RX01", "12:00:00,06/01/24,69.0,1000", "13:00:00,06/02/24,70.0,900"))
                   ' The Save dialog gets the file path.
                   Answer(dir & "/occ.txt", "Save")
                   Handle(main, "MI_SaveOccur_Click")
                   ' Restart asks to confirm, and OK lets it clear the tables.
                   Answer(Nothing, "OK")
                   Handle(main, "Menu_RedoItem_Click")
                   Assert.Equal(0, main.occur_table.Rows.Count)
                   Answer(dir & "/occ.txt", "Open")
                   Handle(main, "MI_LoadOccur_Click")
                   Assert.Equal({"RX01", "RX01"}, Rows(main.occur_table, "Receiver"))
                   ' Frequency keeps its text form "70.0" through the save and load.
                   Assert.Equal({"70.0"}, Rows(main.occur_table, "Frequency").Skip(1).ToArray())
                   Assert.Equal(#6/2/2024 1:00:00 PM#, main.occur_table.Rows(1)("Date & Time"))
                   Assert.Equal("2", main.LabelDetections.Text)
                   ' Loading occurrences enables Scan again, as loading raw files would.
                   Assert.True(main.ButtonScan.Enabled)
               End Sub)
    End Sub

    <Fact>
    Sub TagDoubleClickShowsThatTagsDetections()
        Ui.Run(Sub(main)
                   Dim dir = NewFolder()
                   LoadAndScan(main, dir, {"p,69,1000,T1", "p,70,1000,T2"},
                               RawFile(dir, "RX01", "12:00:00,06/01/24,69.0,1000", "12:01:00,06/01/24,70.0,1000", "12:02:00,06/01/24,70.0,1000"))
                   ' Column 0, row 1 is T2's row in the tag grid.
                   Handle(main, "DGVtags_CellDoubleClick", New DataGridViewCellEventArgs(0, 1))
                   ' After the double-click the grid shows a DataView of det_table limited to T2,
                   ' rather than the table itself.
                   Dim shown As DataView = main.DGVoccur.DataSource
                   Assert.Equal({"T2", "T2"}, shown.Cast(Of DataRowView).Select(Function(r) CStr(r("id"))).ToArray())
                   Assert.Equal(2, main.DGVoccur.Rows.Count)
               End Sub)
    End Sub
End Class
