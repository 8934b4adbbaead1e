Public Class FormGraphic

#Region "Variables"

    'The output graphics goes to PictureBox
    Dim outbitmap As New Bitmap(768, 176, Imaging.PixelFormat.Format32bppArgb)

    ' Picture Box Parameters - The following correspond to the horizontal bar
    Dim picturewidth As Int16     ' Width of horizontal bar representinf between start/end times
    Dim upp_left_x As Int16       ' Upper left corner of the bar
    Dim upp_left_y As Int16       ' Upper left corner of the bar
    Dim first_bar_x As Int16      ' This is the left edge of the horizontal bar
    Dim first_bar_y As Int16      ' Upper edge of the horizontal bar
    Dim orig_picturebox_height As Integer

    ' Simple color counter, increment counter determines color for each
    ' new detection of file in horizontal bars
    Dim clr As Integer

    Dim cv As DataView
    ''' <summary>
    ''' DataView RowFilter expression; the default compares Confidence with the string '1'.
    ''' </summary>
    Dim cvFilter As String = "Confidence > '1'"
    Dim sd As Date
    Dim ed As Date

    Dim tagnamespacecntr As Integer = 0

#End Region


    Private Sub FormGraphic_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Dim sDateR As Date = #1/1/2005#
        Dim eDateR As Date = DateAdd(DateInterval.Year, 5, Today)

        ' Captured before any redraw changes the height, since every resize is based on it.
        orig_picturebox_height = PictureBox1.Height

        picturewidth = 800

        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        '___________________________________________________________________________
        'Tag Events
        cv = New DataView(FormDPC.det_table)
        cv.Sort = "Date & Time"
        cv.RowFilter = cvFilter
        ' Rows are sorted by date, so item 0 is the earliest detection and the last item the
        ' latest.
        If cv.Count < 2 Then
            MsgBox("Less than minimum required data points")
            Exit Sub ' must have at least 2 detection points to display, should never happen
        End If

        DT_start.Value = sDateR
        ' The start picker moves to the first detection only if it is later than the default
        ' start.
        If cv.Item(0).Item("Date & Time") > sDateR Then
            DT_start.Value = CDate(cv.Item(0).Item("Date & Time"))
        End If

        DT_end.Value = eDateR
        If cv.Item(cv.Count - 1).Item("Date & Time") < eDateR Then
            DT_end.Value = CDate(cv.Item(cv.Count - 1).Item("Date & Time"))
        End If

        ' Copied explicitly because the ValueChanged handlers skip updating sd and ed whenever end
        ' is before start.
        sd = DT_start.Value
        ed = DT_end.Value

        Draw_Tag_Events()

    End Sub

    Sub Draw_Tag_Events()
        Try

            ' This routine is used to present each image within a timeline, chart style

            Dim i As Integer

            ' Dateadd is the running start time
            Dim dateadd As Date
            ' Timeadd is the running start time in minutes
            Dim timeadd As Long
            ' Difference between end and start and therefore end time in minutes
            Dim totaltime As Decimal

            Dim detectionCount As Integer = 0
            Dim tagCount As Integer = 0
            ' Defines the color for dates and times, other names
            Dim Solid As New SolidBrush(Color.Black)

            ' Load table of images to be processed and loop through them
            cv = New DataView(FormDPC.det_table)
            cv.Sort = "Date & Time"
            Try
                ' A bad user filter falls back to the default for this draw only; cvFilter keeps
                ' the bad text, so the message repeats on every redraw and the header prints it.
                cv.RowFilter = cvFilter
            Catch
                MsgBox("Filter error, will process default value")
                cv.RowFilter = "Confidence > '1'"
            End Try

            detectionCount = cv.Count

            Dim formGraphics As Graphics

            ' Load table of images to be processed and loop through them
            Dim filtertags As DataView
            filtertags = New DataView(FormDPC.tag_table)
            filtertags.Sort = "Detections"
            filtertags.RowFilter = "Detections > '0'"

            tagCount = filtertags.Count
            ' Height is always recomputed from orig_picturebox_height, so repeated redraws do not
            ' pile up; with 20 tags it becomes the original plus 14 * 8 = 112 pixels.
            If tagCount > 6 Then PictureBox1.Height = orig_picturebox_height +
                              14 * (tagCount - 12)
            ' Reset on every redraw because Draw_Text moves it down one row per tag.
            tagnamespacecntr = 0

            PictureBox1.Visible = True

            '           ____ ________ 
            '              |
            '           35  5/2/4       7/5/2011      go           end _____
            '            |  |          |               date           |
            '            |                            
            '          __|__ _________________________________ _____ ______ _____
            '            |
            '           14  .   .    .   .     .   .   .     .   .   .   .   .
            '            |
            '          __|__________________________________  _____ ______ _____
            '            |
            '           14  .   .    .   .     .   .   .     .   .   .   .   .
            '            |
            '            |
            '            |

            '--------------------------------------------------------------------
            ' Setup Graphics Environment within Picture Box
            '--------------------------------------------------------------------
            ' Set up graphics drawing area, establishing setup parameters
            Dim bmp As New Bitmap(900, PictureBox1.Height, Imaging.PixelFormat.Format32bppArgb)

            ' At 200 dpi a font's point size scales to more pixels: 4.5 pt is 4.5 * 200 / 72 =
            ' 12.5 pixels. Rectangle coordinates stay in pixels.
            bmp.SetResolution(200, 200)
            formGraphics = Graphics.FromImage(bmp)
            formGraphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            'Erase graph contents
            formGraphics.Clear(Color.White)

            'get start and stop date

            '------------------------------------------------------------------
            ' Run down the list of produce/tag data making a linear segment
            ' of the total time line that is a subset of
            '------------------------------------------------------------------

            dateadd = sd

            ' Defines text settings for text within the graph
            Dim xFont As New Font("Arial", 4.5)
            Dim xBrush As New SolidBrush(Color.Black)
            Dim xFormat As New StringFormat()
            upp_left_x = 0
            upp_left_y = 40

            first_bar_x = upp_left_x + 60
            first_bar_y = upp_left_y - 4

            ' Top rule at y 40, 60 + 800 = 860 pixels wide, inside the 900-pixel bitmap.
            formGraphics.FillRectangle(Solid, New Rectangle(upp_left_x, upp_left_y, first_bar_x - upp_left_x +
        picturewidth, 1))

            ' This is the gathering of the date/tag events

            ' Calculate in minutes time length of the timeline
            totaltime = DateDiff(DateInterval.Minute, sd, ed)

            ' Guards the division for ticksize; sd and ed in the same minute would divide by zero.
            If totaltime = 0 Then
                MsgBox("0 minutes beginning to end")
                formGraphics.Dispose() : bmp.Dispose() : xFont.Dispose() : xBrush.Dispose() : xFormat.Dispose() : Solid.Dispose()
                Exit Sub
            End If

            ' This sets the size of each vertical tick as a ration of the picturebox
            ' picture width and the total time duration
            Dim ticksize As Decimal = picturewidth / totaltime


            ' One extra row so the vertical lines reach past the last tag: height 5 + 14 *
            ' tagCount.
            Call Draw_Vert_Lines(ticksize, tagCount + 1, formGraphics)

            draw_dates(formGraphics)

            Me.Refresh()

            '-------------------------------------------------------------------------
            ' Draw indicator of tag as vertical mark
            '-------------------------------------------------------------------------
            For j = 1 To tagCount
                ' Creation of colorful ellipse for notable tag, seen in bar
                Dim brush As SolidBrush
                ' clr is class-level and never reset, so a tag's colour depends on how many rows
                ' were drawn before, including earlier redraws.
                brush = New SolidBrush(SetQBColor(j))
                ' Legend dot for row j sits at y = 14 * j + 28, the same row as its detection
                ' marks; j = 1 gives 42.
                formGraphics.FillEllipse(brush, New Rectangle(first_bar_x - 16, 14 * j + (upp_left_y - 12), 10, 10))

                ' Loop through all images examined
                For i = 1 To detectionCount
                    Try
                        dateadd = CDate(cv.Item(i - 1).Item("Date & Time"))
                        If dateadd > ed Or dateadd < sd Then Continue For
                    Catch
                        ' Will catch object created because no lables identified
                        Continue For
                    End Try

                    ' Minutes from sd times ticksize give the x offset. For a 10-day range, 14400
                    ' minutes and ticksize 800 / 14400; a detection 5 days in sits at 60 + 400 - 5
                    ' = 455, and the -5 centres the 10-pixel mark.
                    timeadd = DateDiff(DateInterval.Minute, sd, dateadd)

                    ' Only detections whose ID equals this tag's Name are drawn on its row.
                    If filtertags.Item(j - 1).Item("Name") = cv.Item(i - 1).Item("ID") Then

                        formGraphics.FillEllipse(brush, _
                                             New Rectangle(System.Convert.ToInt16((first_bar_x + (timeadd * ticksize)) - 5), _
                                             14 * j + (upp_left_y - 12), 10, 10))

                    End If
                Next
                brush.Dispose()

                ' Draw_Text advances tagnamespacecntr by 14, so it must run before
                ' Draw_Horiz_Lines, which draws the separator at the advanced offset, below this
                ' tag's name.
                Call Draw_Text(j, i, filtertags.Item(j - 1).Item("Name"), formGraphics)


                Call Draw_Horiz_Lines(i, j, formGraphics)
            Next

            formGraphics.Dispose()


            xFont.Dispose()
            xBrush.Dispose()
            xFormat.Dispose()
            Solid.Dispose()

            PictureBox1.Image = bmp
            ' The Save As JPEG menu writes this bitmap; before any successful draw it is the blank
            ' 768 x 176 one. The one it replaces is no longer shown.
            outbitmap.Dispose()
            outbitmap = bmp

        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try
    End Sub

    Private Sub Draw_Vert_Lines(ByVal ticksize As Decimal, ByVal nt As Integer, ByRef formGraphics As Graphics)

        '-------------------------------------------------------------------------
        ' This draws the top line of timeline with the vertical hash "six" marks
        '-------------------------------------------------------------------------

        Dim totaltime As Decimal = CDec(DateDiff(DateInterval.Day, sd, ed))

        Dim day As Int16
        Dim sdTime As Date = New Date(sd.Year, sd.Month, sd.Day, 0, 0, 1)
        sdTime = sdTime.AddDays(1)
        ' Minutes from sd to just after the next midnight. For sd at 18:00 this is 360, so min2 is
        ' the x of the first midnight line.
        Dim min1 As Decimal = DateDiff(DateInterval.Minute, sd, sdTime)
        Dim min2 As Int32
        Try
            min2 = CInt(first_bar_x + (min1 * ticksize))
        Catch
        End Try


        ' Defines the color for dates and times, other names
        Dim RegBrush As New SolidBrush(Color.Black)
        ' Defines the color for previous-day detections
        Dim GrayBrush As New SolidBrush(Color.DarkGray)
        ' Creation of set of vertical hash marks and beginning/end of timeline 
        '   (seen in top line of chart)

        'draw far left vertical line
        formGraphics.FillRectangle(RegBrush, New Rectangle(first_bar_x, first_bar_y, 2, _
        5 + (14 * (nt - 1))))
        'draw far right vertical line
        formGraphics.FillRectangle(RegBrush, New Rectangle(first_bar_x + picturewidth, first_bar_y, 2, _
            5 + (14 * (nt - 1))))
        'draw midnight vertical line

        formGraphics.FillRectangle(GrayBrush, New Rectangle(min2, first_bar_y, 1, _
            5 + (14 * (nt - 1))))

        ' Here totaltime is whole days, not minutes; each further gray line sits one day (1440
        ' minutes) to the right of min2.
        For day = 1 To totaltime - 1
            formGraphics.FillRectangle(GrayBrush, New Rectangle(CInt((min2 + (day * (1440 * ticksize)))), first_bar_y, 1, _
            5 + (14 * (nt - 1))))
        Next
        RegBrush.Dispose() : GrayBrush.Dispose()

    End Sub

    Private Sub Draw_Horiz_Lines(ByVal i As Integer, ByVal j As Integer, ByRef formGraphics As Graphics)

        '-------------------------------------------------------------------------
        ' Draw long horizontal line of each new tag type
        '-------------------------------------------------------------------------

        Dim RegBrush As New SolidBrush(Color.Black)

        ' draw middle line for bar
        formGraphics.FillRectangle(RegBrush, New Rectangle(upp_left_x, upp_left_y + tagnamespacecntr, _
            first_bar_x - upp_left_x + picturewidth, 1))
        RegBrush.Dispose()

    End Sub

    ' dates drawn on both rows
    Private Sub draw_dates(ByRef formGraphics As Graphics)


        ' Defines text settings for text within the graph
        Dim xFont As New Font("Arial", 4.0)
        ' Defines the color for dates and times, other names
        Dim xBrush As New SolidBrush(Color.Black)
        Dim xFormat As New StringFormat()
        ' Creation of "start" date (seen in graph)
        'draw the actual date on top row of chart
        formGraphics.DrawString(sd.ToShortDateString, xFont, xBrush, _
            first_bar_x - 30, first_bar_y - 35, xFormat)

        formGraphics.DrawString("Filter: " & cvFilter, xFont, xBrush, _
            first_bar_x + picturewidth / 2 - 50, first_bar_y - 35, xFormat)
        ' Creation of "end" date (seen in graph)

        formGraphics.DrawString(ed.ToShortDateString, xFont, xBrush, _
            first_bar_x + picturewidth - 30, first_bar_y - 35, xFormat)
        xFont.Dispose() : xBrush.Dispose() : xFormat.Dispose()

    End Sub

    'this draws the text of having that found
    Private Sub Draw_Text(ByVal i As Integer, ByVal j As Integer, ByVal s As String, ByRef formGraphics As  _
        Graphics)

        ' Defines text settings for text within the graph
        Dim xFont As New Font("Arial", 4.5)
        ' Defines the color for dates and times, other names
        Dim xBrush As New SolidBrush(Color.Black)
        ' Creation of word text, words seen in timeline
        Dim tag_text_y As Single = upp_left_y + tagnamespacecntr
        tagnamespacecntr += 14
        Dim xFormat As New StringFormat()

        'draw left of word and below above bar
        formGraphics.DrawString(s, xFont, xBrush, upp_left_x, tag_text_y, xFormat)
        xFont.Dispose() : xBrush.Dispose() : xFormat.Dispose()

    End Sub

    Private Function SetQBColor(ByVal i As Object) As Color
        ' Setup simple increment loop through colors

        clr += 1

        If clr = 16 Then clr = 0
        ' clr cycles 1 to 14 then 0, never 15, which QBColor maps to white and would vanish on the
        ' white background.
        If clr = 15 Then clr = 0

        ' QBColor gives an alpha of 0; adding &HFF000000 makes the colour opaque, and no overflow
        ' occurs because QBColor stays below &H1000000.
        Return (Color.FromArgb(QBColor(clr) + &HFF000000))

    End Function

    Private Sub FormGraphicClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    ''' <summary>
    ''' Date and filter changes take effect only on the next click here; their handlers don't
    ''' redraw.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Draw_Tag_Events()
    End Sub

    Private Sub MenuSaveJPEG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSaveJPEG.Click
        Dim oSaveFileDialog As New SaveFileDialog
        Dim sSaveFileName As String
        Dim eDialogResult As DialogResult

        oSaveFileDialog.Filter = "JPEG Files (*.jpg)|*.jpg"
        oSaveFileDialog.DefaultExt = ".jpg"
        oSaveFileDialog.InitialDirectory = FormDPC.StudyPath
        eDialogResult = oSaveFileDialog.ShowDialog()
        If eDialogResult = Windows.Forms.DialogResult.OK Then
            If eDialogResult = 0 Then
                GoTo ExitSave
            End If
            sSaveFileName = oSaveFileDialog.FileName
            If sSaveFileName <> "" Then
                ' Save the image to a file
                outbitmap.Save(sSaveFileName, Imaging.ImageFormat.Jpeg)
            End If
        End If
ExitSave:
    End Sub

    Private Sub DT_start_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT_start.ValueChanged
        ' On rejection sd keeps its old value while the picker shows the new one.
        If DT_end.Value < DT_start.Value Then
            MsgBox("End occurs before start")
            Exit Sub
        End If
        sd = DT_start.Value

    End Sub

    Private Sub DT_end_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DT_end.ValueChanged
        ' On rejection ed keeps its old value while the picker shows the new one.
        If DT_end.Value < DT_start.Value Then
            MsgBox("Start occurs after end")
            Exit Sub
        End If
        ed = DT_end.Value

    End Sub

    Private Sub FilterStringToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles FilterStringToolStripMenuItem.Click
        ' Cancel returns an empty string, which clears the RowFilter so every detection row is
        ' drawn.
        cvFilter = InputBox("Enter Filter String:", "Filter String", cvFilter)

    End Sub


End Class
