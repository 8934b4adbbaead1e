''' <summary>
''' Checks the translation form, which rewrites the second field of a record file's T lines. A line
''' changes only when its fifth field is the translation file's A header and its sixth field is a
''' listed key. The form refuses to save until both files are chosen.
''' </summary>
Public Class XlateTests
    <Fact>
    Sub TranslatesTheMatchingLines()
        Ui.Run(Sub(main)
                   Assert.True(main.MenuItem6.Enabled)
                   Dim dir = NewFolder()
                   ' The " 8" line has a padded key. The line with key 9 has no mapping, and the
                   ' line with C in its fifth field does not match the header.
                   Dim proc = WriteFile(dir, "proc.txt", "T,B,n1,r,A,7,x", "Q,B,7", "T,B,n2,r,A, 8", "T,B,n3,r,A,9", "T,B,n4,r,C,7")
                   Dim xl = WriteFile(dir, "names.xt", "A,B", "7,New7", "8,New8")
                   Dim form As New FormXlate
                   form.Show()
                   ' Without both files it says so and writes nothing.
                   Answer(Nothing, "OK")
                   Handle(form, "SaveBtn_Click")
                   ' Answers are queued for the two Open dialogs, the Save dialog and the final
                   ' message, in the order the three handlers open them.
                   Answer(proc, "Open", xl, "Open", dir & "/out.txt", "Save", Nothing, "OK")
                   Handle(form, "ProcFileBtn_Click")
                   Handle(form, "XlateFileBtn_Click")
                   Handle(form, "SaveBtn_Click")
                   ' Changed lines have their second field replaced and their padding trimmed. Q
                   ' lines and lines that do not match are written unchanged.
                   Assert.Equal({"T,New7,n1,r,A,7,x", "Q,B,7", "T,New8,n2,r,A,8", "T,B,n3,r,A,9", "T,B,n4,r,C,7"}, File.ReadAllLines(dir & "/out.txt"))
                   Assert.Equal("2", form.NumXlateslbl.Text)
                   ' The list names each translated line's third field with the mapping used.
                   Assert.Equal({"n1 :: 7,New7", "n2 :: 8,New8"}, form.ListBox1.Items.Cast(Of String).ToArray())
                   form.Dispose()
               End Sub)
    End Sub
End Class
