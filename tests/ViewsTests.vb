''' <summary>
''' Checks the viewing and option dialogs: the detection graphic, its JPEG save and filter, advanced
''' options, the unknown-record list, the project folder and the exit prompt. Each dialog is
''' answered by a queued pair, and a Sub in place of typed text lets a test read or fill the form
''' before its button is pressed.
''' </summary>
Public Class ViewsTests
    <Fact>
    Sub GraphicDrawsARowPerTag()
        Ui.Run(Sub(main)
                   Dim dir = NewFolder()
                   ' T3 has no records, so its legend row should stay empty.
                   LoadAndScan(main, dir, {"p,69,1000,T1", "p,70,1000,T2", "p,71,1000,T3"},
                               RawFile(dir, "RX01", "12:00:00,06/01/24,69.0,1000", "12:00:00,06/02/24,70.0,1000", "12:00:00,06/03/24,69.0,1000"))
                   Dim dots As New List(Of Boolean)
                   ' Each call reads the legend pixel for rows 1 to 3 and records whether it is
                   ' anything but white.
                   Dim look = Sub(f As Form)
                                  Dim image As Bitmap = CType(f, FormGraphic).PictureBox1.Image
                                  ' Each tag with detections has its legend dot at x 49, y 14 * row + 33.
                                  dots.AddRange({1, 2, 3}.Select(Function(row) image.GetPixel(49, 14 * row + 33).ToArgb() <> Color.White.ToArgb()))
                              End Sub
                   ' The graphic form is answered first, and the Sub runs while it is open. The
                   ' dialogs that the Sub's handlers open use the later pairs in order: the JPEG
                   ' path with Save, the filter text with OK, then OK for the dialog from clicking
                   ' the picture. The Nothing button closes the graphic form.
                   Answer(Sub(f As Form)
                              look(f)
                              Handle(f, "MenuSaveJPEG_Click")
                              Handle(f, "FilterStringToolStripMenuItem_Click")
                              Handle(f, "PictureBox1_Click")
                              look(f)
                          End Sub, Nothing, dir & "/g.jpg", "Save", "Confidence >>> 1", "OK", Nothing, "OK")
                   Handle(main, "MenuItemDisplayGraphic_Click")
                   ' Both readings show dots for T1 and T2 only, so the filter and the picture
                   ' click leave the legend unchanged.
                   Assert.Equal({True, True, False, True, True, False}, dots)
                   ' The saved file decodes as a JPEG image, not just a file with that extension.
                   Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, Image.FromFile(dir & "/g.jpg").RawFormat.Guid)
                   ' With no button named, the second graphic form is closed through its window.
                   Answer(Nothing, Nothing)
                   Handle(main, "Menu_Graphic_Click")
               End Sub)
    End Sub

    <Fact>
    Sub AdvancedOptionsApplyToTheNextScan()
        Ui.Run(Sub(main)
                   Dim dir = NewFolder()
                   ' Tolerance 5; PI div 2 below 1300 turns halving off, so 2000 stays unmatched.
                   Answer(Sub(f As Form)
                              CType(f, FormAdvOptions).NumericUpDownTolerance.Value = 5
                              CType(f, FormAdvOptions).PI_div_2UpDown.Value = 1200
                          End Sub, "Done")
                   Handle(main, "Menu_AdvOptions_Click")
                   LoadAndScan(main, dir, {"p,69,1000,T1"}, RawFile(dir, "RX01", "12:00:00,06/01/24,69.0,1005", "12:01:00,06/01/24,69.0,2000"))
                   ' 1005 falls within tolerance 5 of 1000.
                   Assert.Equal({"1005"}, Rows(main.det_table, "Interval"))
                   Assert.Equal({"2000"}, Rows(main.unk_table, "Interval"))
               End Sub)
    End Sub

    <Fact>
    Sub UnknownRecordsAreShownByTime()
        Ui.Run(Sub(main)
                   Dim dir = NewFolder()
                   ' The records at 80.0 and 81.0 match no tag, and the one at 81.0 is the earlier
                   ' of the two.
                   LoadAndScan(main, dir, {"p,69,1000,T1"}, RawFile(dir, "RX01", "12:00:00,06/01/24,69.0,1000", "13:00:00,06/01/24,80.0,1000", "11:00:00,06/01/24,81.0,1000"))
                   Dim shown As New List(Of String)
                   Answer(Sub(f As Form)
                              For Each row As DataGridViewRow In CType(f, DialogViewUnk).DGV_unk.Rows
                                  shown.Add(row.Cells("Frequency").Value)
                              Next
                          End Sub, "OK")
                   Handle(main, "MI_unk_Click")
                   ' The unknown list is ordered by time, not by its order in the file.
                   Assert.Equal({"81.0", "80.0"}, shown)
               End Sub)
    End Sub

    <Fact>
    Sub ProjectFolderIsWhereFileDialogsStart()
        Ui.Run(Sub(main)
                   Dim dir = NewFolder()
                   WriteFile(dir, "here.lst", "p,69,1000,T1")
                   ' The folder dialog gets the path, which is picked node by node in its tree.
                   Answer(dir, "OK")
                   Handle(main, "MenuItemSetFolder_Click")
                   Assert.Equal(dir, main.LabelProjectFolder.Text)
                   Assert.Equal(dir, main.StudyPath)
                   ' The name alone is found in the project folder.
                   LoadTags(main, "here.lst")
                   Assert.Equal({"T1"}, Rows(main.tag_table, "Name"))
               End Sub)
    End Sub

    <Fact>
    Sub ExitAsksFirst()
        Ui.Run(Sub(main)
                   Answer(Nothing, "No")
                   ' The exit prompt answered No leaves the window open.
                   Handle(main, "MenuItem7_Click")
                   Assert.True(main.Visible)
                   Answer(Nothing, "Yes")
                   ' Closing the window asks the same question, and Yes lets it close and dispose.
                   main.Close()
                   Assert.True(main.IsDisposed)
               End Sub)
    End Sub
End Class
