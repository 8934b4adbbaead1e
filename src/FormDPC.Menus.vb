' Menu and grid handlers that switch the occurrence grid between views, save and load tag lists
' and occurrence files, export detections to CSV, and set unit factors. Every handler works on
' state shared across the partial class: the tables tag_table, RXloc_table, occur_table, det_table
' and unk_table, the writer _saveWriter, and settings such as ExportFilter, ConfidenceFilter,
' p_mult, t_mult and t_add. The export paths build a DataView over det_table, apply a row filter,
' sort it by "Date & Time" and write one comma-joined line per row. The unit menus keep one choice
' checked in each group and recompute the factor from both groups, so the groups can be clicked in
' either order. redo and redo_keepTL return the form to its pre-load state by clearing tables,
' rebinding the grids and disabling the actions that need data.
Imports System.IO
Imports System.Text

Partial Public Class FormDPC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Picks what DGVoccur shows from the double-clicked row of DGVtags. A real row with a
    ''' non-empty Name shows that tag's detections. The index equal to RowCount shows the unknown
    ''' table. Any other index, such as -1 for a header double-click, shows every detection. A real
    ''' row whose Name is empty does nothing.
    ''' </summary>
    Private Sub DGVtags_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGVtags.CellDoubleClick
        Dim d_view As DataView
        Dim view_filter As String
        Dim rowIndex As Integer

        rowIndex = e.RowIndex
        ' Both bounds are checked before the grid is indexed, because -1 or RowCount would make
        ' DGVtags.Item throw.
        If rowIndex > -1 And rowIndex < DGVtags.RowCount Then
            Dim id As String = DGVtags.Item("Name", rowIndex).Value
            Dim detects As Integer = DGVtags.Item("Detections", rowIndex).Value
            If id <> "" Then
                ' A zero count means det_table has no rows for this id, so the user is told and
                ' the grid keeps its current view.
                If detects = 0 Then
                    MsgBox("No Records available for this ID")
                    Exit Sub
                End If

            d_view = New DataView(det_table)
            d_view.Sort = "Date & Time"
                ' Single quotes are doubled so the id stays inside the filter's string literal.
                ' For example, A'1 becomes id = 'A''1'.
                view_filter = "id = '" & id.Replace("'", "''") & "'"
                d_view.RowFilter = view_filter
            ' The columns below are made visible after binding, because they can only be reached
            ' once the new DataSource has created them. The "n1" format shows Telemetry with one
            ' decimal place.
            DGVoccur.DataSource = d_view
            DGVoccur.Columns("id").Visible = True
            DGVoccur.Columns("Telemetry").DefaultCellStyle.Format = "n1"
            DGVoccur.Columns("Telemetry").Visible = True
            DGVoccur.Columns("Units").Visible = True
            DGVoccur.Columns("extra_1").Visible = True
            DGVoccur.Columns("extra_2").Visible = True
            DGVoccur.Columns("lat").Visible = True
            DGVoccur.Columns("lon").Visible = True
            DGVoccur.Columns("Confidence").Visible = True
            DGVoccur.Show()
            DGVoccur.Refresh()
            End If
            ' Leaves here even when the Name is empty, so a real row never falls through to the
            ' all-detections view below.
            Exit Sub
        End If


        ' This case is reached only when the index equals RowCount, because the in-range case
        ' above has already exited. It shows unk_table unfiltered, with its own column set.
        If rowIndex = DGVtags.RowCount Then
            d_view = New DataView(unk_table)
            d_view.Sort = "Date & Time"
            d_view.RowFilter = ""
            DGVoccur.DataSource = d_view
            DGVoccur.Columns("Receiver").Visible = True
            DGVoccur.Columns("Date & Time").Visible = True
            DGVoccur.Columns("Frequency").Visible = True
            DGVoccur.Columns("Interval").Visible = True
            DGVoccur.Show()
            DGVoccur.Refresh()
            Exit Sub
        End If

        ' Fallback for the remaining indexes. The view is bound over det_table with no filter, so
        ' every id appears, sorted by time.
        d_view = New DataView(det_table)
        d_view.Sort = "Date & Time"
        DGVoccur.DataSource = d_view
        d_view.RowFilter = "" 'show all ids
        DGVoccur.Columns("id").Visible = True
        DGVoccur.Columns("Telemetry").DefaultCellStyle.Format = "n1"
        DGVoccur.Columns("Telemetry").Visible = True
        DGVoccur.Columns("Units").Visible = True
        DGVoccur.Columns("extra_1").Visible = True
        DGVoccur.Columns("extra_2").Visible = True

        DGVoccur.Columns("lat").Visible = True
        DGVoccur.Columns("lon").Visible = True
        DGVoccur.Columns("Confidence").Visible = True
        DGVoccur.Show()
        DGVoccur.Refresh()

    End Sub

    ''' <summary>
    ''' Writes the tag list and the receiver list to one .lst file, one line per row, overwriting
    ''' the chosen file. For example, a tag row gives Type,Freq,interval,Name and adds ,fullscale
    ''' only when fullscale is not empty. A receiver row gives z,RXname,r_lat,r_lon,r_extra.
    ''' </summary>
    Private Sub TagListSave()
        Dim SaveFileDialog1 As New SaveFileDialog
        SaveFileDialog1.Filter = "Taglist Files (*.lst)|*.lst"
        SaveFileDialog1.DefaultExt = ".lst"
        SaveFileDialog1.FileName = ""
        SaveFileDialog1.InitialDirectory = StudyPath
        If (SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            SaveFileName = SaveFileDialog1.FileName
            If (SaveFileName <> "") Then
                Try

                    ' The writer is kept in the shared _saveWriter field and closed after the Try,
                    ' so it is closed both after success and after a caught error.
                    _saveWriter = New StreamWriter(SaveFileName)
                    Dim sb As New StringBuilder

                    For Each row As DataRow In tag_table.Rows
                        ' A new builder for each row, so no text carries over from the previous
                        ' line.
                        sb = New StringBuilder
                        sb.Append(row("Type")).Append(",")
                        sb.Append(row("Freq")).Append(",")
                        sb.Append(row("interval")).Append(",")
                        sb.Append(row("Name"))
                        If row("fullscale") <> "" Then sb.Append(",").Append(row("fullscale"))
                        _saveWriter.WriteLine(sb.ToString)
                    Next

                    ' Receiver lines follow all tag lines, and the leading "z" field marks them
                    ' apart from tag lines.
                    For Each row As DataRow In RXloc_table.Rows
                        sb = New StringBuilder
                        sb.Append("z").Append(",")
                        sb.Append(row("RXname")).Append(",")
                        sb.Append(row("r_lat")).Append(",")
                        sb.Append(row("r_lon")).Append(",")
                        sb.Append(row("r_extra"))

                        _saveWriter.WriteLine(sb.ToString)
                    Next

                Catch ex As Exception
                    MessageBox.Show(ex.Message)

                End Try
                ' Runs whether or not writing failed, so the file handle is released in both
                ' cases.
                If _saveWriter IsNot Nothing Then _saveWriter.Close()

            End If
        End If
    End Sub


    Private Sub MI_TagListSave_Click(sender As System.Object, e As System.EventArgs) Handles MI_TagListSave.Click
        TagListSave()

    End Sub


    ''' <summary>
    ''' PSI uses factor 1 whichever water type is checked.
    ''' </summary>
    Private Sub Menu_psi_Click(sender As System.Object, e As System.EventArgs) Handles Menu_psi.Click
        Menu_psi.Checked = True
        Menu_feet.Checked = False
        Menu_meters.Checked = False
        p_units = "PSI"
        p_mult = 1
    End Sub

    ''' <summary>
    ''' Uses the factor for the water type checked now. Switching water type later recomputes it in
    ''' Menu_FreshWater_Click or Menu_SaltWater_Click.
    ''' </summary>
    Private Sub Menu_feet_Click(sender As System.Object, e As System.EventArgs) Handles Menu_feet.Click
        Menu_psi.Checked = False
        Menu_feet.Checked = True
        Menu_meters.Checked = False
        p_units = "feet"
        If Menu_FreshWater.Checked = True Then
            p_mult = 2.307D
        Else
            ' The salt-water factor equals the fresh-water one divided by 1.025: 2.307 / 1.025 =
            ' 2.25073170731707.
            p_mult = 2.25073170731707D
        End If
    End Sub

    Private Sub Menu_meters_Click(sender As System.Object, e As System.EventArgs) Handles Menu_meters.Click
        Menu_psi.Checked = False
        Menu_feet.Checked = False
        Menu_meters.Checked = True
        p_units = "meters"
        If Menu_FreshWater.Checked = True Then
            p_mult = 0.7031D
        Else
            ' The same ratio as for feet: 0.7031 / 1.025 = 0.685951219512195.
            p_mult = 0.685951219512195D
        End If
    End Sub

    ''' <summary>
    ''' Recomputes p_mult for whichever pressure unit is checked. When neither PSI nor feet is
    ''' checked, the meters factor is used. p_units is left unchanged.
    ''' </summary>
    Private Sub Menu_FreshWater_Click(sender As System.Object, e As System.EventArgs) Handles Menu_FreshWater.Click
        Menu_FreshWater.Checked = True
        Menu_SaltWater.Checked = False
        If Menu_psi.Checked = True Then
            p_mult = 1
        ElseIf Menu_feet.Checked = True Then
            p_mult = 2.307D
        Else
            p_mult = 0.7031D
        End If
    End Sub

    ''' <summary>
    ''' Mirror of Menu_FreshWater_Click with the salt-water factors. The two handlers must keep the
    ''' same constants as the unit handlers, or the result would depend on click order.
    ''' </summary>
    Private Sub Menu_SaltWater_Click(sender As System.Object, e As System.EventArgs) Handles Menu_SaltWater.Click
        Menu_FreshWater.Checked = False
        Menu_SaltWater.Checked = True
        If Menu_psi.Checked = True Then
            p_mult = 1
        ElseIf Menu_feet.Checked = True Then
            p_mult = 2.25073170731707D
        Else
            p_mult = 0.685951219512195D
        End If
    End Sub

    ''' <summary>
    ''' Sets the temperature unit label and its linear pair t_mult and t_add together, so the three
    ''' always change at the same time.
    ''' </summary>
    Private Sub Menu_degC_Click(sender As System.Object, e As System.EventArgs) Handles Menu_degC.Click
        Menu_degC.Checked = True
        Menu_degF.Checked = False
        t_units = "degC"
        t_mult = -0.5D
        t_add = 45
    End Sub

    Private Sub Menu_degF_Click(sender As System.Object, e As System.EventArgs) Handles Menu_degF.Click
        Menu_degC.Checked = False
        Menu_degF.Checked = True
        t_units = "degF"
        ' This pair equals the degC pair passed through F = 1.8C + 32: 1.8 × -0.5 = -0.9, and 1.8
        ' × 45 + 32 = 113.
        t_mult = -0.9D
        t_add = 113
    End Sub


    Private Sub MenuItemExportSURfile_Click(sender As System.Object, e As System.EventArgs) Handles MenuItemExportSURfile.Click
        ExportCSV()

    End Sub

    ''' <summary>
    ''' Full reset. It empties the tag, receiver, frequency, occurrence, detection and unknown tables. It
    ''' also disables every action that needs loaded data until files are loaded again.
    ''' </summary>
    Private Sub redo()
        'clear all tables
        number_of_tags = 0
        ' Counters go back to zero so that later loads count from scratch.
        DetCount = 0
        IdCount = 0
        TelemCount = 0
        isMiniSUR = False
        file_error = False
        taglistfileloaded = False
        ButtonScan.Enabled = False
        ButtonConfidence.Enabled = False
        ButtonScanTelemetry.Enabled = False
        Menu_Graphic.Enabled = False
        MenuItemDisplayGraphic.Enabled = False
        MenuItemExportSURfile.Enabled = False
        MenuAppend.Enabled = False

        ' Clear removes the rows but keeps each table's columns, so the grids can be rebound to
        ' the same tables below.
        tag_table.Clear()
        RXloc_table.Clear()
        LMCfreqs_table.Clear()
        occur_table.Clear()
        det_table.Clear()
        unk_table.Clear()


        DGVtags.DataSource = tag_table
        DGVoccur.DataSource = occur_table

        Menu_AdvOptions.Enabled = True
        Load_Raw_Files.Enabled = True
        Load_Tag_List.Enabled = True
        LabelFileName.Text = ""
        LabelDetections.Text = ""
        LabelTags.Text = ""
        LabelTelem.Text = ""

        DGVtags.Show()
        DGVoccur.Show()
        DGVtags.Refresh()

    End Sub

    ''' <summary>
    ''' Partial reset that keeps tag_table and RXloc_table, zeroes each tag's detection count, and
    ''' clears the detection tables. Unlike redo, it leaves taglistfileloaded and Load_Tag_List as
    ''' they are.
    ''' </summary>
    Private Sub redo_keepTL()
        'clear all data but keep taglist
        DetCount = 0
        IdCount = 0
        TelemCount = 0
        isMiniSUR = False

        ' Walks the first number_of_tags rows. number_of_tags must not exceed tag_table's row
        ' count, or Rows(indx) throws.
        For indx = 0 To number_of_tags - 1
            tag_table.Rows(indx).Item("Detections") = 0
        Next

        file_error = False
        ButtonScan.Enabled = False
        ButtonConfidence.Enabled = False
        ButtonScanTelemetry.Enabled = False
        Menu_Graphic.Enabled = False
        MenuItemDisplayGraphic.Enabled = False
        MenuItemExportSURfile.Enabled = False
        MenuAppend.Enabled = False


        occur_table.Clear()
        det_table.Clear()
        unk_table.Clear()


        DGVtags.DataSource = tag_table
        DGVoccur.DataSource = occur_table

        Menu_AdvOptions.Enabled = True
        Load_Raw_Files.Enabled = True
        LabelFileName.Text = ""
        LabelDetections.Text = ""
        LabelTags.Text = ""
        LabelTelem.Text = ""

        DGVtags.Show()
        DGVoccur.Show()
        DGVtags.Refresh()

    End Sub

    ''' <summary>
    ''' Opens a new modal graphic dialog. Any exception from building or showing it is shown as a
    ''' message instead of leaving the handler.
    ''' </summary>
    Private Sub Menu_Graphic_Click(sender As System.Object, e As System.EventArgs) Handles Menu_Graphic.Click
        Try

            Dim FormGraphicDialog As FormGraphic = New FormGraphic
            FormGraphicDialog.ShowDialog()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub MenuItemDisplayGraphic_Click(sender As System.Object, e As System.EventArgs) Handles MenuItemDisplayGraphic.Click
        Try

            Dim FormDialog As FormGraphic = New FormGraphic
            FormDialog.ShowDialog()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Proceeds on any answer except Cancel. With OkCancel, that means only OK.
    ''' </summary>
    Private Sub Menu_Redo_KeepTL_Click(sender As Object, e As System.EventArgs) Handles Menu_Redo_KeepTL.Click
        Dim response As Microsoft.VisualBasic.MsgBoxResult
        response = MsgBox("This will clear all data, but keep TagList, proceed?", MsgBoxStyle.OkCancel, "Start Over, Keep TL?")

        If response <> MsgBoxResult.Cancel Then
            redo_keepTL()
        End If
    End Sub

    ''' <summary>
    ''' The current filter is offered as the default. Whatever text comes back replaces it, and
    ''' ExportCSV and MenuAppend apply it only when it is not empty.
    ''' </summary>
    Private Sub Export_Filter_Click(sender As Object, e As System.EventArgs) Handles Export_Filter.Click
        ExportFilter = InputBox("Enter Filter String:", "Filter String", ExportFilter)

    End Sub

    ''' <summary>
    ''' Exports det_table to a CSV with a header line of all column names. The rows are filtered,
    ''' sorted by "Date &amp; Time", and written in det_table's column order. The suggested file
    ''' name is currentRX followed by _processed.csv.
    ''' </summary>
    Private Sub ExportCSV()
        Dim SaveFileDialog1 As New SaveFileDialog
        Dim d_view As DataView
        Dim separator As String
        Dim indx As Integer
        Dim val = ""
        Dim conf = ""
        SaveFileDialog1.Filter = "Text Files (*.csv)|*.csv"
        SaveFileDialog1.DefaultExt = ".csv"
        SaveFileDialog1.InitialDirectory = StudyPath
        SaveFileDialog1.FileName = currentRX & "_processed.csv"
        If (SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            SaveFileName = SaveFileDialog1.FileName
            If (SaveFileName <> "") Then

                ' Values 0 to 3 give the matching threshold, and any higher value uses 4. For
                ' example, 7 gives "Confidence > 4". A value of -1 or below leaves conf empty and
                ' skips the confidence filter.
                If ConfidenceFilter > -1 Then
                    Select Case ConfidenceFilter
                        Case 0
                            conf = "Confidence > 0"
                        Case 1
                            conf = "Confidence > 1"
                        Case 2
                            conf = "Confidence > 2"
                        Case 3
                            conf = "Confidence > 3"
                        Case Else
                            conf = "Confidence > 4"

                    End Select

                End If

                d_view = New DataView(det_table)
                Try
                    If ExportFilter <> "" Then
                        d_view.RowFilter = Me.ExportFilter
                    End If
                    ' Assigning RowFilter a second time replaces the export filter. When
                    ' ConfidenceFilter is above -1, only the confidence condition is applied.
                    If ConfidenceFilter > -1 Then
                        d_view.RowFilter = conf
                    End If
                Catch
                    MsgBox("Filter error, will export all records")
                End Try

                Try
                    _saveWriter = New StreamWriter(SaveFileName)
                    Dim sb As New StringBuilder
                    separator = ""
                    ' The header and each data line walk det_table.Columns in the same order, so
                    ' fields line up under their column names.
                    For Each column As DataColumn In det_table.Columns
                        sb.Append(separator).Append(column.ColumnName)
                        separator = ","
                    Next
                    _saveWriter.WriteLine(sb.ToString)

                    separator = ""

                    ' The sort is set after the filter, so indexes 0 to Count - 1 walk only the
                    ' kept rows, in time order.
                    d_view.Sort = "Date & Time"
                    For indx = 0 To d_view.Count - 1
                        separator = ""
                        sb = New StringBuilder
                        For Each column As DataColumn In det_table.Columns
                            val = d_view(indx).Item(column.ColumnName)
                            ' Non-empty RawCode values get a 0x prefix. For example, 1A2B is
                            ' written as 0x1A2B.
                            If column.ColumnName = "RawCode" And val <> "" Then val = "0x" & val
                            sb.Append(separator).Append(val)
                            separator = ","
                        Next
                        _saveWriter.WriteLine(sb.ToString)
                    Next

                    _saveWriter.Close()
                Finally
                    If _saveWriter IsNot Nothing Then
                        _saveWriter.Close()

                    End If


                End Try

            End If

        End If

    End Sub

    ''' <summary>
    ''' Appends the rows of det_table kept by ExportFilter to an existing CSV chosen by the user. It
    ''' writes no header and does not apply ConfidenceFilter. RawCode is written as stored, without
    ''' the 0x prefix that ExportCSV adds.
    ''' </summary>
    Private Sub MenuAppend_Click(sender As Object, e As System.EventArgs) Handles MenuAppend.Click
        Dim recordCount As Integer = 0
        Dim recordsFile As String = ""
        Dim indx As Integer
        Dim openFile As New OpenFileDialog
        Dim d_view As New DataView
        Dim separator As String = ""
        Dim val As String = ""
        LabelFilePrefix.Text = "Append to Existing File"
        LabelFileName.Text = ""
        Me.Refresh()

        ' Set OpenFileDialog properties.
        openFile.Multiselect = False
        openFile.Filter = "csv Files (*.csv)|*.csv"
        openFile.DefaultExt = ".csv"
        openFile.InitialDirectory = StudyPath
        openFile.Title = "File to Append"

        If openFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            recordsFile = openFile.FileName
            d_view = New DataView(det_table)

            Try
                If ExportFilter <> "" Then
                    d_view.RowFilter = Me.ExportFilter
                End If
            Catch
                MsgBox("Filter error, will export all records")
            End Try
            ' Sorted after filtering, so recordCount counts only the kept rows, in time order.
            d_view.Sort = "Date & Time"
            recordCount = d_view.Count
            Try
                ' The True argument opens in append mode, so existing lines are kept and new ones
                ' go at the end. A missing file is created.
                _saveWriter = New StreamWriter(recordsFile, True)

                Dim sb As New StringBuilder
                For indx = 0 To recordCount - 1
                    separator = ""
                    sb = New StringBuilder
                    ' Every column is written in det_table order. The existing file keeps the same
                    ' layout only if it was written from the same column set.
                    For Each column As DataColumn In det_table.Columns
                        If column.ColumnName = "Date & Time" Then
                            val = d_view(indx).Item(column.ColumnName)
                        Else
                            val = d_view(indx).Item(column.ColumnName)

                        End If

                        sb.Append(separator).Append(val)
                        separator = ","
                    Next
                    _saveWriter.WriteLine(sb.ToString)
                Next

                _saveWriter.Close()
            Finally
                If _saveWriter IsNot Nothing Then
                    _saveWriter.Close()
                End If
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Each dialog handler below creates a new dialog, shows it modally, and reports any exception
    ''' as a message.
    ''' </summary>
    Private Sub MenuItem2_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem2.Click
        Try

            Dim FormDialog As DialogAddActive = New DialogAddActive
            FormDialog.ShowDialog()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


    End Sub

    Private Sub MenuItem23_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub MenuItem3_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem3.Click
        Try

            Dim FormDialog As DialogAddRx = New DialogAddRx
            FormDialog.ShowDialog()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


    End Sub

    Private Sub MenuItem6_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem6.Click
        Try

            Dim FormXlateDialog As FormXlate = New FormXlate
            FormXlateDialog.ShowDialog()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub MI_unk_Click(sender As System.Object, e As System.EventArgs) Handles MI_unk.Click
        Try

            Dim DialogViewUnkDialog As DialogViewUnk = New DialogViewUnk
            DialogViewUnkDialog.ShowDialog()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub MI_rxlist_Click(sender As System.Object, e As System.EventArgs) Handles MI_rxlist.Click
        Try

            Dim DialogViewRxlistDialog As DialogViewRxlist = New DialogViewRxlist
            DialogViewRxlistDialog.ShowDialog()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Writes occur_table as lines of eleven comma fields, a blank first field followed by ten
    ''' named columns, overwriting the chosen file. This is the layout that MI_LoadOccur_Click reads
    ''' back.
    ''' </summary>
    Private Sub MI_SaveOccur_Click(sender As System.Object, e As System.EventArgs) Handles MI_SaveOccur.Click

        Dim SaveFileDialog1 As New SaveFileDialog
        SaveFileDialog1.Filter = "Occurence Files (*.txt)|*.txt"
        SaveFileDialog1.DefaultExt = ".txt"
        SaveFileDialog1.FileName = ""
        SaveFileDialog1.InitialDirectory = StudyPath
        SaveFileDialog1.Title = "Save Occurence File"
        If (SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            SaveFileName = SaveFileDialog1.FileName
            If (SaveFileName <> "") Then
                Try

                    _saveWriter = New StreamWriter(SaveFileName)
                    Dim sb As New StringBuilder

                    For Each row As DataRow In occur_table.Rows
                        sb = New StringBuilder
                        ' The blank leading field keeps the field count at eleven, which the
                        ' loader's indexes 0 to 10 need.
                        sb.Append(" ,")
                        sb.Append(row("Receiver")).Append(",")
                        sb.Append(row("Date & Time")).Append(",")
                        sb.Append(row("Frequency")).Append(",")
                        sb.Append(row("Interval")).Append(",")
                        sb.Append(row("Telemetry")).Append(",")
                        sb.Append(row("Units")).Append(",")
                        sb.Append(row("extra_1")).Append(",")
                        sb.Append(row("extra_2")).Append(",")
                        sb.Append(row("lat")).Append(",")
                        sb.Append(row("lon"))
                        _saveWriter.WriteLine(sb.ToString)
                    Next

                Catch ex As Exception
                    MessageBox.Show(ex.Message)

                End Try

                If _saveWriter IsNot Nothing Then _saveWriter.Close()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads an occurrence file line by line and appends the rows to occur_table without clearing
    ''' it first. DetCount goes on counting from its current value. When the final count is above
    ''' zero, the handler binds the grid and enables ButtonScan.
    ''' </summary>
    Private Sub MI_LoadOccur_Click(sender As System.Object, e As System.EventArgs) Handles MI_LoadOccur.Click

        Dim openFile As New OpenFileDialog
        ' Set OpenFileDialog properties.
        openFile.Filter = "Occurence files (*.txt)|*.txt|All files (*.*)|*.*"
        openFile.DefaultExt = ".txt"
        openFile.InitialDirectory = StudyPath
        openFile.Title = "Load Occurence File"
        If openFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Get the selected report file into a string variable.
            OpenFileName2 = openFile.FileName
            If (OpenFileName2 <> "") Then

                ' The reader is opened before the Try, so an error while opening leaves this
                ' handler rather than reaching the message below.
                _fileReader = My.Computer.FileSystem.OpenTextFileReader(OpenFileName2)
                Try
                    While Not _fileReader.EndOfStream
                        Dim retrieved_row() As String
                        ' Each line needs at least eleven comma fields, indexes 0 to 10;
                        ' fields past the eleventh are ignored. A shorter line throws and is
                        ' caught below, and rows added before it stay in occur_table.
                        retrieved_row = Split(_fileReader.ReadLine(), ",")
                        ' Rows.Add fills occur_table's columns by position. The fields must be in
                        ' the column order of the table.
                        occur_table.Rows.Add(retrieved_row(0), retrieved_row(1), retrieved_row(2), retrieved_row(3), retrieved_row(4), retrieved_row(5), retrieved_row(6), retrieved_row(7), retrieved_row(8), retrieved_row(9), retrieved_row(10))

                        DetCount += 1
                    End While
                    _fileReader.Close()

                    'update display and menu
                    LabelDetections.Text = DetCount

                    ' DetCount includes rows from earlier loads, so the grid is shown whenever any
                    ' occurrence rows exist.
                    If DetCount > 0 Then
                        ButtonScan.Enabled = True
                        DGVoccur.DataSource = occur_table
                        ' Quoting the slashes makes them literal, so dates always show with "/"
                        ' whatever the culture's date separator is.
                        DGVoccur.Columns("Date & Time").DefaultCellStyle.Format = "MM'/'dd'/'yyyy HH:mm:ss"

                        ' The detection-only columns are hidden because the occurrence view does
                        ' not show them.
                        DGVoccur.Columns("id").Visible = False
                        DGVoccur.Columns("Telemetry").Visible = False
                        DGVoccur.Columns("Units").Visible = False

                        DGVoccur.Columns("extra_1").Visible = False
                        DGVoccur.Columns("extra_2").Visible = False
                        DGVoccur.Columns("lat").Visible = False
                        DGVoccur.Columns("lon").Visible = False

                        DGVoccur.Show()
                        Me.Refresh()
                    End If

                Catch
                    ' Closes the reader after a short line or a read error. Rows added before the
                    ' failure stay in the table.
                    _fileReader.Close()
                    MsgBox("error reading file")
                End Try


            End If
        End If
    End Sub

    ''' <summary>
    ''' Every close, including the one from MenuItem7_Click, asks for confirmation. Only Yes lets
    ''' the form close, and the two grids are disposed first.
    ''' </summary>
    Private Sub FormDPCClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim response As MsgBoxResult
        response = MsgBox("Closing will clear all data, are you sure?", MsgBoxStyle.YesNo, "Confirm Exit")

        If response = MsgBoxResult.Yes Then ' User chose Yes.
            e.Cancel = False
            DGVoccur.Dispose()
            DGVtags.Dispose()
        Else
            ' User chose No.
            e.Cancel = True ' don't allow the form close event to proceed
        End If
    End Sub

    Private Sub MenuItem7_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem7.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' The current ConfidenceFilter is offered as the default. If assigning the entered text
    ''' throws, the exception is ignored and ConfidenceFilter keeps its previous value.
    ''' </summary>
    Private Sub MenuItem8_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem8.Click
        Dim val As String = ""
        val = InputBox("Export Confidence >", "Confidence Filter", Me.ConfidenceFilter)
        Try
            ConfidenceFilter = val
        Catch ex As Exception

        End Try

    End Sub
End Class
