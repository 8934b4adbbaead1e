' Lets the user pick up to 99 raw data files and passes each path to Load_RX_File, working from
' the last selected file back to the first. Selected paths go into the shared FileNames array,
' current_file_index counts down as files load, and the load button stays disabled until the loop
' ends.
Partial Public Class FormDPC
    Inherits System.Windows.Forms.Form

    Public Sub Load_Raw_Data_Files_Click(sender As Object, e As EventArgs) Handles Load_Raw_Files.Click
        Dim fileDialog As OpenFileDialog, j As Integer, file As String

        fileDialog = New OpenFileDialog()
        LabelFilePrefix.Text = "Processing File: "
        fileDialog.Multiselect = True
        fileDialog.Filter = "Text Files (*.txt)|*.txt|HS Files (*.hst)|*.hst"
        fileDialog.DefaultExt = ".txt"
        fileDialog.InitialDirectory = StudyPath
        fileDialog.Title = "Select RAW Data File(s)"

        If fileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then

            j = 0
            last_file_index = 0
            For Each file In fileDialog.FileNames
                FileNames(j) = file
                j = j + 1
                ' The check comes after storing, so a 100th selection writes FileNames(99) and
                ' then aborts before any file loads.
                If j > 99 Then
                    MsgBox("Maximum File limit (99) exceeded")
                    Exit Sub
                End If
            Next file

            If FileNames(0) = "" Then
                Exit Sub
            Else
                ' j is the count stored, so three files give 3 and FileNames(2) loads first.
                current_file_index = j
            End If

            Load_Raw_Files.Enabled = False
            Do While current_file_index > 0


                ' Lets the form handle pending messages between files while the button is
                ' disabled.
                System.Windows.Forms.Application.DoEvents()

                surfileloaded = False

                LabelDetections.Text = ""
                LabelTags.Text = ""

                LabelSelected.Text = ""
                LabelTelem.Text = ""

                LabelFileName.Text = IO.Path.GetFileName(FileNames(current_file_index - 1))
                Me.Refresh()

                Load_RX_File(FileNames(current_file_index - 1))


                Me.Cursor = Cursors.WaitCursor
                Me.Cursor = Cursors.Default

                current_file_index -= 1

            Loop
            Load_Raw_Files.Enabled = True
        End If

    End Sub

End Class
