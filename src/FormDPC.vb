' Declares the shared state of a Windows Forms form: flags, counters and file names, a stream
' reader and writer, DateTime markers, unit multipliers, menu, grid, label and button controls,
' and integer constants used as codes and limits. Because the class is Partial, every other part
' of FormDPC can read and write these Private fields, so any of its methods may change the same
' state. Nothing here sets a value, so each field keeps its type's default until other code
' assigns it.
Imports System.IO
Partial Public Class FormDPC
    Inherits System.Windows.Forms.Form

    Private rootdirectorystring As String
    Private process_complete As Boolean
    Private file_error As Boolean
    ''' <summary>
    ''' Long allows counts beyond the Integer range of about 2.1 billion.
    ''' </summary>
    Private total_records As Long

    ''' <summary>
    ''' WithEvents lets methods in any part of the class attach to these controls' events through
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents HelpMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents AboutMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents LaunchHelpMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents ButtonSaveDetect As System.Windows.Forms.Button
    Friend WithEvents ButtonScan As System.Windows.Forms.Button
    Friend WithEvents LabelFilePrefix As System.Windows.Forms.Label
    Friend WithEvents LabelFileName As System.Windows.Forms.Label
    Friend WithEvents LabelTelem As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents MenuItemSetFolder As System.Windows.Forms.MenuItem
    Friend WithEvents LabelProjectFolder As System.Windows.Forms.Label
    Friend WithEvents Menu_AdvOptions As System.Windows.Forms.MenuItem
    Friend WithEvents MenuAppend As System.Windows.Forms.MenuItem
    Friend WithEvents DGVtags As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonScanTelemetry As System.Windows.Forms.Button
    Friend WithEvents ButtonConfidence As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Menu_Redo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MI_TagListSave As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_Redo_KeepTL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DGVoccur As System.Windows.Forms.DataGridView
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MI_unk As System.Windows.Forms.MenuItem
    Friend WithEvents MI_rxlist As System.Windows.Forms.MenuItem
    Friend WithEvents MI_SaveOccur As System.Windows.Forms.MenuItem
    Friend WithEvents MI_LoadOccur As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_Graphic As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Typed as the IContainer interface, so any container implementation can be assigned.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainMenu1 As MainMenu
    Friend WithEvents MenuItem1 As MenuItem
    Friend WithEvents Load_Tag_List As MenuItem
    Friend WithEvents Load_Raw_Files As MenuItem
    Friend WithEvents LabelSelected As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents LabelDetections As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Export_Filter As MenuItem
    Friend WithEvents MenuItemDisplayGraphic As MenuItem
    Friend WithEvents MenuItem4 As MenuItem
    Friend WithEvents Menu_psi As MenuItem
    Friend WithEvents Menu_feet As MenuItem
    Friend WithEvents Menu_meters As MenuItem
    Friend WithEvents MenuItem9 As MenuItem
    Friend WithEvents Menu_degC As MenuItem
    Friend WithEvents Menu_degF As MenuItem
    Friend WithEvents Menu_SaltWater As MenuItem
    Friend WithEvents Menu_FreshWater As MenuItem
    Friend WithEvents MenuItemExportSURfile As MenuItem
    Friend WithEvents MenuItemMore As MenuItem
    Friend WithEvents Label28 As Label
    Friend WithEvents LabelTags As Label

    ''' <summary>
    ''' Public, unlike the surrounding state, so code outside the class can read or set these dates
    ''' directly.
    ''' </summary>
    Public start_date As DateTime
    Public end_date As DateTime

    ''' <summary>
    ''' All three names share the trailing As String and start as Nothing.
    ''' </summary>
    Private SaveFileName, SaveFileName2, OpenFileName2 As String
    ''' <summary>
    ''' The writer and reader are fields, so one stream can stay open across several method calls.
    ''' </summary>
    Private _saveWriter As StreamWriter
    Private _fileReader As StreamReader
    ''' <summary>
    ''' Until assigned, each of these five DateTime fields holds DateTime.MinValue.
    ''' </summary>
    Private FirstDate, CurrentDetectionTime, NextDetectionTime, FourthDate, FifthDate As DateTime
    Private clr As Integer
    Private p_mult As Decimal
    Private t_mult As Decimal

    Private current_SUR_file As String
    Private current_file_index As Integer
    Private last_file_index As Integer
    Private current_tagname As String
    Private tagnamespacecntr As Integer
    Private tags_in_file_count As Integer
    ''' <summary>
    ''' Declared with upper bound 99, the array holds 100 slots, indexed 0 through 99.
    ''' </summary>
    Private FileNames(99) As String

    ''' <summary>
    ''' Int16 limits the value to the range -32768 to 32767.
    ''' </summary>
    Private interval_tolerance As Int16
    Private ConfMinutes As Integer
    Private MAXminutes As Integer
    Private PI_div_2 As Integer

    ''' <summary>
    ''' The three negative codes cannot clash with the non-negative codes below. Some non-negative
    ''' codes share a value, for example RC_BARE and ACT_X1 are both 2, so one variable holding
    ''' either cannot tell them apart.
    ''' </summary>
    Private Const LOGERR As Integer = -1
    Private Const maybeTELEM As Integer = -10
    Private Const SPECIAL As Integer = -20
    Private Const RC_CSUM As Integer = 4
    Private Const RC_BARE As Integer = 2
    Private Const RCBx2 As Integer = 3
    Private Const ACT_X2 As Integer = 5
    Private Const ACT_X1 As Integer = 2
    Private Const ACT_TELEM As Integer = 1
    Private Const ACT_TELEM_ERR As Integer = 0

    ''' <summary>
    ''' 1440 minutes equals 24 hours, and MINUTES_WINDOW's 60 equals one hour.
    ''' </summary>
    Private Const MAX_MINUTES_TELM As Integer = 1440
    Private Const MINUTES_WINDOW As Integer = 60
    Private Const TELE_SEARCH As Integer = 10
    ''' <summary>
    ''' The ranges nest: 275 &lt;= 548 &lt; 852 &lt;= 9999, so every value inside the TEL_PI range
    ''' also falls inside the MIN_PI to MAX_PI range.
    ''' </summary>
    Private Const MAX_PI As Integer = 9999
    Private Const MIN_PI As Integer = 275
    Private Const TEL_PI_MAX As Integer = 852
    Private Const TEL_PI_MIN As Integer = 548

End Class
