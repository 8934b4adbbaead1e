Partial Public Class FormDPC
    Inherits System.Windows.Forms.Form

    Private Sub ButtonScanTelemetry_Click(sender As Object, e As EventArgs) Handles ButtonScanTelemetry.Click

        Dim j, m, k As Integer
        Dim minutesSinceId As Long
        Dim minutesOffset As Long
        Dim freq As String ' frequency text
        Dim scan_freq As String ' frequency to scan
        Dim rec As String ' receiver text
        Dim scan_rec As String ' receiver to scan
        Dim telem As Integer
        Dim fscale As Integer
        Dim tagRow As DataRow

        Dim view1 As DataView
        view1 = New DataView(det_table)

        ' The search below depends on this sort: rows within TELE_SEARCH positions of a row are
        ' its nearest detections in time on the same receiver and frequency. None of the columns
        ' edited in the loop are sort keys, so row positions stay fixed while confidence and ID
        ' are rewritten.
        view1.Sort = "Receiver, Frequency, Date & Time"
        Dim co As Integer = view1.Count - 1
        Dim esteps = 0 ' slowly march the progress bar
        ToolStripStatusLabel1.Text = "Matching Telemetry"
        ToolStripProgressBar1.Value = 0 ' initialize the progress bar for this loop
        Me.Refresh()

        ' Any counts that f_pi_match added to TelemCount before this scan are discarded, so the
        ' label shows only telemetry matched here.
        TelemCount = 0      ' initialize this counter
        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False
        For j = 0 To co
            esteps = esteps + 1
            ' The bar steps once per 501 rows and wraps after 99, so it only shows activity, not
            ' the fraction done.
            If esteps > 500 Then
                esteps = 0
                ToolStripProgressBar1.Value += 1
                If ToolStripProgressBar1.Value > 99 Then
                    ToolStripProgressBar1.Value = 0
                End If
                Me.Refresh()
            End If
            ' The UI is pumped only once more than 10000 rows have been walked, to keep large
            ' tables from freezing the form. The form is disabled meanwhile, so no click runs
            ' mid-scan.
            If (j > 10000) Then
                Application.DoEvents()
            End If

            ' Only rows that f_pi_match marked as maybeTELEM are resolved. All other confidence
            ' values pass through unchanged.
            If view1.Item(j)("confidence") <> maybeTELEM Then Continue For ' walk through only those that could be telemetry
            CurrentDetectionTime = view1.Item(j)("date & time")
            freq = view1.Item(j)("frequency")
            rec = view1.Item(j)("receiver")
            m = -1 ' initialize scan results
            k = -1

            ' i counts down, so the nearest qualifying neighbour on each side is assigned last and
            ' wins. Rows already set to 1 earlier in this loop are positive, so they can anchor
            ' later telemetry rows.
            For i = TELE_SEARCH To 1 Step -1
                ' get values from view1 and assign to FirstDate, scan_freq, and scan_rec
                If j - i >= 0 Then
                    ' A positive confidence means a direct tag match. Each such row's ID must
                    ' exist in the keyed tag_table, or the Find result is Nothing and indexing it
                    ' throws.
                    If CInt(view1.Item(j - i)("confidence")) > 0 Then
                        If CStr(tag_table.Rows.Find(view1.Item(j - i)("ID"))("Type")) <> "c" Then ' make sure it's not "c" temperature compensation
                            FirstDate = view1.Item(j - i)("date & time")
                            scan_freq = view1.Item(j - i)("frequency")
                            scan_rec = view1.Item(j - i)("receiver")
                            If scan_freq = freq And scan_rec = rec Then m = j - i ' success!
                        End If
                    End If
                End If

                ' get values from view1 and assign to NextDetectionTime, scan_freq, and scan_rec
                If i + j < view1.Count Then
                    If CInt(view1.Item(j + i)("confidence")) > 0 Then
                        If CStr(tag_table.Rows.Find(view1.Item(j + i)("ID"))("Type")) <> "c" Then ' make sure it's not "c" temperature compensation
                            NextDetectionTime = view1.Item(j + i)("date & time")
                            scan_freq = view1.Item(j + i)("frequency")
                            scan_rec = view1.Item(j + i)("receiver")
                            If scan_freq = freq And scan_rec = rec Then k = j + i ' success!
                        End If
                    End If
                End If

            Next
            ' With no neighbour on the same receiver and frequency, the row is ruled out as
            ' telemetry.
            If m < 0 And k < 0 Then
                view1.Item(j)("confidence") = -1 ' no match
                Continue For
            End If
            If m < 0 Then
                ' k was defined so check time difference
                minutesOffset = Math.Abs(DateDiff(DateInterval.Minute, NextDetectionTime, CurrentDetectionTime))
                ' MAX_MINUTES_TELM is 1440 minutes (24 hours). A gap of exactly 1440 minutes is
                ' rejected.
                If minutesOffset < MAX_MINUTES_TELM Then
                    view1.Item(j)("confidence") = 1
                    ' The row takes the neighbour's tag ID before the tag type is looked up, so
                    ' the lookup below uses the borrowed ID.
                    view1.Item(j)("ID") = view1.Item(k)("ID") ' add tag id
                    ' compute pi value to telemetry code
                    telem = Int((Val(view1.Item(j)("interval")) - &H225) / 3) ' (pi - &H225) / 3
                    view1.Item(j)("telemetry") = telem
                    view1.Item(j)("units") = "percent"

                    ' Tally telemetry detection in Detections column of tag_table
                    tagRow = tag_table.Rows.Find(view1.Item(j)("ID"))
                    Dim t As String = tagRow.Item("Type") ' kind of tag
                    If t = "p" Then
                        ' convert percent value to psi and correct units
                        fscale = Val(tagRow.Item("FullScale"))
                        Dim p_cor As Decimal
                        ' For example, telem 50, p_mult 1 and FullScale 200 give 50 * 1 * 200 /
                        ' 100 = 100, in p_units.
                        p_cor = telem * p_mult * fscale / 100
                        view1.Item(j)("telemetry") = p_cor
                        view1.Item(j)("units") = p_units
                        TelemCount += 1 ' tabulate discovery
                        tagRow.Item("Detections") += 1
                    ElseIf t = "t" Then
                        ' convert percent value to celsius and correct units
                        Dim t_cor As Decimal
                        ' For example, telem 20, t_mult 0.5 and t_add -5 give 20 * 0.5 - 5 = 5, in
                        ' t_units.
                        t_cor = telem * t_mult + t_add
                        view1.Item(j)("telemetry") = t_cor
                        view1.Item(j)("units") = t_units
                        TelemCount += 1 ' tabulate discovery
                        tagRow.Item("Detections") += 1
                    ElseIf t = "c" Then
                        ' Only confidence is reset here. The ID borrowed above stays on the row.
                        view1.Item(j)("confidence") = -1 ' don't treat as telemetry tags
                    Else
                        ' Other tag types keep the raw percent value but are still counted.
                        TelemCount += 1 ' tabulate discovery
                        tagRow.Item("Detections") += 1
                    End If
                Else
                    ' no confidence points, did not have telemetry match in next 24 hours
                    view1.Item(j)("confidence") = -1 ' not telemetry
                End If

                Continue For
            End If
            ' Only an earlier neighbour matched. The time is checked against FirstDate instead.
            If k < 0 Then ' have a match but no confidence points--did not have telemetry match in next 24 hours
                minutesSinceId = Math.Abs(DateDiff(DateInterval.Minute, FirstDate, CurrentDetectionTime))
                If minutesSinceId < MAX_MINUTES_TELM Then
                    view1.Item(j)("confidence") = 1
                    view1.Item(j)("ID") = view1.Item(m)("ID") ' add tag id
                    ' compute pi value to telemetry code
                    telem = Int((Val(view1.Item(j)("interval")) - &H225) / 3) ' (pi - &H225) / 3
                    view1.Item(j)("telemetry") = telem
                    view1.Item(j)("units") = "percent"

                    ' Tally telemetry detection in Detections column of tag_table
                    tagRow = tag_table.Rows.Find(view1.Item(j)("ID"))
                    Dim t As String = tagRow.Item("Type") ' kind of tag
                    If t = "p" Then
                        ' convert percent value to psi and correct units
                        fscale = Val(tagRow.Item("FullScale"))
                        Dim p_cor As Decimal
                        p_cor = telem * p_mult * fscale / 100
                        view1.Item(j)("telemetry") = p_cor
                        view1.Item(j)("units") = p_units
                        TelemCount += 1 ' tabulate discovery
                        tagRow.Item("Detections") += 1
                    ElseIf t = "t" Then
                        ' convert percent value to celsius and correct units
                        Dim t_cor As Decimal
                        t_cor = telem * t_mult + t_add
                        view1.Item(j)("telemetry") = t_cor
                        view1.Item(j)("units") = t_units
                        TelemCount += 1 ' tabulate discovery
                        tagRow.Item("Detections") += 1
                    ElseIf t = "c" Then
                        view1.Item(j)("confidence") = -1 ' don't treat as telemetry tags
                    Else
                        TelemCount += 1 ' tabulate discovery
                        tagRow.Item("Detections") += 1
                    End If
                Else
                    ' no confidence points, did not have telemetry match in last 24 hours
                    view1.Item(j)("confidence") = -1 ' not telemetry
                End If
                Continue For
            End If

            ' a window of two detections bounding a possible telemetry was found
            minutesSinceId = Math.Abs(DateDiff(DateInterval.Minute, FirstDate, CurrentDetectionTime))
            minutesOffset = Math.Abs(DateDiff(DateInterval.Minute, NextDetectionTime, CurrentDetectionTime))
            If minutesSinceId > minutesOffset Then
                If minutesOffset < MAX_MINUTES_TELM Then
                    view1.Item(j)("confidence") = 1
                    view1.Item(j)("ID") = view1.Item(k)("ID") ' add tag id
                    ' compute pi value to telemetry code
                    telem = Int((Val(view1.Item(j)("interval")) - &H225) / 3) ' (pi - &H225) / 3
                    view1.Item(j)("telemetry") = telem
                    view1.Item(j)("units") = "percent"

                    ' Tally telemetry detection in Detections column of tag_table
                    tagRow = tag_table.Rows.Find(view1.Item(j)("ID"))
                    Dim t As String = tagRow.Item("Type") ' kind of tag
                    If t = "p" Then
                        ' convert percent value to psi and correct units
                        fscale = Val(tagRow.Item("FullScale"))
                        Dim p_cor As Decimal
                        p_cor = telem * p_mult * fscale / 100
                        view1.Item(j)("telemetry") = p_cor
                        view1.Item(j)("units") = p_units
                        TelemCount += 1 ' tabulate discovery
                        tagRow.Item("Detections") += 1
                    ElseIf t = "t" Then
                        ' convert percent value to celsius and correct units
                        Dim t_cor As Decimal
                        t_cor = telem * t_mult + t_add
                        view1.Item(j)("telemetry") = t_cor
                        view1.Item(j)("units") = t_units
                        TelemCount += 1 ' tabulate discovery
                        tagRow.Item("Detections") += 1
                    ElseIf t = "c" Then
                        view1.Item(j)("confidence") = -1 ' don't treat as telemetry tags
                    Else
                        TelemCount += 1 ' tabulate discovery
                        tagRow.Item("Detections") += 1
                    End If
                Else
                    ' no confidence points, did not have telemetry match in next 24 hours
                    view1.Item(j)("confidence") = -1 ' not telemetry
                End If
            Else
                If minutesSinceId < MAX_MINUTES_TELM Then
                    view1.Item(j)("confidence") = 1
                    view1.Item(j)("ID") = view1.Item(m)("ID") ' add tag id
                    ' compute pi value to telemetry code
                    telem = Int((Val(view1.Item(j)("interval")) - &H225) / 3) ' (pi - &H225) / 3
                    view1.Item(j)("telemetry") = telem
                    view1.Item(j)("units") = "percent"

                    ' Tally telemetry detection in Detections column of tag_table
                    Dim tagRow2 As DataRow = tag_table.Rows.Find(view1.Item(j)("ID"))
                    Dim t As String = tagRow2.Item("Type") ' kind of tag
                    If t = "p" Then
                        ' convert percent value to psi and correct units
                        fscale = Val(tagRow2.Item("FullScale"))
                        Dim p_cor As Decimal
                        p_cor = telem * p_mult * fscale / 100
                        view1.Item(j)("telemetry") = p_cor
                        view1.Item(j)("units") = p_units
                        TelemCount += 1 ' tabulate discovery
                        tagRow2.Item("Detections") += 1
                    ElseIf t = "t" Then
                        ' convert percent value to celsius and correct units
                        Dim t_cor As Decimal
                        t_cor = telem * t_mult + t_add
                        view1.Item(j)("telemetry") = t_cor
                        TelemCount += 1 ' tabulate discovery
                        tagRow2.Item("Detections") += 1
                        view1.Item(j)("units") = t_units
                    ElseIf t = "c" Then
                        view1.Item(j)("confidence") = -1 ' don't treat as telemetry tags
                    Else
                        TelemCount += 1 ' tabulate discovery
                        tagRow2.Item("Detections") += 1
                    End If
                Else
                    ' no confidence points, did not have telemetry match in last 24 hours
                    view1.Item(j)("confidence") = -1 ' not telemetry
                End If
            End If
        Next
        Me.Enabled = True

        ' now try to display the occurrence file
        DGVoccur.DataSource = view1
        ' Columns are looked up by name, so det_table must carry every column named here or this
        ' throws.
        DGVoccur.Columns("id").Visible = True
        DGVoccur.Columns("Telemetry").DefaultCellStyle.Format = "n1"
        DGVoccur.Columns("Telemetry").Visible = True
        DGVoccur.Columns("Units").Visible = True
        DGVoccur.Columns("extra_1").Visible = False ' project related information
        DGVoccur.Columns("extra_2").Visible = False ' project related information
        DGVoccur.Columns("lat").Visible = False ' system related information
        DGVoccur.Columns("lon").Visible = False ' system related information
        DGVoccur.Columns("Confidence").Visible = True
        DGVoccur.Show()
        DGVoccur.Refresh()
        Me.Cursor = Cursors.Default 'change cursor to normal type
        ' After one scan the maybeTELEM marks have been replaced, so the button is disabled and
        ' the confidence step is enabled next.
        ButtonScanTelemetry.Enabled = False
        ButtonConfidence.Enabled = True
        ToolStripStatusLabel1.Text = ""
        ToolStripProgressBar1.Value = 0
        LabelTelem.Text = TelemCount
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Classifies one detection. It returns tag row index + 1 on a frequency and interval match,
    ''' and also adds to that tag's Detections. It returns SPECIAL for frequencies outside 30..180,
    ''' maybeTELEM for a telemetry-band interval on a telemetry-type tag's frequency, and -1
    ''' otherwise.
    ''' </summary>
    Private Function f_pi_match(ByVal freq As Object, ByVal pi As Object) As Object

        Dim i As Integer
        Dim mmfuz As Integer ' min/max fuzz for plus/minus tolerance
        Dim gtype As String = "" ' tag type to be put into initialization

        ' The bounds 30 and 180 themselves fall through to the tag check.
        Select Case freq
            Case Is < 30
                Return SPECIAL ' not a tag frequency but could be telemetry
            Case Is > 180
                Return SPECIAL ' not a tag frequency but could be telemetry
            Case Else
                ' MIN_PI and MAX_PI are themselves accepted.
                If pi < MIN_PI Or pi > MAX_PI Then
                    Return -1 ' no possible confidence here
                Else
                    ' Adding 1 and then using strict comparisons makes the tolerance inclusive.
                    ' For example, Interval 800 and tolerance 2 accept whole intervals 798 to 802.
                    mmfuz = interval_tolerance + 1
                    ' Tag rows are tried in table order and the first hit returns. A
                    ' telemetry-type tag earlier on the same frequency can therefore claim a
                    ' detection before a later tag's interval is tested.
                    For i = 0 To tag_table.Rows.Count - 1
                        If freq = tag_table.Rows(i)("Freq") Then
                            If pi < tag_table.Rows(i)("Interval") + mmfuz And pi > tag_table.Rows(i)("Interval") - mmfuz Then
                                tag_table.Rows(i)("Detections") += 1 ' tally the match
                                ' A positive result is what ButtonScanTelemetry_Click treats as a
                                ' confirmed tag detection when it searches for neighbours.
                                Return i + 1 ' counting 1 - tag_table.Rows.Count (don't want a zero count because zero is used as a false result)
                            ElseIf pi < TEL_PI_MAX And pi > TEL_PI_MIN And hasTelemetry = True Then
                                gtype = tag_table.Rows(i)("Type")
                                If gtype = "t" Or gtype = "p" Or gtype = "a" Or gtype = "m" Then
                                    TelemCount += 1
                                    Return maybeTELEM
                                End If
                            End If
                        End If
                    Next
                End If
        End Select

        ' didn't find matching tag frequency & pi, return end of loop don't do anything else
        Return -1

    End Function

End Class
