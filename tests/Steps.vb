''' <summary>Test data files, and the steps a user takes to load them.</summary>
Module Steps
    Function NewFolder() As String
        Dim dir = Path.Combine(Path.GetTempPath(), "obrolin-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    Function WriteFile(dir As String, name As String, ParamArray lines As String()) As String
        Dim file = Path.Combine(dir, name)
        IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    ''' <summary>A raw data file of receiver rx with comma records: time, date, frequency, interval.</summary>
    Function RawFile(dir As String, rx As String, ParamArray records As String()) As String
        Return WriteFile(dir, rx & Guid.NewGuid().ToString("N").Substring(0, 6) & ".txt", {">", rx & ",$00"}.Concat(records.Select(Function(r) r & ",00,00")).ToArray())
    End Function

    Sub LoadTags(main As FormDPC, file As String)
        Answer(file, "Open")
        Handle(main, "LoadTagList_Click")
    End Sub

    Sub LoadRaw(main As FormDPC, file As String)
        Answer(file, "Open")
        Handle(main, "Load_Raw_Data_Files_Click")
    End Sub

    ''' <summary>Loads a tag list and raw files, then presses Scan.</summary>
    Sub LoadAndScan(main As FormDPC, dir As String, tags As String(), ParamArray raws As String())
        LoadTags(main, WriteFile(dir, "tags.lst", tags))
        For Each raw In raws
            LoadRaw(main, raw)
        Next
        main.ButtonScan.PerformClick()
    End Sub

    ''' <summary>Each row of the table as its values joined by commas.</summary>
    Function Lines(table As DataTable) As String()
        Return table.Rows.Cast(Of DataRow).Select(Function(r) String.Join(",", r.ItemArray)).ToArray()
    End Function

    Function Rows(table As DataTable, column As String) As String()
        Return table.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(column))).ToArray()
    End Function
End Module
