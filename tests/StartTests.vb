''' <summary>
''' Checks that a fresh main window is visible with its four top menus, that its tables have 11, 13
''' and 6 columns, and that Scan stays off until data is loaded.
''' </summary>
Public Class StartTests
    <Fact>
    Sub MainWindowLoads()
        Ui.Run(Sub(main)
                   Assert.True(main.Visible)
                   Assert.Equal({"&File", "&Telemetry Options", "&More", "Help"}, main.Menu.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text).ToArray())
                   Assert.Equal(11, main.occur_table.Columns.Count)
                   Assert.Equal(13, main.det_table.Columns.Count)
                   Assert.Equal(6, main.tag_table.Columns.Count)
                   Assert.False(main.ButtonScan.Enabled)
               End Sub)
    End Sub
End Class
