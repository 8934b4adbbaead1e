''' <summary>
''' Loads tag lists and checks where each kind of line lands, that a list with a repeated name is
''' refused, that a saved list loads back unchanged, and what each restart clears or keeps. In these
''' tests p and t lines become tags, an x line's last field goes to LMCfreqs, and a z line goes to
''' the receiver locations.
''' </summary>
Public Class TagListTests
    <Fact>
    Sub LoadTagListFillsItsTables()
        Ui.Run(Sub(main)
                   Dim dir = NewFolder()
                   ' The z line's fifth field becomes r_extra.
                   LoadTags(main, WriteFile(dir, "a.lst", "p,69,1000,T1,50", "t,70,1000,T2", "x,1,69,150", "z,RX01,45.5N,122.6W,mast"))
                   Assert.Equal({"T1", "T2"}, Rows(main.tag_table, "Name"))
                   ' A tag without a fifth field has an empty FullScale.
                   Assert.Equal({"50", ""}, Rows(main.tag_table, "FullScale"))
                   Assert.Equal({"150"}, Rows(main.study_dataset.Tables("LMCfreqs"), "LMCvalue"))
                   Assert.Equal({"mast"}, Rows(main.RXloc_table, "r_extra"))
                   Assert.Same(main.tag_table, main.DGVtags.DataSource)
               End Sub)
        Ui.Run(Sub(main)
                   ' A repeated tag name reports "Data errors" and leaves the list unloaded.
                   Answer(WriteFile(NewFolder(), "b.lst", "p,69,1000,T1", "p,70,1000,T1"), "Open", Nothing, "OK")
                   Handle(main, "LoadTagList_Click")
                   ' The grid stays unbound, so nothing from the refused list is shown.
                   Assert.Null(main.DGVtags.DataSource)
               End Sub)
    End Sub

    <Fact>
    Sub SavedTagListLoadsBack()
        Ui.Run(Sub(main)
                   Dim dir = NewFolder()
                   LoadTags(main, WriteFile(dir, "a.lst", "p,69,1000,T1,50", "t,70,1000,T2", "z,RX01,45.5N,122.6W"))
                   Answer(dir & "/saved.lst", "Save")
                   Handle(main, "MI_TagListSave_Click")
                   ' The z line is written with a trailing comma for its empty r_extra, while a
                   ' tag line without FullScale gets no extra field.
                   Assert.Equal({"p,69,1000,T1,50", "t,70,1000,T2", "z,RX01,45.5N,122.6W,"}, File.ReadAllLines(dir & "/saved.lst"))
                   ' Every column of every row is joined, so the comparison covers the whole
                   ' table, not just the names.
                   Dim before = Lines(main.tag_table)
                   Answer(Nothing, "OK")
                   Handle(main, "Menu_RedoItem_Click")
                   LoadTags(main, dir & "/saved.lst")
                   Assert.Equal(before, Lines(main.tag_table))
                   Assert.Equal({"45.5N"}, Rows(main.RXloc_table, "r_lat"))
               End Sub)
    End Sub

    <Fact>
    Sub RestartClearsEveryTable()
        Ui.Run(Sub(main)
                   Dim dir = NewFolder()
                   ' A MiniSUR receiver's match and telemetry-band detection leave the telemetry count and the MiniSUR flag set.
                   LoadAndScan(main, dir, {"p,69,1000,T1", "x,1,69,150", "z,RX01,1N,2W"}, RawFile(dir, "mSUR9", "12:00:00,06/01/24,150.0,1000", "12:01:00,06/01/24,150.0,700"))
                   Assert.True(main.ButtonScanTelemetry.Enabled)
                   Answer(Nothing, "OK")
                   Handle(main, "Menu_RedoItem_Click")
                   ' Every table in study_dataset is emptied, including LMCfreqs and the receiver
                   ' locations.
                   For Each table As DataTable In main.study_dataset.Tables
                       Assert.Equal(0, table.Rows.Count)
                   Next
                   Assert.True(main.Load_Raw_Files.Enabled)
                   Assert.True(main.Load_Tag_List.Enabled)
                   Assert.True(main.Menu_AdvOptions.Enabled)
                   Assert.False(main.ButtonScanTelemetry.Enabled)
                   ' A regular receiver's saved occurrences then scan as after a fresh start.
                   Answer(WriteFile(dir, "occ.txt", " ,RX01,06/01/2024 12:00:00,69.0,1000,0,,,,,"), "Open")
                   Handle(main, "MI_LoadOccur_Click")
                   ' The tags.lst written by LoadAndScan is reloaded, because the restart cleared
                   ' the tag table.
                   LoadTags(main, dir & "/tags.lst")
                   main.ButtonScan.PerformClick()
                   Assert.Equal({"T1"}, Rows(main.det_table, "id"))
                   Assert.True(main.ButtonConfidence.Enabled)
                   ' A record at interval 1000 from a regular receiver does not enable the
                   ' telemetry scan.
                   Assert.False(main.ButtonScanTelemetry.Enabled)
               End Sub)
    End Sub

    <Fact>
    Sub RestartKeepingTheTagList()
        Ui.Run(Sub(main)
                   Dim dir = NewFolder()
                   LoadAndScan(main, dir, {"p,69,1000,T1", "x,1,69,150"}, RawFile(dir, "mSUR9", "12:00:00,06/01/24,150.0,1000", "12:01:00,06/01/24,150.0,700", "12:02:00,06/01/24,150.0,1500"))
                   Assert.True(main.ButtonScanTelemetry.Enabled)
                   Answer(Nothing, "OK")
                   ' This restart keeps the tag rows but resets each tag's Detections to 0.
                   Handle(main, "Menu_Redo_KeepTL_Click")
                   Assert.False(main.ButtonScanTelemetry.Enabled)
                   Assert.Equal({"T1"}, Rows(main.tag_table, "Name"))
                   Assert.Equal({"0"}, Rows(main.tag_table, "Detections"))
                   Assert.Equal(0, main.det_table.Rows.Count + main.occur_table.Rows.Count + main.unk_table.Rows.Count)
                   Assert.True(main.Load_Raw_Files.Enabled)
                   ' A regular receiver's saved occurrences then scan as after a fresh start.
                   Answer(WriteFile(dir, "occ.txt", " ,RX01,06/01/2024 12:00:00,69.0,1000,0,,,,,"), "Open")
                   Handle(main, "MI_LoadOccur_Click")
                   ' No tag list is loaded here, since the kept one is used for the scan.
                   main.ButtonScan.PerformClick()
                   Assert.True(main.ButtonConfidence.Enabled)
               End Sub)
    End Sub
End Class
