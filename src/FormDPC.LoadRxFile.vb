' Loads a receiver raw data file picked by the user into the shared occur_table and shows it in
' the DGVoccur grid. All non-empty lines are read first; the line that follows the first line
' beginning with ">" names the receiver and may carry a format code after a comma. That code picks
' one of three record decoders: comma-separated text, packed hex for files ending in "hst", or
' fixed-position hex for "$19". Each decoder fills the same local fields, checks the detection
' time, and appends one row per record; lines that fail are collected so they can be saved after
' the grid is bound.
Imports System.IO

Partial Public Class FormDPC
    Inherits System.Windows.Forms.Form

    Private Sub AboutMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutMenuItem.Click

        ' The About form is opened modeless with Show, so the main form stays usable while it is
        ' open.
        Dim AboutForm As New About
        AboutForm.Show()

    End Sub

    ''' <summary>
    ''' Fname is a full path. An empty name returns at once, and a read failure shows a message and
    ''' returns before any state except _fileReader is touched.
    ''' </summary>
    Private Sub Load_RX_File(ByVal Fname As String)
        Dim Valid_file As Boolean = True
        Dim Date_Text As String = ""
        Dim Time_text As String = ""
        Dim SR_Text As String = ""
        Dim Form_Text As String = ""
        Dim Extra_1 As String = ""
        Dim Extra_2 As String = ""
        Dim bits() As String
        Dim file_messages As New List(Of String)
        Dim file_lines As New List(Of String)
        Dim Ln As String
        Dim chkchar As Char
        ' Earliest detection time that is accepted. Any record dated before it, including one
        ' whose text Date.TryParse could not parse, is rejected with "Data record error 8".
        Dim d_t_checker As New DateTime(2005, 1, 1, 0, 0, 0)
        ' Latest accepted detection time, five years after today's date, checked against each
        ' record as "Data record error 9".
        Dim d_t_checker_max As DateTime = DateAdd(DateInterval.Year, 5D, Today)
        Dim occurrences As Integer = 0
        Dim counter As Integer
        Dim Tempnum As UInt32 = 0 'temporary value to disambiguate code
        Dim TelemType As UInt32 = 0 'temporary value to disambiguate code
        Dim addbytes As Integer = 0 'temporary value to disambiguate code
        Dim NSdeg As Integer
        Dim NSmin As Integer
        Dim EWdeg As Integer
        Dim EWmin As Integer
        Dim latitudestring As String = ""
        Dim longitudestring As String = ""
        Dim latsign As String = ""
        Dim lonsign As String = ""
        Dim latnum As Short
        Dim lonnum As Integer
        Dim xnum As Double


        Try
            If Fname = "" Then Exit Sub
            _fileReader = My.Computer.FileSystem.OpenTextFileReader(Fname)
            While _fileReader.EndOfStream = False
                Ln = _fileReader.ReadLine
                ' Blank lines are dropped here, so every later lookup into file_lines sees a
                ' non-empty string and the receiver search loop cannot stop on an empty line.
                If Len(Ln) > 0 Then
                    file_lines.Add(Ln)
                End If
            End While
            _fileReader.Close()
            ' The flag is set once the text has been read, even if the format code later causes
            ' the file to be rejected.
            surfileloaded = True
        Catch
            MsgBox("error reading file")
            If _fileReader IsNot Nothing Then _fileReader.Close()
            Exit Sub


        End Try
        Valid_file = True
        isUSR = False
        isMiniSUR = False
        ' Only a case-sensitive "hst" in the last three characters of the path switches the record
        ' loop to the packed hex decoder; any other name uses the comma-separated decoder.
        If Mid(Fname, Len(Fname) - 2, 3) = "hst" Then
            Valid_file = False
        End If

        ' file_error is cleared for each load and set by any record that throws, which later
        ' triggers the offer to save non-processed lines.
        file_error = False
        Me.Cursor = Cursors.WaitCursor


        'get receiver information
        Dim ndc As Integer = 0
        Try
            ' ndc never changes, so the loop always inspects the first remaining line: a line not
            ' starting with ">" is removed, and a ">" line makes the next line the result. If no
            ' ">" line exists, the list runs out, the index throws, and the catch rejects the
            ' file.
            Do
                Ln = file_lines(ndc)

                If Mid(Ln, 1, 1) = ">" Then
                    Ln = file_lines(ndc + 1)
                Else
                    file_lines.Remove(Ln)
                    Ln = ""
                End If

            Loop Until Len(Ln) > 0

        Catch ex As Exception
            MsgBox("File not formatted as a 'raw data file'")
            Exit Sub
        End Try
        Dim tempcode As String = "$00"
        ' The ">" line itself stays in file_lines, but the record loops skip it because its first
        ' character is not 0 to 3.
        currentRX = Ln
        file_lines.Remove(Ln)
        ' A receiver line such as "08123,$04" gives currentRX "08123" and tempcode "$04"; a line
        ' with no comma keeps the default "$00".
        bits = Split(currentRX, ",")
        If bits.Length > 1 Then
            tempcode = bits(1)
            currentRX = bits(0)
        End If

        ' The type flags are only tested for receiver names longer than four characters, so a
        ' short name starting with "08" or "m" leaves both flags False.
        If Len(currentRX) > 4 Then

            If Microsoft.VisualBasic.Left(currentRX, 2) = "08" Then
                isUSR = True
            End If

            If Microsoft.VisualBasic.Left(currentRX, 1) = "m" Then
                isMiniSUR = True
            End If

        End If

        ToolStripStatusLabel1.Text = "Scanning Receiver records"
        ToolStripProgressBar1.Value = 0
        Me.Refresh()


        occurrences = 0
        counter = 0
        ' Vcode is a shared flag that is only ever set to True while decoding, by "03.0" records
        ' under "$00" and "$04" or by "01.0" records under "$00" and "$04".
        Vcode = False
        Select Case tempcode

            Case "$00", "$04", "$14", "$16", "$18", "$21"
                For Each Ln In file_lines
                    Try
                        occurrences = occurrences + 1
                        counter = counter + 1
                        ' counter resets to 0 and restarts at 1 on the next line, so the bar steps
                        ' once every 501 lines and wraps to 0 after 99 instead of overflowing its
                        ' range.
                        If counter > 500 Then
                            counter = 0
                            ToolStripProgressBar1.Value += 1
                            If ToolStripProgressBar1.Value > 99 Then
                                ToolStripProgressBar1.Value = 0
                            End If
                            Me.Refresh()
                        End If
                        ' After 10000 lines DoEvents runs on every further line, so the window
                        ' keeps processing messages while large files load.
                        If occurrences > 10000 Then
                            System.Windows.Forms.Application.DoEvents()
                        End If
                        chkchar = Mid(Ln, 1, 1)
                        ' Only lines starting with 0 to 3 and containing no "-" are treated as
                        ' records; header and other lines are passed over without being counted as
                        ' errors.
                        If (chkchar = "0" Or chkchar = "1" Or chkchar = "2" Or chkchar = "3") And (InStr(Ln, "-") = 0) Then

                            If Valid_file Then

                                ' Text records must be 29 to 36 characters long; shorter or longer
                                ' lines in a non-hst file add no fields here, and the values
                                ' checked and added below are the cleared ones left from the
                                ' previous record.
                                If Len(Ln) > 28 And Len(Ln) < 37 Then
                                    bits = Split(Ln, ",")
                                    ' Field 0 may carry a prefix; only its last eight characters
                                    ' are kept as the time. A missing field 1 or 2 throws
                                    ' IndexOutOfRangeException, which the catch records as a
                                    ' non-processed line.
                                    Time_text = Microsoft.VisualBasic.Right(bits(0), 8)
                                    Date_Text = bits(1)
                                    SR_Text = bits(2)
                                    If Time_text.Length <> 8 Then Throw New ApplicationException("Data record error 1")
                                    If Date_Text.Length <> 8 Then Throw New ApplicationException("Data record error 2")
                                    ' InStr is one-based, so "12:34:56" has its first colon at 3
                                    ' and "03/15/24" its first slash at 3; any other position
                                    ' rejects the line.
                                    If InStr(Time_text, ":", CompareMethod.Text) <> 3 Then Throw New ApplicationException("Data record error 3")
                                    If InStr(Date_Text, "/", CompareMethod.Text) <> 3 Then Throw New ApplicationException("Data record error 4")

                                    'form.name code field bits(3)
                                    Form_Text = bits(3)
                                    'telemetry type field bits(2)
                                    Select Case SR_Text

                                        Case "00.0", "02.0", "05.0", "04.0", "06.0", "08.0" 'New base-10 tag, type 05, and analog

                                            ' Form_Text is read as hexadecimal, so "1A" gives 26;
                                            ' text that is not valid hex throws and the line is
                                            ' logged as non-processed.
                                            TelemType = Convert.ToUInt32(Form_Text, 16)
                                            Tempnum = TelemType

                                        Case "03.0", "03.2" 'Old base-10 SR_text
                                            ' For "$00" and "$04" files the fifth field is also
                                            ' read as hex into addbytes, but Tempnum stays the
                                            ' plain code value for these types.
                                            If tempcode = "$00" Or tempcode = "$04" Then 'Th new way
                                                TelemType = Convert.ToUInt32(Form_Text, 16)
                                                Tempnum = TelemType
                                                addbytes = Val("&h" + bits(4))
                                                If SR_Text = "03.0" Then Vcode = True

                                            Else 'the old way
                                                TelemType = Convert.ToUInt32(Form_Text, 16)
                                                Tempnum = TelemType

                                            End If
                                        ' For example, Form_Text "1A" and fifth field "05" give
                                        ' Tempnum 26 * 256 + 5 = 6661, except for "$04" files,
                                        ' where Tempnum stays 26.
                                        Case "01.0" 'New base-10 with units telemetry (e.g. bearing) is disambiguou ($00 or $04) or analog (all others)
                                            If tempcode = "$00" Or tempcode = "$04" Then Vcode = True
                                            TelemType = Convert.ToUInt32(Form_Text, 16)
                                            Tempnum = TelemType
                                            addbytes = Val("&h" + bits(4))
                                            If tempcode <> "$04" Then Tempnum = Tempnum * 256 + addbytes

                                        ' These selectors are rebuilt from SR_Text itself, so they
                                        ' match any four-character value whose last character is
                                        ' 2, 4, 6 or 8 that an earlier case did not already take,
                                        ' such as "07.4".
                                        Case Mid(SR_Text, 1, 3) & "2", Mid(SR_Text, 1, 3) & "4", Mid(SR_Text, 1, 3) & "6", Mid(SR_Text, 1, 3) & "8"
                                            TelemType = Convert.ToUInt32(Form_Text, 16)
                                            If TelemType < 0 Then
                                                TelemType = 65536 + TelemType
                                            End If
                                            Tempnum = TelemType

                                        Case Else
                                            ' Val reads leading decimal digits only, so a hex code
                                            ' containing letters is cut at the first letter.
                                            Tempnum = Val(Form_Text)
                                    End Select

                                    'fixed text if elements missing frequency or sideband
                                    If bits.Length > 4 Then
                                        ' Extra_1 and Extra_2 are only filled when the line has
                                        ' those fields, and otherwise keep the empty text they
                                        ' were reset to after the previous record.
                                        Extra_1 = bits(4)
                                    End If

                                    If bits.Length > 5 Then
                                        Extra_2 = bits(5)
                                    End If

                                End If
                            Else

                                If Len(Ln) > 21 Then
                                    ' The byte at characters 15 and 16 is halved and offset; for
                                    ' example "1A" (26) gives 13 + 28 = 41 and "41.0", and an odd
                                    ' byte such as "1B" gives "41.5".
                                    SR_Text = Format(Val("&H" + Mid(Ln, 15, 2)) / 2 + 28, "#0.0")

                                    If isUSR Then
                                        ' USR receivers use an offset of 30 instead, so "1A" gives
                                        ' "43.0".
                                        SR_Text = Format(Val("&H" + Mid(Ln, 15, 2)) / 2 + 30, "#0.0")
                                        If Len(Ln) > 45 Then
                                            ' Each position field is four hex digits; only the
                                            ' third is corrected when Val returns it as negative,
                                            ' by adding 65536 to bring it into 0 to 65535.
                                            NSdeg = Val("&H" + Mid(Ln, 25, 4))
                                            NSmin = Val("&H" + Mid(Ln, 29, 4))
                                            EWdeg = Val("&H" + Mid(Ln, 33, 4))
                                            If EWdeg < 0 Then EWdeg = 65536 + EWdeg
                                            EWmin = Val("&H" + Mid(Ln, 37, 4))
                                            ' When all four position values are zero or their sum
                                            ' is not positive, latitudestring and longitudestring
                                            ' stay empty.
                                            If NSdeg + EWdeg > 0 Then
                                                lonsign = "W" : latsign = "N"
                                                ' lonnum is an Integer, since an eastern third
                                                ' field goes up to 36000.
                                                latnum = NSdeg
                                                lonnum = EWdeg
                                                ' 9000 is added to the first field for south and
                                                ' 18000 to the third for east. For example, EWdeg
                                                ' 30215 becomes 12215, which is 122 degrees 15
                                                ' minutes, with lonsign "E".
                                                If NSdeg > 9000 Then
                                                    latnum = NSdeg - 9000
                                                    latsign = "S"
                                                End If
                                                If EWdeg > 18000 Then
                                                    lonnum = EWdeg - 18000
                                                    lonsign = "E"
                                                End If

                                                ' Values are packed as degrees * 100 + whole
                                                ' minutes, with the second and fourth fields holding
                                                ' ten-thousandths of a minute. For example latnum
                                                ' 4530 and NSmin 5000 give deg1 45 and (30 + 0.5) /
                                                ' 60 + 45 = 45.508333.
                                                Dim deg1 As Short = Int(latnum / 100)
                                                xnum = ((latnum - deg1 * 100) + NSmin / 10000) / 60 + deg1

                                                deg1 = Int(lonnum / 100)
                                                ' The existing example 12215 with EWmin 0 gives 15 /
                                                ' 60 + 122 = 122.25, which formats as "122.250000"
                                                ' because the format does not cut integer digits.
                                                Dim ynum As Double = ((lonnum - deg1 * 100) + EWmin / 10000) / 60 + deg1

                                                latitudestring = Format(xnum, "###.000000")
                                                longitudestring = Format(ynum, "##.000000")
                                                ' LatLonNSEW chooses between a trailing hemisphere
                                                ' letter, such as "45.508333N", and a signed number,
                                                ' where south and west become a leading "-".
                                                If LatLonNSEW Then
                                                    latitudestring = latitudestring & latsign
                                                    longitudestring = longitudestring & lonsign
                                                Else
                                                    If latsign = "N" Then
                                                        latsign = ""
                                                    Else
                                                        latsign = "-"
                                                    End If
                                                    If lonsign = "E" Then
                                                        lonsign = ""
                                                    Else
                                                        lonsign = "-"
                                                    End If
                                                    latitudestring = latsign + latitudestring
                                                    longitudestring = lonsign + longitudestring
                                                End If

                                            End If

                                        End If

                                    End If


                                    ' The two code bytes are stored low byte first, so characters
                                    ' "3412" at positions 17 to 20 become "&H1234", which is 4660.
                                    ' Str adds a leading space that Val ignores further down.
                                    Form_Text = Str(Val("&H" + Mid(Ln, 19, 2) + Mid(Ln, 17, 2)))

                                    ' The date is rebuilt from three two-character groups in
                                    ' stored order; Date.TryParse then reads "03/15/24" according
                                    ' to the current culture.
                                    Date_Text = Mid(Ln, 9, 2) + "/" + Mid(Ln, 11, 2) + "/" + Mid(Ln, 13, 2)

                                    Time_text = Mid(Ln, 3, 2) + ":" + Mid(Ln, 5, 2) + ":" + Mid(Ln, 7, 2)
                                    ' A sideband value of 1 to 5 replaces the offset-based
                                    ' SR_Text; any other value keeps it, and the record then goes
                                    ' to the analog case below.
                                    Dim snd As Integer = Val("&H" + Mid(Ln, 21, 2))
                                    If snd = 1 Then
                                        SR_Text = "02.0"
                                    End If
                                    If snd = 2 Then
                                        SR_Text = "04.0"
                                    End If
                                    If snd = 3 Then
                                        SR_Text = "06.0"
                                    End If
                                    If snd = 4 Then
                                        SR_Text = "08.0"
                                    End If
                                    If snd = 5 Then
                                        SR_Text = "01.9"
                                    End If

                                    Select Case SR_Text
                                        Case "00.0", "01.0", "01.9", "02.0", "04.0", "06.0", "08.0" 'New base-10 tag, type 05, analog, and base-16 with units

                                            TelemType = Val(Form_Text)
                                            If TelemType < 0 Then
                                                TelemType = 65536 + TelemType
                                            End If
                                            Tempnum = TelemType
                                            ' OK, now find telemetry units (if part of string)
                                            If SR_Text = "01.9" And Len(Ln) > 32 Then
                                                ' For "01.9" records longer than 32 characters, the
                                                ' units value is the same byte at 15 and 16, read as
                                                ' hex into Extra_1.
                                                Extra_1 = Val("&h" & Mid$(Ln, 15, 2))
                                            End If
                                            If (SR_Text = "02.0" Or SR_Text = "04.0" Or SR_Text = "06.0" Or SR_Text = "08.0") And Len(Ln) = 26 Then
                                                ' Only 26-character records carry this extra
                                                ' two-byte value, again low byte first at characters
                                                ' 23 to 26.
                                                Extra_1 = Val("&h" & Mid$(Ln, 25, 2) + Mid$(Ln, 23, 2))

                                                If Extra_1 < 0 Then
                                                    Extra_1 = 65536 + Extra_1
                                                End If

                                            End If

                                        Case Else 'analog
                                            Tempnum = Val(Form_Text)

                                    End Select


                                End If
                            End If
                            ' When parsing fails, TryParse leaves CurrentDetectionTime at
                            ' DateTime.MinValue, which the next check rejects as error 8, so an
                            ' unparsable time never reaches the table.
                            Date.TryParse(Date_Text + " " + Time_text, CurrentDetectionTime)
                            If DateTime.Compare(CurrentDetectionTime, d_t_checker) < 0 Then Throw New ApplicationException("Data record error 8")
                            If DateTime.Compare(CurrentDetectionTime, d_t_checker_max) > 0 Then Throw New ApplicationException("Data record error 9")
                            ' Values are positional and must follow the column order of
                            ' occur_table. The grid code below also needs the columns "id", "Date
                            ' & Time", "Telemetry", "Units", "extra_1", "extra_2", "lat" and
                            ' "lon".
                            occur_table.Rows.Add(" ", currentRX, CurrentDetectionTime, SR_Text, Tempnum, 0, "", Extra_1, Extra_2, latitudestring, longitudestring)

                            ' DetCount and occur_table are only added to here, never cleared, so
                            ' their counts include anything already in them before this load.
                            DetCount += 1
                            ' The fields are cleared after each stored record so that values from
                            ' one line cannot carry into the next row.
                            Time_text = ""
                            Date_Text = ""
                            SR_Text = ""
                            Extra_1 = ""
                            Extra_2 = ""
                            latitudestring = ""
                            longitudestring = ""
                        End If

                    Catch ex As Exception
                        file_error = True
                        ' The same reset runs on failure, so a half-decoded line leaves nothing
                        ' behind for the following records.
                        Time_text = "" : Date_Text = "" : SR_Text = "" : Extra_1 = "" : Extra_2 = "" : latitudestring = "" : longitudestring = ""
                        ' The first message is always a "Source=" header, which is why the later
                        ' count subtracts one.
                        If file_messages.Count = 0 Then
                            file_messages.Add("Source=" + Fname)
                        End If
                        file_messages.Add(Ln)


                    End Try
                Next
            Case "$19" '// CF3-Spreadsheet format data:
                For Each Ln In file_lines
                    Try
                        occurrences = occurrences + 1
                        counter = counter + 1
                        If counter > 500 Then
                            counter = 0
                            ToolStripProgressBar1.Value += 1
                            If ToolStripProgressBar1.Value > 99 Then
                                ToolStripProgressBar1.Value = 0
                            End If
                            Me.Refresh()
                        End If
                        If occurrences > 10000 Then
                            System.Windows.Forms.Application.DoEvents()
                        End If
                        chkchar = Mid(Ln, 1, 1)
                        If (chkchar = "0" Or chkchar = "1" Or chkchar = "2" Or chkchar = "3") And (InStr(Ln, "-") = 0) Then
                            ' In this layout the byte at characters 17 and 18 gives SR_Text
                            ' directly, so "0C" gives "12.0", and the code is eight hex digits at
                            ' 19 to 26.
                            SR_Text = Format(Val("&H" + Mid(Ln, 17, 2)), "#0.0")
                            Form_Text = Mid(Ln, 19, 8)
                            TelemType = Convert.ToUInt32(Form_Text, 16)
                            Form_Text = Str(TelemType)

                            Date_Text = Mid(Ln, 9, 2) + "/" + Mid(Ln, 11, 2) + "/" + Mid(Ln, 13, 2)

                            Time_text = Mid(Ln, 3, 2) + ":" + Mid(Ln, 5, 2) + ":" + Mid(Ln, 7, 2)

                            ' The single hex digit at position 16 can override SR_Text. Digits 7
                            ' and 9 keep the byte value but change its decimal, so "12.0" becomes
                            ' "12.7" or "12.9"; 0 and A to F leave it as it is.
                            Select Case Val("&H" + Mid(Ln, 16, 1))
                                Case 1
                                    SR_Text = "01.0"
                                Case 2
                                    SR_Text = "02.0"
                                Case 3
                                    SR_Text = "03.0"
                                Case 4
                                    SR_Text = "04.0"
                                Case 5
                                    SR_Text = "05.0"
                                Case 6
                                    SR_Text = "06.0"
                                Case 7
                                    SR_Text = Replace(SR_Text, ".0", ".7")
                                Case 8
                                    SR_Text = "08.0"
                                Case 9
                                    SR_Text = Replace(SR_Text, ".0", ".9")
                            End Select
                            Select Case SR_Text
                                Case "00.0", "01.0", "02.0", "04.0", "06.0", "08.0" 'New base-10 tag, type 05, analog, and base-16 with units

                                    ' Form_Text now holds the decimal text from Str, so Val reads
                                    ' it back as the same number.
                                    TelemType = Val(Form_Text)
                                    If TelemType < 0 Then TelemType = 65536 + TelemType
                                    Tempnum = TelemType


                                Case Else 'analog
                                    Tempnum = Val(Form_Text)


                            End Select
                            ' The date window and the table row follow the same rules as in the
                            ' first decoder.
                            Date.TryParse(Date_Text + " " + Time_text, CurrentDetectionTime)
                            If DateTime.Compare(CurrentDetectionTime, d_t_checker) < 0 Then Throw New ApplicationException("Data record error 8")
                            If DateTime.Compare(CurrentDetectionTime, d_t_checker_max) > 0 Then Throw New ApplicationException("Data record error 9")
                            occur_table.Rows.Add(" ", currentRX, CurrentDetectionTime, SR_Text, Tempnum, 0, "", Extra_1, Extra_2, latitudestring, longitudestring)

                            DetCount += 1
                            Time_text = ""
                            Date_Text = ""
                            SR_Text = ""
                            Extra_1 = ""
                            Extra_2 = ""
                            latitudestring = ""
                            longitudestring = ""
                        End If

                    Catch ex As Exception
                        file_error = True
                        ' Unlike the first decoder, this catch leaves the decoded fields as they
                        ' were; each successful record overwrites or clears them.
                        If file_messages.Count = 0 Then
                            file_messages.Add("Source=" + Fname)
                        End If
                        file_messages.Add(Ln)

                    End Try
                Next


            ' These codes reject the whole file after the receiver line has been read, so no
            ' records are added.
            Case "$02"
                ToolStripStatusLabel1.Text = ""
                MsgBox("File formatted as a SURloc data file, not imported")
                Exit Sub
            Case "$03", "$05", "$15", "$17", "$22"
                ToolStripStatusLabel1.Text = ""
                MsgBox("File formatted as a SpreadsheetReady Data file, use Excel to append")
                Exit Sub
            Case Else
                ToolStripStatusLabel1.Text = ""
                MsgBox("File not formatted as a 'raw data file'")
                Exit Sub
        End Select
        ' Scanning is enabled only when the table has rows and a tag list was loaded earlier.
        If occur_table.Rows.Count > 0 And taglistfileloaded Then ButtonScan.Enabled = True
        Me.Cursor = Cursors.Default

        ToolStripStatusLabel1.Text = ""
        ToolStripProgressBar1.Value = 0
        Me.Refresh()

        ' The grid is rebound after every load. Date & Time uses quoted slashes so they stay
        ' literal under any culture, and the hidden columns stay in the table for later use.
        DGVoccur.DataSource = occur_table
        DGVoccur.Columns("Date & Time").DefaultCellStyle.Format = "MM'/'dd'/'yyyy HH:mm:ss"
        DGVoccur.Columns("id").Visible = False
        DGVoccur.Columns("Telemetry").Visible = False
        DGVoccur.Columns("Units").Visible = False
        DGVoccur.Columns("extra_1").Visible = False
        DGVoccur.Columns("extra_2").Visible = False
        DGVoccur.Columns("lat").Visible = False
        DGVoccur.Columns("lon").Visible = False

        DGVoccur.Show()
        DGVoccur.Refresh()
        ToolStripProgressBar1.Value = 0
        LabelDetections.Text = DetCount
        Me.Refresh()

        If file_error Then

            ' The prompt shows only the failed lines, leaving out the "Source=" header.
            If MsgBox(Fname + " had " + CStr(file_messages.Count - 1) + " non-processed line(s), save to file?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                Dim SF As New SaveFileDialog
                SF.Filter = "Text Files (*.txt)|*.txt"
                SF.DefaultExt = ".txt"
                SF.InitialDirectory = StudyPath
                ' The default name adds "_nonproc" to the full source path, and the dialog adds
                ' ".txt" as the default extension.
                SF.FileName = Fname + "_nonproc"
                If SF.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    SaveFileName = SF.FileName

                    If SaveFileName = "" Then
                        Exit Sub
                    End If
                    Try
                        _saveWriter = New StreamWriter(SaveFileName)

                    Catch
                        MsgBox("Error creating file")
                        Exit Sub
                    End Try

                    ' The saved file starts with the receiver name and the code "$e1", followed by
                    ' the header and the unprocessed lines in their original order.
                    _saveWriter.WriteLine(currentRX + ",$e1")
                    For Each Ln In file_messages
                        _saveWriter.WriteLine(Ln)
                    Next
                    _saveWriter.Close()

                Else
                    ' Cancelling the dialog simply returns, because the grid and counters were
                    ' already updated.
                    Exit Sub
                End If
            End If

        End If

    End Sub


End Class
