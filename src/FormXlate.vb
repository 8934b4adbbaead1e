''' <summary>
''' Rewrites the name field of selected records in a comma-separated processed file, using
''' number-to-name pairs read from a translation file. The two file buttons store the chosen paths,
''' and SaveBtn_Click needs both before it runs. It loads the translation entries into a local
''' array, then streams the processed file into a temporary file, substituting matching records.
''' Finally it lets the user copy that temporary file to a chosen location. Each substitution is
''' counted on a label and listed in the list box.
''' </summary>
Public Class FormXlate

    Dim XlateFile As String ' path to user-specified translate file
    Dim ProcFile As String ' path to user specified file to be processed.

    ''' <summary>
    ''' Each entry pairs the numeric value of a translation line's first field with everything after
    ''' its first comma, untrimmed and including any further commas.
    ''' </summary>
    Public Structure XLrecord ' to hold the translation records (up to 100,000)
        Dim oldPI As Integer
        Dim newName As String
    End Structure
    ''' <summary>
    ''' Set only when the save dialog returns a non-empty name; the temporary output is copied
    ''' there, overwriting any existing file.
    ''' </summary>
    Dim savefilename As String = "" ' to hold name of input file after conversion.



    ''' <summary>
    ''' Stores the chosen path in ProcFile and shows only its file name; a cancelled dialog keeps
    ''' the previous choice.
    ''' </summary>
    Private Sub ProcFileBtn_Click(sender As Object, e As EventArgs) Handles ProcFileBtn.Click
        Dim fileDialog As OpenFileDialog
        fileDialog = New OpenFileDialog
        fileDialog.Filter = "Processed files (*.txt)|*.txt|All files (*.*)|*.*"
        fileDialog.DefaultExt = ".txt"
        fileDialog.InitialDirectory = FormDPC.StudyPath
        If fileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If fileDialog.FileName <> "" Then
                ProcFile = fileDialog.FileName
                ProcFilenamelbl.Text = System.IO.Path.GetFileName(ProcFile)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as ProcFileBtn_Click, but it fills XlateFile and its label.
    ''' </summary>
    Private Sub XlateFileBtn_Click(sender As Object, e As EventArgs) Handles XlateFileBtn.Click
        Dim fileDialog As OpenFileDialog
        fileDialog = New OpenFileDialog
        fileDialog.Filter = "Translation files (*.xt)|*.xt|All files (*.*)|*.*"
        fileDialog.DefaultExt = ".lst"
        fileDialog.InitialDirectory = FormDPC.StudyPath
        If fileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If fileDialog.FileName <> "" Then
                XlateFile = fileDialog.FileName
                XlateFileNamelbl.Text = System.IO.Path.GetFileName(XlateFile)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs in three stages: read the translation header and entries, copy the processed file line
    ''' by line into a temporary file while substituting matches, then offer to save that file.
    ''' </summary>
    Private Sub SaveBtn_Click(sender As Object, e As EventArgs) Handles SaveBtn.Click

        Dim xpos, xpos2 As Integer
        Dim newPI As String = ""
        Dim TermStr, xLine, dropped As String ' used by translate log as temporary buffer

        Dim spc, vr8, oldporig, oldpname, reason, followon As String
        Dim XLrecordList(100000) As XLrecord ' to hold the translation records (up to 100,000)
        ' Count of entries loaded, which is also the next free slot in XLrecordList.
        Dim XLentry As Integer = 0
        Dim tfilename As String ' full pathname of the output translate file -- opened at end of "translate"

        If XlateFile = "" Or ProcFile = "" Then
            MsgBox("select both Process and Translate files before proceeding")
            Return
        End If

        tfilename = System.IO.Path.GetTempFileName() ' get a temporary file name
        Dim tsw As New IO.StreamWriter(tfilename) ' open the temp file for writing

        ' read the translation entries
        Dim xtf As IO.StreamReader ' translate file (original)
        Dim xt2 As IO.StreamReader ' input processed data file 
        Dim storeVal As String

        Try
            xtf = My.Computer.FileSystem.OpenTextFileReader(XlateFile)
        Catch
            MsgBox("XL.File Error")
            tsw.Close()
            Return
        End Try

        Try
            ' The header line is split at its first comma: the text before it becomes dropped,
            ' compared later with field 5 of processed lines, and the trimmed rest becomes newPI,
            ' compared with field 2. A header without a comma aborts.
            storeVal = xtf.ReadLine
            xpos = 1
            xpos2 = InStr(xpos, storeVal, ",", CompareMethod.Text)
            If (xpos2 = 0) Then
                MsgBox("No Translations")
                xtf.Close() : tsw.Close()
                Return
            End If
            dropped = Mid(storeVal, xpos, (xpos2 - xpos))
            xpos = xpos2 + 1
            newPI = Trim(Mid(storeVal, xpos, Len(storeVal) - (xpos - 1)))

            Do
                ' ReadLine returns Nothing at end of file, and Nothing compares equal to "" in VB,
                ' so the last pass adds nothing and the Loop While test ends the loop. Lines
                ' without a comma are skipped; '42,Smith' stores oldPI 42 and newName 'Smith'.
                storeVal = xtf.ReadLine
                If storeVal <> "" Then
                    xpos = 1
                    xpos2 = InStr(xpos, storeVal, ",", CompareMethod.Text)
                    If (xpos2 = 0) Then
                        Continue Do
                    End If
                    spc = (Mid(storeVal, xpos, (xpos2 - xpos)))
                    xpos = xpos2 + 1
                    vr8 = (Mid(storeVal, xpos, Len(storeVal) - (xpos - 1)))
                    ' Val gives 0 for a non-numeric first field, so such a line becomes an entry
                    ' for 0. More than 100,001 entries overrun the array and land in the 'Xlate
                    ' file error' branch.
                    XLrecordList(XLentry).oldPI = Val(spc)
                    XLrecordList(XLentry).newName = vr8

                    XLentry = XLentry + 1
                End If
            Loop While storeVal IsNot Nothing
            xtf.Close() ' close the translate file

            Application.DoEvents()

        Catch ex As Exception
            MsgBox("Xlate file error")
            xtf.Close() : tsw.Close()
            Return
        End Try

        If XLentry = 0 Then
            MsgBox("No translation entries")
            tsw.Close()
            Return
        End If
        ' read the processed file line by line, translating the primary identifier where appropriate

        Try
            xt2 = My.Computer.FileSystem.OpenTextFileReader(ProcFile)
        Catch
            MsgBox("Proc.File Error")
            tsw.Close()
            Return
        End Try
        Dim TSWCount As Integer = 0
        Try
            Do
                xLine = xt2.ReadLine

                ' Blank lines are not written, so they are dropped from the output.
                If xLine <> "" Then
                    xpos = 1
                    ' Fields are split off in turn. When a comma is missing, the field stays ""
                    ' and xpos does not move, so the remaining text falls to later fields.
                    ' 'A,B,C,D,S,7,X,Y' gives TermStr A, oldporig B, oldpname C, reason D, spc S,
                    ' vr8 7 and followon 'X,Y'.
                    TermStr = "" : oldporig = "" : oldpname = "" : reason = "" : spc = ""
                    xpos2 = InStr(xpos, xLine, ",", CompareMethod.Text)
                    If (xpos2 <> 0) Then
                        TermStr = Mid(xLine, xpos, (xpos2 - xpos))
                        xpos = xpos2 + 1
                    End If

                    xpos2 = InStr(xpos, xLine, ",", CompareMethod.Text)
                    If (xpos2 <> 0) Then
                        oldporig = Mid(xLine, xpos, (xpos2 - xpos))
                        xpos = xpos2 + 1
                    End If

                    xpos2 = InStr(xpos, xLine, ",", CompareMethod.Text)
                    If (xpos2 <> 0) Then
                        oldpname = Mid(xLine, xpos, (xpos2 - xpos))
                        xpos = xpos2 + 1
                    End If

                    xpos2 = InStr(xpos, xLine, ",", CompareMethod.Text)
                    If (xpos2 <> 0) Then
                        reason = Mid(xLine, xpos, (xpos2 - xpos))
                        xpos = xpos2 + 1
                    End If

                    xpos2 = InStr(xpos, xLine, ",", CompareMethod.Text)
                    If (xpos2 <> 0) Then
                        spc = Mid(xLine, xpos, (xpos2 - xpos))
                        xpos = xpos2 + 1
                    End If
                    ' Field 6 is trimmed into vr8, and everything after its comma is kept whole in
                    ' followon.
                    xpos2 = InStr(xpos, xLine, ",", CompareMethod.Text)
                    If (xpos2 <> 0) Then
                        vr8 = Trim(Mid(xLine, xpos, (xpos2 - xpos)))
                        xpos = xpos2 + 1
                        followon = Mid(xLine, xpos, Len(xLine) - (xpos - 1))
                    Else
                        vr8 = Trim(Mid(xLine, xpos, Len(xLine) - (xpos - 1)))
                        followon = ""
                    End If
                    Dim i As Integer
                    ' Records whose fifth field differs from the header's code are copied
                    ' unchanged.
                    If spc <> dropped Then
                        tsw.WriteLine(xLine)
                        Continue Do
                    End If

                    ' The first matching entry wins. A match needs field 6's numeric value to
                    ' equal oldPI and field 2 to equal newPI exactly. With header 'S,P1' and entry
                    ' '7,Q9', the line 'A,P1,C,D,S, 7,X' becomes 'A,Q9,C,D,S,7,X', because the
                    ' rebuilt line uses the trimmed vr8.
                    For i = 0 To XLentry - 1
                        If Val(vr8) = XLrecordList(i).oldPI And oldporig = newPI Then
                            xLine = TermStr & "," & XLrecordList(i).newName & "," & oldpname & "," & reason & "," & spc & "," & vr8
                            If followon <> "" Then
                                xLine = xLine & "," & followon
                            End If
                            TSWCount = TSWCount + 1
                            NumXlateslbl.Text = TSWCount
                            ListBox1.Items.Add(oldpname & " :: " & XLrecordList(i).oldPI & "," & XLrecordList(i).newName)
                            Exit For
                        End If
                    Next

                    tsw.WriteLine(xLine)
                End If

                ' log file is properly coded, we can ignore otherwise

            Loop While xLine IsNot Nothing
            xt2.Close()
            tsw.Close()


        Catch
            MsgBox("File Error (2)")
            xt2.Close()
            Return
        End Try

        Me.Refresh()

        ' With no substitutions, the temporary output is discarded without asking for a save name.
        If TSWCount = 0 Then
            MsgBox("No translations performed")
            System.IO.File.Delete(tfilename)
            Return
        End If
        Dim saveFileDialog1 As New SaveFileDialog
        saveFileDialog1.Filter = "Processed Files (*.txt)|*.txt"
        saveFileDialog1.DefaultExt = ".txt"
        saveFileDialog1.FileName = ""
        saveFileDialog1.InitialDirectory = FormDPC.StudyPath
        ' Cancelling skips the copy; the temporary file is still deleted below.
        If saveFileDialog1.ShowDialog() = DialogResult.OK Then
            savefilename = saveFileDialog1.FileName
            If savefilename <> "" Then
                If System.IO.File.Exists(tfilename) Then
                    System.IO.File.Copy(tfilename, savefilename, True)
                End If
                MsgBox("Process Complete")
            End If
        End If
        System.IO.File.Delete(tfilename)

    End Sub

    ''' <summary>
    ''' Starts with no files chosen and a zero count; GetFileName of an empty path leaves both
    ''' labels blank.
    ''' </summary>
    Private Sub FormXlate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        XlateFile = ""
        ProcFile = ""
        XlateFileNamelbl.Text = System.IO.Path.GetFileName(XlateFile)
        ProcFilenamelbl.Text = System.IO.Path.GetFileName(ProcFile)
        NumXlateslbl.Text = 0
    End Sub

    ''' <summary>
    ''' Closes the form unless the user picks Cancel.
    ''' </summary>
    Private Sub ExitBtn_Click(sender As Object, e As EventArgs) Handles ExitBtn.Click
        If MsgBox("Stop Translations?", vbOKCancel) <> vbCancel Then
            Me.Close()
        End If

    End Sub

    Private Sub FormXlateClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    End Sub
End Class
