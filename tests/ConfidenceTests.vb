''' <summary>
''' Drives FormDPC through a full run on one tag list and one raw file, then checks the confidence
''' ratings, receiver placement and exports that result. ScanAll clicks Scan Telemetry before
''' Confidence because the telemetry scan is what enables the confidence button, and each test works
''' in a folder of its own.
''' </summary>
Public Class ConfidenceTests
    ''' <summary>
    ''' The last entry places receiver RX01, whose latitude and longitude later appear on every
    ''' detection row and in the exports.
    ''' </summary>
    Private Shared ReadOnly Tags As String() = {"p,69,1000,T1,50", "p,70,1000,T2,50", "z,RX01,45.5N,122.6W"}

    ''' <summary>T1 on 69: two detections ten minutes apart with four telemetry rows between; T2 on 70: two, four hours apart, the first the earliest of all.</summary>
    Private Shared Function Raw(dir As String) As String
        ' Sorted by receiver, frequency and time, the 69 rows run 1000, 580, 700, 590, 750, 1000,
        ' so each inner row lies within three positions of a T1 detection a few minutes away.
        Return RawFile(dir, "RX01", "12:00:00,06/01/24,69.0,1000", "12:02:00,06/01/24,69.0,580", "12:04:00,06/01/24,69.0,700",
                       "12:06:00,06/01/24,69.0,590", "12:08:00,06/01/24,69.0,750", "12:10:00,06/01/24,69.0,1000",
                       "11:00:00,06/01/24,70.0,1000", "15:00:00,06/01/24,70.0,1000")
    End Function

    Private Shared Sub ScanAll(main As FormDPC, dir As String)
        LoadAndScan(main, dir, Tags, Raw(dir))
        main.ButtonScanTelemetry.PerformClick()
        main.ButtonConfidence.PerformClick()
    End Sub

    <Fact>
    Sub ConfidenceScanRatesPairsTelemetryAndPlacesReceivers()
        Ui.Run(Sub(main)
                   Dim dir = NewFolder()
                   ' Advanced Options narrows the telemetry range to 600..800 before the scan.
                   Answer(Sub(f As Form)
                              CType(f, FormAdvOptions).MinTelemPIUpDown.Value = 600
                              CType(f, FormAdvOptions).MaxTelemPIUpDown.Value = 800
                          End Sub, "Done")
                   Handle(main, "Menu_AdvOptions_Click")
                   ScanAll(main, dir)
                   ' Equal compares whole arrays, so {5, 5} also proves there are exactly two T1
                   ' rows at interval 1000.
                   Dim conf = Function(id As String, interval As Integer) main.det_table.Select("id = '" & id & "' AND Interval = " & interval).Select(Function(r) CInt(r("Confidence"))).ToArray()
                   Assert.Equal({5, 5}, conf("T1", 1000))
                   Assert.Equal({2, 2}, conf("T2", 1000))
                   Assert.Equal({0}, conf("T1", 580))
                   Assert.Equal({0}, conf("T1", 590))
                   ' The 700 and 750 rows are found under T1 only because the telemetry scan
                   ' copies the neighbouring tag's ID onto them, while 580 and 590 fall below the
                   ' narrowed minimum of 600.
                   Assert.Equal({1}, conf("T1", 700))
                   Assert.Equal({1}, conf("T1", 750))
                   Assert.All(Rows(main.det_table, "lat"), Sub(lat) Assert.Equal("45.5N", lat))
                   ' All eight raw rows came from RX01.
                   Assert.Equal(8, main.RXloc_table.Rows(0)("r_det"))
                   ' The confidence step disables its own button and enables MenuItem2, the
                   ' add-detection command used in FormsTests.
                   Assert.False(main.ButtonConfidence.Enabled)
                   Assert.True(main.MenuItem2.Enabled)
               End Sub)
    End Sub

    <Fact>
    Sub ExportsFollowTheFilters()
        Ui.Run(Sub(main)
                   Dim dir = NewFolder()
                   ScanAll(main, dir)
                   ' Confidence Filter 4: only the rows rated 5, header first.
                   Answer("4", "OK", dir & "/conf.csv", "Save")
                   Handle(main, "MenuItem8_Click")
                   main.ButtonSaveDetect.PerformClick()
                   Dim lines = File.ReadAllLines(dir & "/conf.csv")
                   Assert.Equal("id,Receiver,Date & Time,Frequency,Interval,Telemetry,Units,extra_1,extra_2,lat,lon,Confidence,RawCode", lines(0))
                   ' Only the two T1 detections at interval 1000 were rated 5.
                   Assert.Equal(2, lines.Length - 1)
                   Assert.All(lines.Skip(1), Sub(l) Assert.StartsWith("T1,RX01,", l))
                   Assert.All(lines.Skip(1), Sub(l) Assert.Contains(",45.5N,122.6W,5,", l))
                   ' Export Filter alone, with the confidence level back off.
                   Answer("-1", "OK", "id = 'T2' AND lat = '45.5N'", "OK", dir & "/t2.csv", "Save")
                   Handle(main, "MenuItem8_Click")
                   Handle(main, "Export_Filter_Click")
                   main.ButtonSaveDetect.PerformClick()
                   lines = File.ReadAllLines(dir & "/t2.csv")
                   ' A header plus the two T2 detections.
                   Assert.Equal(3, lines.Length)
                   Assert.All(lines.Skip(1), Sub(l) Assert.StartsWith("T2,", l))
                   ' Append adds the filtered rows without a header; the confidence level is not applied.
                   Answer("4", "OK", dir & "/t2.csv", "Open")
                   Handle(main, "MenuItem8_Click")
                   Handle(main, "MenuAppend_Click")
                   Dim appended = File.ReadAllLines(dir & "/t2.csv")
                   ' The T2 rows are rated 2, so had level 4 been applied nothing would be
                   ' appended; instead the file holds its old lines followed by the same data
                   ' lines again.
                   Assert.Equal(lines.Concat(lines.Skip(1)).ToArray(), appended)
               End Sub)
    End Sub
End Class
