' Handles the main form's menu and button events: opening the help file, choosing the study
' folder, editing advanced scan settings in a modal dialog, and running the ID scan. The scan
' walks every row of occur_table. Rows whose frequency ends in .7 or .9 get their interval and
' frequency rewritten in place. Each row is then routed by the digit after the dot to f_pi_match,
' Proc_miniSUR_records or Proc_rcode_records. Rows matched or flagged through the pulse-interval
' path are appended to det_table, and rows that no path claims go to unk_table. Advanced settings
' such as PI_div_2 and LatLonNSEW are fields that the scan reads.
Partial Public Class FormDPC
    Inherits System.Windows.Forms.Form

    Private Sub LaunchHelpMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LaunchHelpMenuItem.Click

        ' The help file is looked up in a subfolder of the executable's folder, so it only opens
        ' when installed beside the program.
        Dim appPath As String = Application.StartupPath + "\SydaLor DPC\dpcsa_help.chm"
        Try
            Process.Start(appPath)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            ' After the error text, the startup folder is shown so the expected help location can
            ' be checked.
            MessageBox.Show(">" + Application.StartupPath)
        End Try
    End Sub

    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ButtonScan.Enabled = True
    End Sub

    Private Sub MenuItemSetFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemSetFolder.Click
        Dim FBD As New FolderBrowserDialog

        ' "(none)" is the label's placeholder for no folder yet; the dialog then starts at a fixed
        ' install path instead of the current project folder.
        If LabelProjectFolder.Text = "(none)" Then
            FBD.RootFolder = Environment.SpecialFolder.MyComputer
            FBD.SelectedPath = "C:\Program Files\Velnovel\SydaLor DPC\"

            If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
                StudyPath = FBD.SelectedPath
            End If
        Else
            FBD.RootFolder = Environment.SpecialFolder.MyComputer
            FBD.SelectedPath = Me.LabelProjectFolder.Text

            If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
                StudyPath = FBD.SelectedPath
            End If
        End If
        ' This runs whether or not the dialog returned OK, so on cancel the label shows whatever
        ' StudyPath already held.
        LabelProjectFolder.Text = StudyPath
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Copies the current settings into FormAdvOptions, shows it modally, then reads the edited
    ''' values back into the form's fields. ConfMinutes and interval_tolerance are only read back,
    ''' so the dialog opens with its own values for them.
    ''' </summary>
    Private Sub Menu_AdvOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Menu_AdvOptions.Click
        Dim FormADV As FormAdvOptions
        Try
            FormADV = New FormAdvOptions
            If LatLonNSEW = True Then
                FormADV.LatLonNSEW.Checked = True
            Else
                FormADV.LatLonNSEW.Checked = False
            End If
            If LatLonNSEW = False Then
                FormADV.LatLonPM.Checked = True
            End If
            FormADV.MaxTelemPIUpDown.Value = teleMAX
            FormADV.MinTelemPIUpDown.Value = teleMIN
            FormADV.MinutesSinceIDUpDown.Value = MAXminutes
            FormADV.PI_div_2UpDown.Value = PI_div_2
            ' The dialog result is not checked, so values are copied back however the dialog
            ' closes.
            FormADV.ShowDialog()
            teleMAX = FormADV.MaxTelemPIUpDown.Value
            teleMIN = FormADV.MinTelemPIUpDown.Value
            MAXminutes = FormADV.MinutesSinceIDUpDown.Value
            ConfMinutes = FormADV.ConfidenceUpDown.Value
            interval_tolerance = FormADV.NumericUpDownTolerance.Value
            PI_div_2 = FormADV.PI_div_2UpDown.Value
            ' Values below 1300 become 0, which turns off interval halving in the scan; for
            ' example, 1200 is stored as 0.
            If PI_div_2 < 1300 Then
                PI_div_2 = 0
                FormADV.PI_div_2UpDown.Value = 0
            End If
            If FormADV.LatLonNSEW.Checked Then
                LatLonNSEW = True
            Else
                LatLonNSEW = False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites Interval and Frequency of .7 and .9 rows inside occur_table, and can halve
    ''' Interval, so the changed values are what later tables and displays see. IdCount and aTelem
    ''' rise only on the fraction "0" and "9" paths.
    ''' </summary>
    Private Sub ButtonScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonScan.Click
        Dim J, counter, matched_int As Integer
        Dim freq_parts As String()
        Dim valstring As String = ""
        Dim freq As Integer = 0
        Dim aTelem As Boolean = False
        Dim tag As String
        Dim rec As String
        Dim DTG As Date
        Dim frequency As String
        Dim interval As String
        Dim extra_1, extra_2, lat, lon As String
        Dim act_pi As Integer = 0
        ToolStripStatusLabel1.Text = "Matching IDs"
        ToolStripProgressBar1.Value = 0
        Me.Refresh()
        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False
        For J = 0 To occur_table.Rows.Count - 1 'work down the whole 'occur_table'
            counter += 1
            ' The bar advances one step every 501 rows and wraps from 100 back to 0, so it shows
            ' activity rather than a percentage.
            If counter > 500 Then
                counter = 0
                ToolStripProgressBar1.Value += 1
                If ToolStripProgressBar1.Value > 99 Then
                    ToolStripProgressBar1.Value = 0
                End If
                Me.Refresh()
            End If
            ' Beyond row 10000, pending window messages are processed on every row, so the form
            ' repaints; it is disabled meanwhile, so no click runs mid-scan.
            If J > 10000 Then
                System.Windows.Forms.Application.DoEvents()
            End If
            ' For example, "150.9" splits into "150" and "9", while "150" with no dot gives one
            ' part and an empty valstring.
            freq_parts = Split(occur_table.Rows(J).Item("Frequency"), ".") 'pick out the row's 'Frequency' as 2 halves
            If freq_parts.Length > 1 Then
                valstring = freq_parts(1) 'pick out the second half (just what comes after the dot)
            Else
                valstring = ""
            End If
            matched_int = 0
            freq = Val(freq_parts(0))  'set freq to first string, convert to double precision
            ' For a .7 row, an interval below 102 maps to 3 × interval + 550, for example 100
            ' gives 850; any larger interval becomes 0. The row is then treated as fraction "0".
            If valstring = "7" Then
                valstring = "0"     're-set to no frequency modulation
                act_pi = occur_table.Rows(J).Item("Interval")
                Dim act_pi_temp As Integer = 0
                If (act_pi < 102) Then
                    act_pi_temp = (3 * act_pi) + 550
                End If
                occur_table.Rows(J).Item("Interval") = act_pi_temp
                Dim freqString As String = occur_table.Rows(J).Item("Frequency")
                ' Replace changes every ".7" in the text, so "150.7" is stored as "150.0".
                freqString = Replace(freqString, ".7", ".0")
                occur_table.Rows(J).Item("Frequency") = freqString
            End If
            If valstring = "9" Then 'is this an ACTIVE detection?
                valstring = "0" 're-set 'valstring' (will now be considered a normal pulse detect)
                act_pi = occur_table.Rows(J).Item("Interval")
                Dim act_pi_temp As Integer = 0
                ' Intervals below 601 are mapped through the ACT_PIs lookup, indexed by the
                ' interval itself; others become 0. Because valstring is reset to "0", these rows
                ' take the Case "0" path, not Case "9".
                If (act_pi < 601) Then
                    act_pi_temp = ACT_PIs(act_pi)
                End If
                occur_table.Rows(J).Item("Interval") = act_pi_temp
                Dim freqString As String = occur_table.Rows(J).Item("Frequency")
                freqString = Replace(freqString, ".9", ".0")
                occur_table.Rows(J).Item("Frequency") = freqString
            End If
            Select Case valstring
                Case "0"
                    ' Whole frequencies of 10 and up go to interval matching; 0 to 9 go to
                    ' Proc_rcode_records with valstring "0".
                    If freq > 9 Then 'this value is potentially a telemetry frequency (when matching a transmitter)
                        act_pi = occur_table.Rows(J).Item("Interval") 'immediately before calling f_pi_match, we check if 'act_pi' value
                        'exceeds PI_div_2 and needs halving
                        If PI_div_2 > 0 And act_pi > PI_div_2 Then
                            act_pi = act_pi / 2
                            occur_table.Rows(J).Item("Interval") = act_pi
                        End If
                        ' A positive result is a 1-based row number in tag_table. maybeTELEM marks
                        ' a telemetry candidate with no tag. Any other value sends the row to
                        ' unk_table.
                        ' MiniSUR detections are matched through the tag list's "x" lines.
                        matched_int = If(isMiniSUR, Proc_miniSUR_records(freq, J), f_pi_match(freq, act_pi))
                        If matched_int > 0 Then '------- If T encoder code and pulse interval matched
                            ' matched_int is 1-based, so one is subtracted to index tag_table.
                            tag = tag_table.Rows(matched_int - 1).Item("Name") '------------------------ Then set up a variable with the name of the matched transmitter ('table.name) 
                            rec = occur_table.Rows(J).Item("Receiver")
                            DTG = occur_table.Rows(J).Item("Date & Time")
                            frequency = occur_table.Rows(J).Item("Frequency")
                            interval = occur_table.Rows(J).Item("Interval")
                            extra_1 = occur_table.Rows(J).Item("extra_1")
                            extra_2 = occur_table.Rows(J).Item("extra_2")
                            lat = occur_table.Rows(J).Item("lat")
                            lon = occur_table.Rows(J).Item("lon")
                            ' The field after lon gets 2 for a tag match; in the
                            ' telemetry-candidate branch it gets maybeTELEM instead.
                            det_table.Rows.Add(tag, rec, DTG, frequency, interval, 0, "", extra_1, extra_2, lat, lon, 2, "")
                            aTelem = True
                            IdCount += 1
                        ElseIf matched_int = maybeTELEM Then ' ------------------------------------- If T-code did NOT match but pulse interval was potentially a telemetry frequency, but NOT a tag frequency (ie no tags were updated)
                            tag = " "
                            rec = occur_table.Rows(J).Item("Receiver")
                            DTG = occur_table.Rows(J).Item("Date & Time")
                            frequency = occur_table.Rows(J).Item("Frequency")
                            interval = occur_table.Rows(J).Item("Interval")
                            extra_1 = occur_table.Rows(J).Item("extra_1")
                            extra_2 = occur_table.Rows(J).Item("extra_2")
                            lat = occur_table.Rows(J).Item("lat")
                            lon = occur_table.Rows(J).Item("lon")
                            det_table.Rows.Add(tag, rec, DTG, frequency, interval, 0, "", extra_1, extra_2, lat, lon, matched_int, "")
                        Else
                            'one last possibility remains...
                            rec = occur_table.Rows(J).Item("Receiver")
                            DTG = occur_table.Rows(J).Item("Date & Time")
                            frequency = occur_table.Rows(J).Item("Frequency")
                            interval = occur_table.Rows(J).Item("Interval")
                            unk_table.Rows.Add(rec, DTG, frequency, interval) 'copy unmatched, un-ID'd row into un-ID'd detect list
                        End If
                        Continue For 'back to top of 'For' loop
                    Else 'this value is a ACT only 
                        matched_int = Proc_rcode_records(freq, J, valstring)
                        If matched_int > 0 Then
                            IdCount = IdCount + 1
                            aTelem = True
                        Else
                            rec = occur_table.Rows(J).Item("Receiver")
                            DTG = occur_table.Rows(J).Item("Date & Time")
                            frequency = occur_table.Rows(J).Item("Frequency")
                            interval = occur_table.Rows(J).Item("Interval")
                            unk_table.Rows.Add(rec, DTG, frequency, interval)
                        End If
                        Continue For
                    End If
                Case "1", "2", "3", "4", "5", "6", "8"
                    matched_int = Proc_rcode_records(freq, J, valstring)
                    ' Here any nonzero result, negative included, keeps the row out of unk_table,
                    ' and these digits never raise IdCount or set aTelem.
                    If matched_int <> 0 Then

                    Else
                        rec = occur_table.Rows(J).Item("Receiver")
                        DTG = occur_table.Rows(J).Item("Date & Time")
                        frequency = occur_table.Rows(J).Item("Frequency")
                        interval = occur_table.Rows(J).Item("Interval")
                        unk_table.Rows.Add(rec, DTG, frequency, interval)
                    End If
                    Continue For
                Case "9"
                    matched_int = Proc_rcode_records(freq, J, valstring)
                    If matched_int > 0 Then
                        IdCount = IdCount + 1
                        aTelem = True
                    Else
                        rec = occur_table.Rows(J).Item("Receiver")
                        DTG = occur_table.Rows(J).Item("Date & Time")
                        frequency = occur_table.Rows(J).Item("Frequency")
                        interval = occur_table.Rows(J).Item("Interval")
                        unk_table.Rows.Add(rec, DTG, frequency, interval)
                    End If
                    Continue For
                Case Else ' --------- valstring is empty or something other than 0, 1, 2 . . . 9 (kludge)
                    ' Rows with an empty or unexpected fraction are put in neither det_table nor
                    ' unk_table.
                    matched_int = -1
            End Select
        Next J
        ' The form is re-enabled only after the loop, so an exception inside it would leave the
        ' form disabled.
        Me.Enabled = True
        ToolStripStatusLabel1.Text = ""
        ToolStripProgressBar1.Value = 0
        Me.Refresh()
        ' TelemCount is not changed in this method, so this depends on its value before the scan.
        If TelemCount > 0 Then
            ButtonScanTelemetry.Enabled = True
        End If
        ' When anything was identified, scanning, loading and advanced options are locked, so a
        ' second scan cannot run over the already rewritten occur_table. The main grid is then
        ' switched to det_table.
        If aTelem = True Then
            If TelemCount = 0 Then
                ButtonConfidence.Enabled = True
            End If
            ButtonSaveDetect.Enabled = True
            MenuItemExportSURfile.Enabled = True
            MenuAppend.Enabled = True
            Menu_Graphic.Enabled = True
            MenuItemDisplayGraphic.Enabled = True
            ButtonScan.Enabled = False
            Load_Raw_Files.Enabled = False
            Load_Tag_List.Enabled = False
            Menu_AdvOptions.Enabled = False
            DGVoccur.DataSource = det_table
            DGVoccur.Columns("id").Visible = True
            DGVoccur.Columns("Telemetry").Visible = False
            DGVoccur.Columns("Units").Visible = False
            DGVoccur.Columns("extra_1").Visible = False
            DGVoccur.Columns("extra_2").Visible = False
            DGVoccur.Columns("lat").Visible = False
            DGVoccur.Columns("lon").Visible = False
            DGVoccur.Columns("Confidence").Visible = True
            DGVoccur.Show()
            DGVoccur.Refresh()
            DGVtags.DataSource = tag_table
            DGVtags.Columns("Detections").Visible = True
            DGVtags.Columns("FullScale").Visible = False
            DGVtags.Show()
            DGVtags.Refresh()
        End If
        Me.Cursor = Cursors.Default
        ' IdCount is never reset here, so the label shows the running total held in the field.
        LabelTags.Text = IdCount
        Me.Refresh()
    End Sub

End Class
