' Holds the shared state for the FormDPC partial class: a DataSet named "Study" with six named
' tables, a lookup array, an image buffer, and the flags, counters, limits and unit strings the
' form's other code reads and sets. All of it is built by field initializers, which run before the
' constructor body, so the tables exist before InitializeComponent runs. The constructor only
' calls InitializeComponent. Dispose releases the designer's component container and then the base
' form.
Option Strict Off
Imports System.Drawing.Imaging

Partial Public Class FormDPC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Allocated once per form instance at 768 by 176 pixels, with four bytes per pixel including
    ''' alpha.
    ''' </summary>
    Dim outbitmap As New Bitmap(768, 176, PixelFormat.Format32bppArgb)

    Friend WithEvents UnknownMenuItem As System.Windows.Forms.MenuItem

    'Required by the Windows Form Designer

    Public study_dataset As New DataSet("Study")
    ''' <summary>
    ''' Each Add creates an empty table, registers it in study_dataset under that name and returns
    ''' it. Initializers run in declaration order, so study_dataset must stay above every table
    ''' field, or Tables would be read from Nothing. Adding a second table with an existing name
    ''' would throw.
    ''' </summary>
    Public occur_table As DataTable = study_dataset.Tables.Add("Occurrence")
    Public det_table As DataTable = study_dataset.Tables.Add("Detection")
    Public unk_table As DataTable = study_dataset.Tables.Add("Unknown")
    Public tag_table As DataTable = study_dataset.Tables.Add("TagList")
    Public RXloc_table As DataTable = study_dataset.Tables.Add("RXloc")
    ''' <summary>
    ''' Entry 0 is 0 and every other entry is a multiple of 10 from 860 to 1250, with many values
    ''' repeated. ReadOnly only stops the field from being pointed at another array; its elements
    ''' can still be changed.
    ''' </summary>
    Public ReadOnly ACT_PIs As Integer() = {0, 870, 860, 890, 880, 910, 900, 930, 920, 950, 940, 970, 960, 990, 980, 1010, 1030, 1040, 1050, 1060, 1070, 1080, 1090, 1100, 1110, 1120, 1130, 1140, 1150, 1160, 1170, 1210, 1200, 1230, 1220, 1250, 1240, 870, 860, 890, 880, 910, 900, 930, 920, 950, 970, 980, 990, 1000, 1010, 1020, 1030, 1040, 1050, 1060, 1070, 1080, 1090, 1100, 1110, 1150, 1140, 1170, 1160, 1190, 1180, 1210, 1200, 1230, 1220, 1250, 1240, 870, 860, 890, 910, 920, 930, 940, 950, 960, 970, 980, 990, 1000, 1010, 1020, 1030, 1040, 1050, 1090, 1080, 1110, 1100, 1130, 1120, 1150, 1140, 1170, 1160, 1190, 1180, 1210, 1200, 1230, 1250, 900, 910, 920, 930, 940, 950, 960, 970, 980, 990, 1000, 1010, 1020, 1030, 1070, 1060, 1090, 1080, 1110, 1100, 1130, 1120, 1150, 1140, 1170, 1160, 1190, 1180, 1210, 1230, 1240, 1250, 860, 870, 880, 910, 900, 930, 920, 950, 940, 970, 960, 990, 1010, 1020, 1030, 1040, 890, 1060, 1070, 1080, 1090, 1100, 1110, 1120, 1130, 1140, 1150, 1190, 1180, 1210, 1200, 1050, 1220, 1250, 1240, 870, 860, 890, 880, 910, 900, 930, 950, 960, 970, 980, 1230, 1000, 1010, 1020, 1030, 1040, 1050, 1060, 1070, 1080, 1090, 1130, 1120, 1150, 1140, 990, 1160, 1190, 1180, 1210, 1200, 1230, 1220, 1250, 1240, 870, 890, 940, 950, 960, 1170, 980, 990, 1000, 1010, 1020, 1030, 1040, 1050, 1060, 1070, 1110, 1100, 1130, 1120, 970, 1140, 1170, 1160, 1190, 1180, 1210, 1200, 1230, 1220, 1250, 930, 1000, 1010, 1020, 1150, 1040, 1050, 1060, 1070, 1080, 1090, 1100, 1110, 1120, 1130, 1170, 1160, 1190, 1180, 1030, 1200, 1230, 1220, 1250, 1240, 870, 860, 890, 880, 910, 990, 1220, 870, 900, 1210, 860, 890, 940, 1130, 900, 930, 920, 950, 940, 970, 1050, 880, 1070, 1240, 1090, 920, 1110, 880, 910, 960, 1150, 980, 1170, 1000, 1190, 860, 890, 880, 910, 900, 930, 930, 950, 950, 970, 970, 1040, 1050, 1060, 1070, 1080, 1090, 1110, 1110, 1130, 1130, 1150, 1200, 1230, 1220, 1250, 1240, 870, 870, 890, 890, 910, 910, 980, 990, 1000, 1010, 1020, 1030, 1050, 1050, 1070, 1070, 1090, 1140, 1170, 1160, 1190, 1180, 1210, 1210, 1230, 1230, 1250, 1250, 920, 930, 940, 950, 960, 970, 990, 990, 1010, 1010, 1030, 1080, 1110, 1100, 1130, 1120, 1150, 1150, 1170, 1170, 1190, 1190, 900, 910, 920, 930, 940, 950, 970, 970, 990, 990, 1010, 1060, 1090, 1080, 1110, 1100, 1130, 1130, 1150, 1150, 1170, 1170, 1240, 1250, 860, 870, 880, 910, 910, 930, 930, 950, 950, 1020, 1030, 1040, 890, 1060, 1070, 1090, 1090, 1110, 1110, 1130, 1180, 1210, 1200, 1050, 1220, 1250, 1250, 870, 870, 890, 890, 960, 970, 980, 1230, 1000, 1010, 1030, 1030, 1050, 1050, 1070, 1120, 1150, 1140, 990, 1160, 1190, 1190, 1210, 1210, 1230, 1230, 940, 950, 960, 1170, 980, 990, 1010, 1010, 1030, 1030, 1050, 1100, 1130, 1120, 970, 1140, 1170, 1170, 1190, 1190, 1210, 1210, 1000, 1010, 1020, 1150, 1040, 1050, 1070, 1070, 1090, 1090, 1110, 1160, 1190, 1180, 1030, 1200, 1230, 1230, 1250, 1250, 870, 870, 1220, 870, 900, 1210, 860, 890, 950, 1130, 910, 930, 930, 880, 1070, 1240, 1090, 920, 1110, 890, 910, 970, 1150, 990, 860, 870, 860, 880, 890, 880, 900, 910, 900, 920, 930, 920, 940, 950, 940, 960, 970, 960, 980, 990, 980, 1000, 1010, 1000, 1020, 1030, 1020, 1040, 1050, 1040, 1060, 1070, 1060, 1080, 1090, 1080, 1100, 1110, 1100, 1120, 1130, 1120, 1140, 1150, 1140, 1160, 1170, 1160, 1180, 1190, 1180, 1200, 1210, 1200, 1220, 1230, 1220, 1240, 1250, 1240, 860, 880, 900, 920, 940, 960, 980, 1000, 1020, 1040, 1060, 1080, 1100, 1120, 1140, 1160, 1180, 1200, 1220, 1240}
    ''' <summary>
    ''' Declared after ACT_PIs but still after study_dataset, so it is added as the sixth table of
    ''' the same DataSet.
    ''' </summary>
    Private LMCfreqs_table As DataTable = study_dataset.Tables.Add("LMCfreqs")
    ''' <summary>
    ''' Both offsets start at zero and keep the Decimal type.
    ''' </summary>
    Dim t_add As Decimal = 0
    Dim p_add As Decimal = 0
    Private currentRX As String = ""
    Private number_of_tags As Integer = 0
    ''' <summary>
    ''' The VB bound of 100 gives 101 slots, indexed 0 through 100.
    ''' </summary>
    Private fn(100) As String
    Private ExportFilter As String = ""
    Dim teleMIN As Integer = 549
    Dim teleMAX As Integer = 851
    Dim MAXDELTA As Short = 500
    ''' <summary>
    ''' The bound of 25 gives 26 Short slots, indexed 0 through 25.
    ''' </summary>
    Dim possible(25) As Short
    Dim justloaded As Boolean = False
    Dim taglistfileloaded As Boolean = False
    Dim surfileloaded As Boolean = False
    Dim LatLonNSEW As Boolean = True
    Dim isMiniSUR As Boolean = False
    Dim isUSR As Boolean = False
    Dim hasTelemetry As Boolean = False
    Dim TelemCount As Integer = 0
    Dim IdCount As Integer = 0
    Dim DetCount As Integer = 0
    Dim Vcode As Boolean = False
    ''' <summary>
    ''' Unit labels start as "PSI" and "degC".
    ''' </summary>
    Private p_units As String = "PSI"
    Private t_units As String = "degC"
    Dim NormalS256Telemetry As Boolean = True
    Dim ConfidenceFilter As Integer = -1
    ''' <summary>
    ''' Read once when the form instance is created, so it starts as the application's startup
    ''' folder.
    ''' </summary>
    Public StudyPath As String = Application.StartupPath

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' AndAlso skips the call when disposing is False or when the designer created no component
        ' container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on every call, whether or not the components were disposed above.
        MyBase.Dispose(disposing)
    End Sub
End Class
