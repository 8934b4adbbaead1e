Imports System
Imports System.IO
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Threading
Imports System.Globalization

Partial Public Class FormDPC

    Inherits System.Windows.Forms.Form
    'Main form data processing for the SUR process
    'This file contains the following sections:
    '
    'Directory and operation setup/closedown routines
    '                               Autos/Form_Load
    'Tag list file input routines:
    '                               LoadTagList_Click

#Region " WINDOWS Form Designer generated code "

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItemSetFolder = New System.Windows.Forms.MenuItem
        Me.Load_Tag_List = New System.Windows.Forms.MenuItem
        Me.MI_TagListSave = New System.Windows.Forms.MenuItem
        Me.Load_Raw_Files = New System.Windows.Forms.MenuItem
        Me.MenuItemExportSURfile = New System.Windows.Forms.MenuItem
        Me.Export_Filter = New System.Windows.Forms.MenuItem
        Me.MenuItemDisplayGraphic = New System.Windows.Forms.MenuItem
        Me.MenuAppend = New System.Windows.Forms.MenuItem
        Me.MI_SaveOccur = New System.Windows.Forms.MenuItem
        Me.MI_LoadOccur = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.Menu_psi = New System.Windows.Forms.MenuItem
        Me.Menu_feet = New System.Windows.Forms.MenuItem
        Me.Menu_meters = New System.Windows.Forms.MenuItem
        Me.Menu_FreshWater = New System.Windows.Forms.MenuItem
        Me.Menu_SaltWater = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.Menu_degC = New System.Windows.Forms.MenuItem
        Me.Menu_degF = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.Menu_AdvOptions = New System.Windows.Forms.MenuItem
        Me.MenuItemMore = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MI_unk = New System.Windows.Forms.MenuItem
        Me.MI_rxlist = New System.Windows.Forms.MenuItem
        Me.HelpMenuItem = New System.Windows.Forms.MenuItem
        Me.AboutMenuItem = New System.Windows.Forms.MenuItem
        Me.LaunchHelpMenuItem = New System.Windows.Forms.MenuItem
        Me.MenuItem22 = New System.Windows.Forms.MenuItem
        Me.LabelSelected = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.LabelDetections = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.LabelTags = New System.Windows.Forms.Label
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ButtonSaveDetect = New System.Windows.Forms.Button
        Me.ButtonScan = New System.Windows.Forms.Button
        Me.LabelFilePrefix = New System.Windows.Forms.Label
        Me.LabelFileName = New System.Windows.Forms.Label
        Me.LabelTelem = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.LabelProjectFolder = New System.Windows.Forms.Label
        Me.DGVtags = New System.Windows.Forms.DataGridView
        Me.ButtonScanTelemetry = New System.Windows.Forms.Button
        Me.ButtonConfidence = New System.Windows.Forms.Button
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Menu_Redo = New System.Windows.Forms.ToolStripMenuItem
        Me.Menu_Redo_KeepTL = New System.Windows.Forms.ToolStripMenuItem
        Me.Menu_Graphic = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DGVoccur = New System.Windows.Forms.DataGridView
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.StatusStrip1.SuspendLayout()
        CType(Me.DGVtags, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.DGVoccur, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem4, Me.MenuItemMore, Me.HelpMenuItem})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemSetFolder, Me.Load_Tag_List, Me.MI_TagListSave, Me.Load_Raw_Files, Me.MenuItemExportSURfile, Me.Export_Filter, Me.MenuItem8, Me.MenuItemDisplayGraphic, Me.MenuAppend, Me.MI_SaveOccur, Me.MI_LoadOccur, Me.MenuItem7})
        Me.MenuItem1.Text = "&File"
        '
        'MenuItemSetFolder
        '
        Me.MenuItemSetFolder.Index = 0
        Me.MenuItemSetFolder.Text = "Set Project Folder"
        '
        'Load_Tag_List
        '
        Me.Load_Tag_List.Index = 1
        Me.Load_Tag_List.Text = "&Load Tag/Rx List"
        '
        'MI_TagListSave
        '
        Me.MI_TagListSave.Index = 2
        Me.MI_TagListSave.Text = "Save Tag/Rx List"
        '
        'Load_Raw_Files
        '
        Me.Load_Raw_Files.Index = 3
        Me.Load_Raw_Files.Text = "&Load Raw Data File(s)"
        '
        'MenuItemExportSURfile
        '
        Me.MenuItemExportSURfile.Enabled = False
        Me.MenuItemExportSURfile.Index = 4
        Me.MenuItemExportSURfile.Text = "Export &Processed SUR File"
        '
        'Export_Filter
        '
        Me.Export_Filter.Index = 5
        Me.Export_Filter.Text = "&Export Filter"
        '
        'MenuItemDisplayGraphic
        '
        Me.MenuItemDisplayGraphic.Enabled = False
        Me.MenuItemDisplayGraphic.Index = 7
        Me.MenuItemDisplayGraphic.Text = "&Display Graphic Result"
        '
        'MenuAppend
        '
        Me.MenuAppend.Enabled = False
        Me.MenuAppend.Index = 8
        Me.MenuAppend.Text = "Append to Existing File"
        '
        'MI_SaveOccur
        '
        Me.MI_SaveOccur.Index = 9
        Me.MI_SaveOccur.Text = "Save Occurrences"
        '
        'MI_LoadOccur
        '
        Me.MI_LoadOccur.Index = 10
        Me.MI_LoadOccur.Text = "Load Occurrences"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 11
        Me.MenuItem7.Text = "E&xit"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 1
        Me.MenuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Menu_psi, Me.Menu_feet, Me.Menu_meters, Me.Menu_FreshWater, Me.Menu_SaltWater, Me.MenuItem9, Me.Menu_degC, Me.Menu_degF, Me.MenuItem5, Me.Menu_AdvOptions})
        Me.MenuItem4.Text = "&Telemetry Options"
        '
        'Menu_psi
        '
        Me.Menu_psi.Checked = True
        Me.Menu_psi.Index = 0
        Me.Menu_psi.Text = "&psi"
        '
        'Menu_feet
        '
        Me.Menu_feet.Index = 1
        Me.Menu_feet.Text = "&feet"
        '
        'Menu_meters
        '
        Me.Menu_meters.Index = 2
        Me.Menu_meters.Text = "&meters"
        '
        'Menu_FreshWater
        '
        Me.Menu_FreshWater.Checked = True
        Me.Menu_FreshWater.Index = 3
        Me.Menu_FreshWater.Text = "&Freshwater Study"
        '
        'Menu_SaltWater
        '
        Me.Menu_SaltWater.Index = 4
        Me.Menu_SaltWater.Text = "&Saltwater Study"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 5
        Me.MenuItem9.Text = "-"
        '
        'Menu_degC
        '
        Me.Menu_degC.Checked = True
        Me.Menu_degC.Index = 6
        Me.Menu_degC.Text = "deg &C"
        '
        'Menu_degF
        '
        Me.Menu_degF.Index = 7
        Me.Menu_degF.Text = "deg &F"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 8
        Me.MenuItem5.Text = "-"
        '
        'Menu_AdvOptions
        '
        Me.Menu_AdvOptions.Index = 9
        Me.Menu_AdvOptions.Text = "Advanced Options"
        '
        'MenuItemMore
        '
        Me.MenuItemMore.Index = 2
        Me.MenuItemMore.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.MenuItem3, Me.MenuItem6, Me.MI_unk, Me.MI_rxlist})
        Me.MenuItemMore.Text = "&More"
        '
        'MenuItem2
        '
        Me.MenuItem2.Enabled = False
        Me.MenuItem2.Index = 0
        Me.MenuItem2.Text = "&Add Active Det"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "Add &Receiver Info"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 2
        Me.MenuItem6.Text = "Tag Translation Utility"
        '
        'MI_unk
        '
        Me.MI_unk.Index = 3
        Me.MI_unk.Text = "View Unknown Records"
        '
        'MI_rxlist
        '
        Me.MI_rxlist.Index = 4
        Me.MI_rxlist.Text = "View Receiver List"
        '
        'HelpMenuItem
        '
        Me.HelpMenuItem.Index = 3
        Me.HelpMenuItem.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.AboutMenuItem, Me.LaunchHelpMenuItem})
        Me.HelpMenuItem.Text = "Help"
        '
        'AboutMenuItem
        '
        Me.AboutMenuItem.Index = 0
        Me.AboutMenuItem.Text = "About"
        '
        'LaunchHelpMenuItem
        '
        Me.LaunchHelpMenuItem.Index = 1
        Me.LaunchHelpMenuItem.Text = "Help"
        '
        'MenuItem22
        '
        Me.MenuItem22.Index = -1
        Me.MenuItem22.Text = "Help"
        '
        'LabelSelected
        '
        Me.LabelSelected.Location = New System.Drawing.Point(751, 123)
        Me.LabelSelected.Name = "LabelSelected"
        Me.LabelSelected.Size = New System.Drawing.Size(56, 16)
        Me.LabelSelected.TabIndex = 26
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(149, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 16)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "Detections:"
        '
        'LabelDetections
        '
        Me.LabelDetections.Location = New System.Drawing.Point(217, 25)
        Me.LabelDetections.Name = "LabelDetections"
        Me.LabelDetections.Size = New System.Drawing.Size(56, 16)
        Me.LabelDetections.TabIndex = 29
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(83, 16)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = "Tag List:"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(12, 266)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(152, 16)
        Me.Label8.TabIndex = 32
        Me.Label8.Text = "Tag Detections:"
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(279, 25)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(62, 16)
        Me.Label28.TabIndex = 70
        Me.Label28.Text = "ID Match:"
        '
        'LabelTags
        '
        Me.LabelTags.Location = New System.Drawing.Point(347, 25)
        Me.LabelTags.Name = "LabelTags"
        Me.LabelTags.Size = New System.Drawing.Size(56, 16)
        Me.LabelTags.TabIndex = 71
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 526)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(896, 22)
        Me.StatusStrip1.TabIndex = 74
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        '
        'ButtonSaveDetect
        '
        Me.ButtonSaveDetect.Enabled = False
        Me.ButtonSaveDetect.Location = New System.Drawing.Point(688, 258)
        Me.ButtonSaveDetect.Name = "ButtonSaveDetect"
        Me.ButtonSaveDetect.Size = New System.Drawing.Size(144, 24)
        Me.ButtonSaveDetect.TabIndex = 76
        Me.ButtonSaveDetect.Text = "Save Processed Data"
        '
        'ButtonScan
        '
        Me.ButtonScan.Enabled = False
        Me.ButtonScan.Location = New System.Drawing.Point(688, 76)
        Me.ButtonScan.Name = "ButtonScan"
        Me.ButtonScan.Size = New System.Drawing.Size(63, 24)
        Me.ButtonScan.TabIndex = 78
        Me.ButtonScan.Text = "Scan"
        '
        'LabelFilePrefix
        '
        Me.LabelFilePrefix.Location = New System.Drawing.Point(425, 503)
        Me.LabelFilePrefix.Name = "LabelFilePrefix"
        Me.LabelFilePrefix.Size = New System.Drawing.Size(86, 16)
        Me.LabelFilePrefix.TabIndex = 79
        Me.LabelFilePrefix.Text = "Processing file:"
        '
        'LabelFileName
        '
        Me.LabelFileName.Location = New System.Drawing.Point(517, 503)
        Me.LabelFileName.Name = "LabelFileName"
        Me.LabelFileName.Size = New System.Drawing.Size(399, 16)
        Me.LabelFileName.TabIndex = 80
        '
        'LabelTelem
        '
        Me.LabelTelem.Location = New System.Drawing.Point(477, 25)
        Me.LabelTelem.Name = "LabelTelem"
        Me.LabelTelem.Size = New System.Drawing.Size(56, 16)
        Me.LabelTelem.TabIndex = 82
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(409, 25)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(62, 16)
        Me.Label7.TabIndex = 81
        Me.Label7.Text = "Telemetry:"
        '
        'LabelProjectFolder
        '
        Me.LabelProjectFolder.Location = New System.Drawing.Point(5, 503)
        Me.LabelProjectFolder.Name = "LabelProjectFolder"
        Me.LabelProjectFolder.Size = New System.Drawing.Size(404, 16)
        Me.LabelProjectFolder.TabIndex = 84
        '
        'DGVtags
        '
        Me.DGVtags.AllowUserToAddRows = False
        Me.DGVtags.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.DGVtags.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.DGVtags.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVtags.Location = New System.Drawing.Point(8, 44)
        Me.DGVtags.Name = "DGVtags"
        Me.DGVtags.Size = New System.Drawing.Size(503, 203)
        Me.DGVtags.TabIndex = 85
        '
        'ButtonScanTelemetry
        '
        Me.ButtonScanTelemetry.Enabled = False
        Me.ButtonScanTelemetry.Location = New System.Drawing.Point(688, 123)
        Me.ButtonScanTelemetry.Name = "ButtonScanTelemetry"
        Me.ButtonScanTelemetry.Size = New System.Drawing.Size(122, 24)
        Me.ButtonScanTelemetry.TabIndex = 86
        Me.ButtonScanTelemetry.Text = "Scan for Telemetry"
        '
        'ButtonConfidence
        '
        Me.ButtonConfidence.Enabled = False
        Me.ButtonConfidence.Location = New System.Drawing.Point(688, 167)
        Me.ButtonConfidence.Name = "ButtonConfidence"
        Me.ButtonConfidence.Size = New System.Drawing.Size(122, 24)
        Me.ButtonConfidence.TabIndex = 87
        Me.ButtonConfidence.Text = "Confidence Scan"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Menu_Redo, Me.Menu_Redo_KeepTL, Me.Menu_Graphic, Me.AboutToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(203, 92)
        '
        'Menu_Redo
        '
        Me.Menu_Redo.Name = "Menu_Redo"
        Me.Menu_Redo.Size = New System.Drawing.Size(202, 22)
        Me.Menu_Redo.Text = "Restart (Erases all tables)"
        '
        'Menu_Redo_KeepTL
        '
        Me.Menu_Redo_KeepTL.Name = "Menu_Redo_KeepTL"
        Me.Menu_Redo_KeepTL.Size = New System.Drawing.Size(202, 22)
        Me.Menu_Redo_KeepTL.Text = "Restart (Keep TagList)"
        '
        'Menu_Graphic
        '
        Me.Menu_Graphic.Enabled = False
        Me.Menu_Graphic.Name = "Menu_Graphic"
        Me.Menu_Graphic.Size = New System.Drawing.Size(202, 22)
        Me.Menu_Graphic.Text = "Graphic display"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.AboutToolStripMenuItem.Text = "about"
        '
        'DGVoccur
        '
        Me.DGVoccur.AllowUserToAddRows = False
        Me.DGVoccur.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.DGVoccur.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.DGVoccur.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVoccur.Location = New System.Drawing.Point(8, 301)
        Me.DGVoccur.Name = "DGVoccur"
        Me.DGVoccur.Size = New System.Drawing.Size(857, 199)
        Me.DGVoccur.TabIndex = 86
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 6
        Me.MenuItem8.Text = "Confidence Filter"
        '
        'FormDPC
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(896, 548)
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Controls.Add(Me.DGVoccur)
        Me.Controls.Add(Me.DGVtags)
        Me.Controls.Add(Me.LabelProjectFolder)
        Me.Controls.Add(Me.LabelFileName)
        Me.Controls.Add(Me.ButtonConfidence)
        Me.Controls.Add(Me.ButtonScanTelemetry)
        Me.Controls.Add(Me.LabelFilePrefix)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.LabelTelem)
        Me.Controls.Add(Me.ButtonScan)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ButtonSaveDetect)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.LabelTags)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.LabelDetections)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.LabelSelected)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximumSize = New System.Drawing.Size(940, 640)
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(840, 580)
        Me.Name = "FormDPC"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SydaLor Stand Alone Data Processing Center"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.DGVtags, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.DGVoccur, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

    ''' <summary>
    ''' Runs once when the form first loads and builds the empty schema of every shared table before
    ''' any file can be read. Adding the same column names to these tables a second time would throw
    ''' a duplicate-name error. The order matters: the tables must have their columns before
    ''' LoadTagList_Click or any grid binding adds rows to them.
    ''' </summary>
    Private Sub FormDPC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' --FormDPC startup event
        rootdirectorystring = Environment.CurrentDirectory
        process_complete = False
        ' These option values are copied once, from FormAdvOptions' controls as they stand when
        ' this form loads.
        interval_tolerance = FormAdvOptions.NumericUpDownTolerance.Value
        teleMAX = FormAdvOptions.MaxTelemPIUpDown.Value
        teleMIN = FormAdvOptions.MinTelemPIUpDown.Value
        MAXminutes = FormAdvOptions.MinutesSinceIDUpDown.Value
        ConfMinutes = FormAdvOptions.ConfidenceUpDown.Value
        PI_div_2 = FormAdvOptions.PI_div_2UpDown.Value
        'Clear a number of variables and tables before starting
        surfileloaded = False
        ' Both load flags start False. LoadTagList_Click enables ButtonScan only when
        ' surfileloaded is already True at the moment the tag list finishes loading.
        taglistfileloaded = False
        ' The designer already disables these two graphic items. Resetting them here keeps them
        ' off until processing sets them again.
        Menu_Graphic.Enabled = False
        MenuItemDisplayGraphic.Enabled = False
        justloaded = True
        LabelFileName.Text = ""
        LabelDetections.Text = ""
        LabelTags.Text = ""
        LabelTelem.Text = ""
        ' "(none)" stands until a project folder is chosen.
        LabelProjectFolder.Text = "(none)"
        ' Parsing here and elsewhere on this thread then uses en-US rules, such as '.' as the
        ' decimal separator, whatever the machine's regional settings.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US", False)

        ' occur_table holds the detections as typed values. Interval is UInt32, so a negative
        ' interval cannot be stored. Telemetry is Decimal, and the timestamp is a DateTime rather
        ' than text.
        occur_table.Columns.Add("id", Type.GetType("System.String"))
        occur_table.Columns.Add("Receiver", Type.GetType("System.String"))
        occur_table.Columns.Add("Date & Time", Type.GetType("System.DateTime"))
        occur_table.Columns.Add("Frequency", Type.GetType("System.String"))
        occur_table.Columns.Add("Interval", Type.GetType("System.UInt32"))
        occur_table.Columns.Add("Telemetry", Type.GetType("System.Decimal"))
        occur_table.Columns.Add("Units", Type.GetType("System.String"))
        occur_table.Columns.Add("extra_1", Type.GetType("System.String"))
        occur_table.Columns.Add("extra_2", Type.GetType("System.String"))
        occur_table.Columns.Add("lat", Type.GetType("System.String"))
        occur_table.Columns.Add("lon", Type.GetType("System.String"))

        ' The first eleven columns match occur_table in name, type and order; Confidence and
        ' RawCode come only in det_table.
        det_table.Columns.Add("id", Type.GetType("System.String"))
        det_table.Columns.Add("Receiver", Type.GetType("System.String"))
        det_table.Columns.Add("Date & Time", Type.GetType("System.DateTime"))
        det_table.Columns.Add("Frequency", Type.GetType("System.String"))
        det_table.Columns.Add("Interval", Type.GetType("System.UInt32"))
        det_table.Columns.Add("Telemetry", Type.GetType("System.Decimal"))
        det_table.Columns.Add("Units", Type.GetType("System.String"))
        det_table.Columns.Add("extra_1", Type.GetType("System.String"))
        det_table.Columns.Add("extra_2", Type.GetType("System.String"))
        det_table.Columns.Add("lat", Type.GetType("System.String"))
        det_table.Columns.Add("lon", Type.GetType("System.String"))
        ' Confidence is an Int32 score and RawCode a string. These two columns are why det_table
        ' cannot be used interchangeably with occur_table.
        det_table.Columns.Add("Confidence", Type.GetType("System.Int32"))
        det_table.Columns.Add("RawCode", Type.GetType("System.String"))

        ' unk_table keeps only receiver, time, frequency and interval for records that match no
        ' tag. It has no id, telemetry or position columns.
        unk_table.Columns.Add("Receiver", Type.GetType("System.String"))
        unk_table.Columns.Add("Date & Time", Type.GetType("System.DateTime"))
        unk_table.Columns.Add("Frequency", Type.GetType("System.String"))
        unk_table.Columns.Add("Interval", Type.GetType("System.UInt32"))

        ' Every tag_table column except Detections is a string, so Freq, Interval and FullScale
        ' keep the file's text exactly as read, with no numeric check. Detections is an Int32
        ' counter that each new row starts at 0.
        tag_table.Columns.Add("Name", Type.GetType("System.String"))
        ' The primary key set below also makes Name non-null. This Unique flag alone would not.
        tag_table.Columns("Name").Unique = True
        tag_table.Columns.Add("Freq", Type.GetType("System.String"))
        tag_table.Columns.Add("Interval", Type.GetType("System.String"))
        tag_table.Columns.Add("Type", Type.GetType("System.String"))
        tag_table.Columns.Add("FullScale", Type.GetType("System.String"))
        tag_table.Columns.Add("Detections", Type.GetType("System.Int32"))
        Dim tagColumns(1) As DataColumn
        tagColumns(0) = tag_table.Columns("Name")
        ' Name is the key, so a repeated tag name in the file, or one already in tag_table from an
        ' earlier load, throws and is reported under "Data errors".
        tag_table.PrimaryKey = tagColumns

        ' LMCfreqs_table is filled only from "x" lines: tagfreq comes from the third field and
        ' LMCvalue from the fourth.
        LMCfreqs_table.Columns.Add("tagfreq", Type.GetType("System.String"))
        LMCfreqs_table.Columns.Add("LMCvalue", Type.GetType("System.String"))

        ' RXloc_table is filled only from "z" lines. All of its fields are text except r_det, an
        ' Int32 count that starts at 0.
        RXloc_table.Columns.Add("RXname", Type.GetType("System.String"))
        RXloc_table.Columns.Add("r_lat", Type.GetType("System.String"))
        RXloc_table.Columns.Add("r_lon", Type.GetType("System.String"))
        RXloc_table.Columns.Add("r_extra", Type.GetType("System.String"))
        RXloc_table.Columns.Add("r_det", Type.GetType("System.Int32"))
        Dim rxColumns(1) As DataColumn
        rxColumns(0) = RXloc_table.Columns("RXname")
        ' A repeated receiver name in "z" lines throws the same way.
        RXloc_table.PrimaryKey = rxColumns

        'Initialization statements for selecting the current display units.

        Menu_psi.Checked = True
        ' The menu check marks and the unit fields below are set together, so the checked items
        ' always agree with p_units and t_units at start-up.
        Menu_feet.Checked = False
        Menu_meters.Checked = False
        ' PSI with multiplier 1 is the starting pressure unit, matching the checked psi item.
        p_units = "PSI"
        p_mult = 1 'init multiplier for psi
        Menu_FreshWater.Checked = True
        Menu_SaltWater.Checked = False
        Menu_degC.Checked = True
        Menu_degF.Checked = False
        ' deg C is the starting temperature unit, matching the checked deg C item.
        t_units = "degC"
        t_mult = -0.5D 'init multiplier for deg C
        t_add = 45 'offset

    End Sub

    ''' <summary>
    ''' Loads a tag list into memory and then parses it line by line. The first comma-separated
    ''' field chooses the destination table: telemetry and other tag lines go to tag_table, "x"
    ''' lines to LMCfreqs_table and "z" lines to RXloc_table. Rows are appended to whatever those
    ''' tables already hold and are never cleared here. A second load therefore adds to the first
    ''' one, and a repeated tag or receiver name throws.
    ''' </summary>
    Private Sub LoadTagList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Load_Tag_List.Click
        ' -- Load the taglist .LST file
        Dim OpenFileDialog1 As New OpenFileDialog
        Dim field_count As Integer
        Dim MessageLine As String = ""
        Dim splitstring() As String
        Dim reclist As New List(Of String)
        OpenFileDialog1.Filter = "Taglist files (*.LST)|*.LST|Taglist files (*.lst)|*.lst |All files (*.*)|*.*"
        OpenFileDialog1.DefaultExt = ".lst"
        OpenFileDialog1.InitialDirectory = StudyPath
        OpenFileDialog1.Title = "TagList File"
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            ' OpenFileName2 is a shared field, so the chosen path stays available after this
            ' handler ends.
            OpenFileName2 = OpenFileDialog1.FileName
            If OpenFileName2 <> "" Then
                _fileReader = My.Computer.FileSystem.OpenTextFileReader(OpenFileName2)
                Dim datatype As String = ""
                Dim f_field_string As String = ""
                Dim f_location As String = ""
                Dim f_string_3 As String = ""
                Dim f_string_4 As String = ""
                ' field_count and file_error are reset on each load, so an error from an earlier
                ' file does not carry into this one.
                field_count = 0 'counts valid records in taglist
                file_error = False ' init to false

                Try 'read all records of the file
                    _fileReader.Close()
                    _fileReader = My.Computer.FileSystem.OpenTextFileReader(OpenFileName2)
                    ' The whole file is read into memory first, so the reader is closed before any
                    ' line is parsed.
                    While Not _fileReader.EndOfStream
                        ' ReadLine strips the line terminator, so each stored line is just its
                        ' comma-separated text.
                        MessageLine = _fileReader.ReadLine()
                        reclist.Add(MessageLine)
                    End While
                    _fileReader.Close()

                Catch 'display message if invalid record/file type
                    ' A read failure returns before any parsing, so the tables, number_of_tags and
                    ' the grid are left unchanged.
                    _fileReader.Close()
                    MsgBox("error reading file")
                    Exit Sub
                End Try

                Try
                    For Each MessageLine In reclist
                        ' Split breaks on every comma, with no quoting and no trimming. A line
                        ' such as " p,69,30,T1" has first field " p", so it misses the telemetry
                        ' case and falls to Case Else.
                        splitstring = Split(MessageLine, ",")
                        ' Clearing these four fields on every line stops a short line from
                        ' inheriting values left over from the previous line.
                        f_field_string = "" : f_location = "" : f_string_3 = "" : f_string_4 = ""
                        ' An empty line splits to one empty field, falls to Case Else and is
                        ' skipped.
                        datatype = splitstring(0)

                        Select Case datatype  'read and decode according to datatype
                            ' Field order for tag lines is type,freq,interval,name,fullscale; e.g.
                            ' "p,69,30,T1,50" gives Name T1, Freq 69, Interval 30, Type p,
                            ' FullScale 50.
                            Case "p", "t", "m", "a", "s"
                                ' hasTelemetry is only ever set to True here, never reset, so it
                                ' stays True for any later loads.
                                hasTelemetry = True
                                If splitstring.Length > 1 Then f_field_string = splitstring(1)
                                If splitstring.Length > 2 Then f_location = splitstring(2)
                                If splitstring.Length > 3 Then f_string_3 = splitstring(3)
                                If splitstring.Length > 4 Then f_string_4 = splitstring(4)
                                ' A line with no comma adds no row and is not counted, but a
                                ' telemetry type still sets hasTelemetry.
                                If splitstring.Length = 1 Then 'error if no field in line
                                Else
                                    ' The argument order follows the column order (Name, Freq,
                                    ' Interval, Type, FullScale, Detections), so the fourth file
                                    ' field becomes Name. Any missing field is stored as an empty
                                    ' string.
                                    tag_table.Rows.Add(f_string_3, f_field_string, f_location, datatype, f_string_4, 0)
                                    field_count += 1
                                End If
                            Case "x"
                                ' "x" lines are not counted in number_of_tags.
                                field_count = field_count  'do nothing for now
                                ' Val gives 0 for non-numeric text, so such entries are kept. A
                                ' line with fewer than four fields throws and stops parsing.
                                If Val(splitstring(1)) < 16 Then
                                    ' Only the leading number counts. For example, "x,20,69,5" is
                                    ' dropped because 20 is not below 16, while "x,3,69,5" adds
                                    ' tagfreq 69 and LMCvalue 5.
                                    LMCfreqs_table.Rows.Add(splitstring(2), splitstring(3))
                                End If
                            Case "z"
                                ' "z" lines need at least four fields. The fifth, r_extra, is
                                ' optional, and r_det starts at 0.
                                If splitstring.Length > 4 Then
                                    RXloc_table.Rows.Add(splitstring(1), splitstring(2), splitstring(3), splitstring(4), 0)
                                Else
                                    ' With exactly four fields, r_extra is stored as an empty
                                    ' string. With fewer than four, the indexing here throws and
                                    ' parsing ends with the Data errors message.
                                    RXloc_table.Rows.Add(splitstring(1), splitstring(2), splitstring(3), "", 0)
                                End If

                            ' Any other first field is stored as the tag's Type without setting
                            ' hasTelemetry. For example, "c,69,30,T2" adds tag T2 with Type c, and
                            ' ",69,30,T3" adds T3 with an empty Type.
                            Case Else
                                If splitstring.Length > 1 Then f_field_string = splitstring(1)
                                If splitstring.Length > 2 Then f_location = splitstring(2)
                                If splitstring.Length > 3 Then f_string_3 = splitstring(3)
                                If splitstring.Length > 4 Then f_string_4 = splitstring(4)

                                ' A line with no comma, such as a blank line or a bare word, is
                                ' skipped silently.
                                If splitstring.Length = 1 Then 'error if no field in line

                                Else
                                    tag_table.Rows.Add(f_string_3, f_field_string, f_location, datatype, f_string_4, 0)
                                    field_count += 1
                                End If
                        End Select
                    Next
                Catch
                    ' MessageLine still holds the line that failed, since For Each assigned it
                    ' last. Rows added from earlier lines are not removed.
                    MsgBox("Data errors: " & MessageLine)
                    file_error = True
                End Try
                ' This counts only tag rows, and it is set even after an error.
                number_of_tags = field_count

                ' After an error, taglistfileloaded keeps its previous value and the grid is not
                ' rebound, although the rows added before the failure remain in the tables.
                If file_error = True Then
                ElseIf file_error = False Then 'if we have read without error enable next step
                    taglistfileloaded = True
                    ' Scan needs both a tag list and a raw file. Here it is enabled only if the
                    ' raw file was loaded first.
                    If surfileloaded = True Then
                        ButtonScan.Enabled = True
                    End If
                    ' Binding the grid to tag_table itself means that rows added later, including
                    ' by a further load, appear in the grid.
                    DGVtags.DataSource = tag_table
                    ' These columns exist only after DataSource is set, since the grid generates
                    ' them from the table.
                    DGVtags.Columns("Detections").Visible = False
                    DGVtags.Columns("FullScale").Visible = False
                    ' Show and Refresh redraw the grid straight away with the new rows.
                    DGVtags.Show()
                    DGVtags.Refresh()
                End If
            End If
        End If
    End Sub

End Class
