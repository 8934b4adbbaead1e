' Converts receiver occurrence rows into tagged detections, then grades those detections and gives
' them locations. Proc_rcode_records finds the first tag_table row whose Freq equals the
' occurrence frequency and decodes the occurrence's Interval by format flag. It writes the decoded
' values back into occur_table, adds one det_table row with Confidence 4 and bumps that tag's
' Detections count. Proc_miniSUR_records instead maps the frequency through LMCfreqs_table to a
' tag frequency and matches the pulse interval within a tolerance, returning a 1-based tag
' position, maybeTELEM or -1. ButtonConfidence_Click then makes three passes over det_table: it
' drops Confidence 1 rows outside the telemetry range to 0, raises close same-tag pairs to 5, and
' copies receiver coordinates from RXloc_table.
Option Strict Off
Option Explicit On

Partial Public Class FormDPC
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns 4 after handling the first tag whose Freq equals freq. It returns -1 when no tag
    ''' matches or when the flag is not 1 to 6 or 8, so flag 7 yields -1. The parameters are
    ''' untyped, so comparisons rely on Option Strict Off conversions.
    ''' </summary>
    Private Function Proc_rcode_records(ByVal freq, ByVal rec, ByVal fr_flag)
        'fr_flag, values:
        'Bare rc:   SMRU Vid           =1 
        'Mini:      SMRUbio, Dorel, Sea=2
        'Mini:      MK-10                =3
        'Mini:      MK-5                =4
        'SiteA:     NMFS                =5
        'Mini:      Dorel_big            =6
        '           SMRU beta            =7
        '           testing small range  =8
        Dim rcde As UInteger, Sidecode As UInteger, Pi_code As UInteger = 0UI
        Dim k As UInteger
        Dim tid As String, ant As String, tlocal As Date, fr As String, int As String, extra As String
        Dim detstr As String, tl As String, tlon As String

        ' Rows below frequency 10 carry the flag as their frequency, and their fr_flag is "0".
        Select Case If(fr_flag = "0", freq, fr_flag)

            ' Case 1 splits one packed Interval value into a code (Pi_code) and a side value. Both
            ' start at 0 on each call.
            Case 1
                For k = 0 To tag_table.Rows.Count - 1
                    If freq = tag_table.Rows(k).Item("Freq") Then
                        tag_table.Rows(k).Item("Detections") += 1
                        rcde = CUInt(occur_table.Rows(rec).Item("Interval"))

                        Sidecode = 0
                        ' Values above 56320 have a high part (rcde >> 9) of at least 110, so
                        ' subtracting 110 cannot underflow. For example, 56832 gives low bits 0
                        ' and high part 111, so Pi_code = 0 + 512 * 1 = 512.
                        If rcde > 56320 Then     'converts IDX (X-file)id to Pi_code
                            Pi_code = CUInt(rcde And 511) + 512 * (CUInt(rcde >> 9) - 110)
                        ElseIf rcde < 54272 Then    'else converts Piid-formatted (rcode) to Pi_code
                            ' Below 54272 the low 9 bits are the code and the rest is the side
                            ' value, which is at most 105 here. For example, 1000 gives Pi_code
                            ' 488 and Sidecode 1. Values from 54272 to 56320 fit neither branch
                            ' and leave both at 0.
                            Pi_code = CUInt(rcde And 511)
                            Sidecode = rcde >> 9
                        End If
                        ' The decoded code replaces the raw value in occur_table, so the later
                        ' read of Interval into int picks up Pi_code. Running this again on the
                        ' same row would decode an already decoded value.
                        occur_table.Rows(rec).Item("Interval") = Pi_code   'stuff pi_code to the Interval column
                        If Sidecode < 106 Then occur_table.Rows(rec).Item("Telemetry") = Sidecode

                        tid = tag_table.Rows(k).Item("Name")
                        ant = occur_table.Rows(rec).Item("Receiver")
                        tlocal = CDate(occur_table.Rows(rec).Item("Date & Time"))
                        fr = occur_table.Rows(rec).Item("Frequency")
                        int = occur_table.Rows(rec).Item("Interval")
                        extra = occur_table.Rows(rec).Item("extra_1")
                        detstr = tag_table.Rows(k).Item("Name") & "_" & Pi_code
                        tl = occur_table.Rows(rec).Item("lat")
                        tlon = occur_table.Rows(rec).Item("lon")
                        ' The array is positional and must follow det_table's column order. Its
                        ' 12th value is the Confidence of 4 that ButtonConfidence_Click later
                        ' filters on, and detstr joins tag name and code, e.g. "T7_512".
                        det_table.Rows.Add(New Object() {tid, ant, tlocal, fr, int, Sidecode, "", extra, detstr, tl, tlon, 4, ""})
                        Return 4      'Confidence = 4
                    End If
                Next

            Case 3
                For k = 0 To tag_table.Rows.Count - 1
                    If freq = tag_table.Rows(k).Item("Freq") Then
                        tag_table.Rows(k).Item("Detections") += 1
                        rcde = CUInt(occur_table.Rows(rec).Item("Interval"))
                        ' The low 16 bits are the code and the upper bits are the side value; for
                        ' example, 131077 gives Pi_code 5 and Sidecode 2. The powers of 2 are
                        ' Doubles, and the division result is converted back to UInteger.
                        Pi_code = rcde Mod CInt(2 ^ 16)                   'low 16 bits
                        Sidecode = (rcde - Pi_code) / (2 ^ 16)
                        occur_table.Rows(rec).Item("Interval") = Pi_code
                        occur_table.Rows(rec).Item("Telemetry") = Sidecode
                        tid = tag_table.Rows(k).Item("Name")
                        ant = occur_table.Rows(rec).Item("Receiver")
                        tlocal = CDate(occur_table.Rows(rec).Item("Date & Time"))
                        fr = occur_table.Rows(rec).Item("Frequency")
                        int = occur_table.Rows(rec).Item("Interval")
                        extra = occur_table.Rows(rec).Item("extra_1")
                        detstr = tag_table.Rows(k).Item("Name") & "_" & Pi_code
                        tl = occur_table.Rows(rec).Item("lat")
                        tlon = occur_table.Rows(rec).Item("lon")
                        det_table.Rows.Add(New Object() {tid, ant, tlocal, fr, int, Sidecode, "", extra, detstr, tl, tlon, 4, ""})
                        Return 4      'Confidence = 4
                    End If
                Next

            ' Case 5, and Cases 2, 4 and 8 below, use Interval unchanged as the code. They leave
            ' occur_table untouched and write Telemetry 0 in the detection row, but still count
            ' the tag's Detections.
            Case 5
                For k = 0 To tag_table.Rows.Count - 1
                    If freq = tag_table.Rows(k).Item("Freq") Then
                        Pi_code = CUInt(occur_table.Rows(rec).Item("Interval"))
                        tag_table.Rows(k).Item("Detections") += 1
                        tid = tag_table.Rows(k).Item("Name")
                        ant = occur_table.Rows(rec).Item("Receiver")
                        tlocal = CDate(occur_table.Rows(rec).Item("Date & Time"))
                        fr = occur_table.Rows(rec).Item("Frequency")
                        int = occur_table.Rows(rec).Item("Interval")
                        extra = occur_table.Rows(rec).Item("extra_1")
                        detstr = tag_table.Rows(k).Item("Name") & "_" & Pi_code
                        tl = occur_table.Rows(rec).Item("lat")
                        tlon = occur_table.Rows(rec).Item("lon")
                        det_table.Rows.Add(New Object() {tid, ant, tlocal, fr, int, 0, "", extra, detstr, tl, tlon, 4, ""})
                        Return 4
                    End If
                Next

            Case 2, 4, 8
                For k = 0 To tag_table.Rows.Count - 1
                    If freq = tag_table.Rows(k).Item("Freq") Then
                        Pi_code = CUInt(occur_table.Rows(rec).Item("Interval"))
                        tag_table.Rows(k).Item("Detections") += 1
                        tid = tag_table.Rows(k).Item("Name")
                        ant = occur_table.Rows(rec).Item("Receiver")
                        tlocal = CDate(occur_table.Rows(rec).Item("Date & Time"))
                        fr = occur_table.Rows(rec).Item("Frequency")
                        int = occur_table.Rows(rec).Item("Interval")
                        extra = occur_table.Rows(rec).Item("extra_1")
                        detstr = tag_table.Rows(k).Item("Name") & "_" & Pi_code
                        tl = occur_table.Rows(rec).Item("lat")
                        tlon = occur_table.Rows(rec).Item("lon")
                        det_table.Rows.Add(New Object() {tid, ant, tlocal, fr, int, 0, "", extra, detstr, tl, tlon, 4, ""})
                        Return 4
                    End If
                Next

            Case 6
                For k = 0 To tag_table.Rows.Count - 1
                    If freq = tag_table.Rows(k).Item("Freq") Then
                        tag_table.Rows(k).Item("Detections") += 1
                        rcde = CUInt(occur_table.Rows(rec).Item("Interval"))
                        ' The low 8 bits are the code, and the upper bits go to Sidecode only from
                        ' 256 up; below that Sidecode stays 0. For example, 1029 gives Pi_code 5
                        ' and Sidecode 4.
                        Pi_code = rcde Mod CInt(2 ^ 8)   'low 8 bits
                        If rcde >= 256 Then Sidecode = (rcde - Pi_code) / (2 ^ 8)   'rest >> 8
                        ' NormalS256Telemetry chooses which half lands in Interval and which in
                        ' Telemetry; when False, 1029 stores Interval 4 and Telemetry 5. detstr
                        ' still uses the low byte, while the detection row's interval is read back
                        ' from Interval and so follows the swap.
                        If NormalS256Telemetry Then
                            occur_table.Rows(rec).Item("Interval") = Pi_code
                            occur_table.Rows(rec).Item("Telemetry") = Sidecode
                        Else
                            occur_table.Rows(rec).Item("Interval") = Sidecode
                            occur_table.Rows(rec).Item("Telemetry") = Pi_code
                        End If
                        tid = tag_table.Rows(k).Item("Name")
                        ant = occur_table.Rows(rec).Item("Receiver")
                        tlocal = CDate(occur_table.Rows(rec).Item("Date & Time"))
                        fr = occur_table.Rows(rec).Item("Frequency")
                        int = occur_table.Rows(rec).Item("Interval")
                        extra = occur_table.Rows(rec).Item("extra_1")
                        detstr = tag_table.Rows(k).Item("Name") & "_" & Pi_code
                        tl = occur_table.Rows(rec).Item("lat")
                        tlon = occur_table.Rows(rec).Item("lon")
                        det_table.Rows.Add(New Object() {tid, ant, tlocal, fr, int, Sidecode, "", extra, detstr, tl, tlon, 4, ""})
                        Return 4
                    End If
                Next

            Case Else
                Return -1

        End Select

        ' Reached when the chosen case scanned every tag without a frequency match.
        Return -1

    End Function

    ''' <summary>
    ''' Unlike Proc_rcode_records it adds no det_table row. It only updates tag Detections,
    ''' TelemCount and the occurrence's Interval and Frequency, and returns tagsearch + 1 for a hit,
    ''' maybeTELEM for a telemetry candidate or -1 otherwise.
    ''' </summary>
    Private Function Proc_miniSUR_records(ByVal freq, ByVal rec)       'scans probed tag list by tag_frequency, so multiple codes combined to tag list will be processed correctly
        Dim tagtype As String = ""
        Dim temp_piC As Integer, tolerance As Integer, tagsearch As Integer, LMCfreq As Integer, countLMC As Integer, correctFreq As Integer
        Try
            temp_piC = occur_table.Rows(rec).Item("Interval")
            ' With PI_div_2 at 0 no halving happens. Halving goes through CInt, which rounds
            ' halves to even, so 2501 becomes 1250. The halved value is stored before the range
            ' check, so it stays even when the row is then rejected.
            If PI_div_2 > 0 And temp_piC > PI_div_2 Then
                temp_piC = CInt(temp_piC / 2)   'for x2 devices, tag_table.interval = mark PI, not tag PI
                occur_table.Rows(rec).Item("Interval") = temp_piC
            End If

            If temp_piC < MIN_PI Or temp_piC > MAX_PI Then Return -1
            ' Adding 1 to the tolerance while using strict comparisons makes the window inclusive:
            ' a tag Interval of 1000 with interval_tolerance 5 accepts 995 to 1005.
            tolerance = interval_tolerance + 1
            For countLMC = 0 To LMCfreqs_table.Rows.Count - 1
                ' Only the text before the first dot is kept, so "150.75" maps to 150 and
                ' frequencies are matched as whole numbers.
                LMCfreq = Val(Split(LMCfreqs_table.Rows(countLMC).Item("LMCvalue"), ".")(0))
                correctFreq = Val(Split(LMCfreqs_table.Rows(countLMC).Item("tagfreq"), ".")(0))
                If freq = LMCfreq Then
                    For tagsearch = 0 To tag_table.Rows.Count - 1
                        If (correctFreq) = tag_table.Rows(tagsearch).Item("Freq") Then
                            If temp_piC < (tag_table.Rows(tagsearch).Item("Interval") + tolerance) And temp_piC > (tag_table.Rows(tagsearch).Item("Interval") - tolerance) Then
                                tag_table.Rows(tagsearch).Item("Detections") += 1
                                occur_table.Rows(rec).Item("Frequency") = correctFreq
                                Return tagsearch + 1                'this is what i mean by 'hit'  (tagsearch + 1) needed to do with multiple codes
                            ElseIf temp_piC < TEL_PI_MAX And temp_piC > TEL_PI_MIN And hasTelemetry Then 'From SUR tagfile PItype field: (t)elemetry-analog/code, (p)assive, (a)ctive, (m)ulti
                                tagtype = tag_table.Rows(tagsearch).Item("Type")
                                If tagtype = "t" Or tagtype = "p" Or tagtype = "a" Or tagtype = "m" Then
                                    occur_table.Rows(rec).Item("Frequency") = correctFreq
                                    TelemCount += 1
                                    Return maybeTELEM
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            Return -1
        End Try

        Return -1

    End Function

    ''' <summary>
    ''' The passes depend on their order: the first only touches Confidence 1 rows, the second only
    ''' rows at 2 to 5, and the third every row regardless of confidence.
    ''' </summary>
    Private Sub ButtonConfidence_Click(sender As Object, e As EventArgs) Handles ButtonConfidence.Click
        Dim counter As Integer = 0, i As Integer, max2 As Integer
        Dim pic As Integer
        Dim r_id As String, r_id_2 As String, rrx As String, rrx_2 As String
        Dim j As Integer

        Me.Cursor = Cursors.WaitCursor
        ' The form is disabled while the passes run, since their DoEvents would let a click run
        ' mid-scan.
        Me.Enabled = False
        '1. filter "clearly inside confidence range"
        Dim dv As New DataView(det_table)           'to be sorted and filtered
        dv.Sort = "Receiver, ID, Date & Time"  'for the consecutive detection (time between) part
        ' The filter compares Confidence to text, so only rows equal to 1 take part.
        dv.RowFilter = "Confidence = '1'"

        max2 = dv.Count - 1
        If max2 >= 0 Then
            ToolStripStatusLabel1.Text = "Filter Telemetry & Bare rcode"
            ToolStripProgressBar1.Value = 0
            Me.Refresh()
            ' Walked from the end, since a row set to 0 drops out of this view.
            For i = max2 To 0 Step -1
                ' The progress bar moves one step every 501 rows and wraps at 100, so it shows
                ' activity rather than a percentage. counter is not reset between passes.
                counter += 1
                If counter > 500 Then
                    counter = 0
                    ToolStripProgressBar1.Value += 1
                    If ToolStripProgressBar1.Value > 99 Then ToolStripProgressBar1.Value = 0
                    Me.Refresh()
                End If
                ' Past 10000 rows, pending UI events are processed inside this loop.
                If i > 10000 Then Application.DoEvents()

                pic = dv(i).Item("Interval")
                ' Both bounds are inclusive, so an Interval equal to teleMIN or teleMAX keeps
                ' Confidence 1.
                If pic > teleMAX Or pic < teleMIN Then
                    dv(i).Item("Confidence") = 0   'do the Telemetry value here for those with 1 confidence
                End If
            Next
        End If

        '2. confidence for consecutive detections
        dv = New DataView(det_table)           'to be sorted and filtered
        dv.Sort = "Receiver, ID, Date & Time"  'for the consecutive detection (time between) part
        ' Rows left at 1 or set to 0 by the first pass are excluded. Setting 5 keeps a row inside
        ' this filter, and Confidence is not a sort key, so indices stay stable while the loop
        ' writes.
        dv.RowFilter = "Confidence = '4' or Confidence = '2' or Confidence = '5' or Confidence = '3'"
        DGVoccur.DataSource = dv
        ' Count - 2 leaves room for the pair (i, i + 1). Fewer than two rows skip the scan.
        max2 = dv.Count - 2
        If max2 >= 0 Then
            ToolStripStatusLabel1.Text = "Confidence Scan"
            ToolStripProgressBar1.Value = 0
            Me.Refresh()
            For i = 0 To max2
                counter += 1
                If counter > 500 Then
                    counter = 0
                    ToolStripProgressBar1.Value += 1
                    If ToolStripProgressBar1.Value > 99 Then ToolStripProgressBar1.Value = 0
                    Me.Refresh()
                End If
                If i > 10000 Then Application.DoEvents()

                ' CurrentDetectionTime and NextDetectionTime are form-level fields, so they keep
                ' the last compared pair's times after the scan.
                CurrentDetectionTime = dv(i).Item("date & time")
                r_id = dv(i).Item("ID")

                If r_id <> "" Then
                    rrx = dv(i).Item("receiver")
                    NextDetectionTime = dv(i + 1).Item("date & time")
                    r_id_2 = dv(i + 1).Item("ID")

                    If r_id_2 <> "" Then   ' and IF consecutive pair of detections have IDs and are within ConfMinutes, flag them 5
                        rrx_2 = dv(i + 1).Item("receiver")
                        ' The view is sorted by receiver, then ID, then time, so a matching
                        ' neighbour is the next detection of that tag at that receiver. A row can
                        ' be raised by either neighbour, so a run of close detections all become
                        ' 5.
                        If rrx = rrx_2 And r_id = r_id_2 Then
                            ' DateDiff counts minute boundaries crossed, not elapsed time, so
                            ' 10:00:59 and 10:01:00 count as 1 minute. With ConfMinutes 10, a
                            ' count of 9 qualifies and 10 does not.
                            If Math.Abs(DateDiff(DateInterval.Minute, CurrentDetectionTime, NextDetectionTime)) < ConfMinutes Then
                                dv(i).Item("Confidence") = 5
                                dv(i + 1).Item("Confidence") = 5
                            End If
                        End If
                    End If
                End If

            Next
        End If
        ' The grid's current row is left in an edit by the writes above; end it.
        Me.BindingContext(dv).EndCurrentEdit()

        '3. Use receiver database to associate location with receiver here
        dv = New DataView(det_table)
        dv.Sort = "Date & Time"
        DGVoccur.DataSource = dv        'Nice if we can see what is happening
        ToolStripStatusLabel1.Text = "Matching Receiver Lat/Lon"    'shows work has started
        Me.Refresh()
        ' Each detection row scans the receiver list from the top, so the first RXname match wins
        ' and cost grows with detections times receivers. With an empty receiver list this pass is
        ' skipped.
        Dim RxView As New DataView(RXloc_table)
        max2 = RxView.Count - 1
        If max2 > -1 Then
            For i = 0 To dv.Count - 1
                rrx = dv(i).Item("Receiver")
                For j = 0 To max2
                    If rrx = RxView(j).Item("RXname") Then
                        dv(i).Item("lat") = RxView(j).Item("r_lat")
                        dv(i).Item("lon") = RxView(j).Item("r_lon")
                        ' r_det counts how many detections matched that receiver. Rows whose
                        ' receiver is not listed keep their existing lat and lon.
                        RxView(j).Item("r_det") += 1
                        Exit For
                    End If
                Next
            Next
        End If
        Me.BindingContext(dv).EndCurrentEdit()

        'and finish up
        DGVoccur.Columns("id").Visible = True
        ' Telemetry is shown with one decimal place.
        DGVoccur.Columns("Telemetry").DefaultCellStyle.Format = "n1"

        DGVoccur.Columns("Telemetry").Visible = True
        DGVoccur.Columns("Units").Visible = True
        DGVoccur.Columns("extra_1").Visible = True
        DGVoccur.Columns("extra_2").Visible = True
        DGVoccur.Columns("lat").Visible = True
        DGVoccur.Columns("lon").Visible = True
        DGVoccur.Columns("Confidence").Visible = True
        DGVoccur.Show()     'because users hate waiting on code to run with nothing on screen
        DGVoccur.Refresh()

        ' The button stays disabled after one run, so the passes are not repeated on already
        ' graded rows.
        ButtonConfidence.Enabled = False
        MenuItem2.Enabled = True
        Me.Enabled = True
        Me.Cursor = Cursors.Default
        ToolStripStatusLabel1.Text = ""
        ToolStripProgressBar1.Value = 0
        Me.Refresh()
    End Sub

    Private Sub ButtonSaveDetect_Click(sender As Object, e As EventArgs) Handles ButtonSaveDetect.Click
        ExportCSV()
    End Sub

    Private Sub Menu_RedoItem_Click(sender As Object, e As EventArgs) Handles Menu_Redo.Click
        ' Cancel returns before anything is cleared; only OK reaches redo.
        If MsgBox("This will clear all data, proceed?", MsgBoxStyle.OkCancel, "Start Over?") = MsgBoxResult.Cancel Then Exit Sub
        redo()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        Dim Abt As New About
        Abt.Show()
    End Sub

End Class
