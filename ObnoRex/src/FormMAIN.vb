' Holds the designer-side half of the main Windows Forms window: the control fields, cleanup of
' the designer component container, and the state the form keeps for its chart, live and marker
' grids, status-strip indicators and logging. The controls are declared WithEvents, so event
' handlers elsewhere in the partial class can attach to them with Handles clauses. Charting, zoom,
' marker and update-interval settings sit in public fields that other code can read and change.
' The constructor only calls InitializeComponent.
Imports Mooseworks.Trend

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormMAIN
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Form cleanup run even if disposing the component container
        ' throws.
        Try
            ' The container is released only on an explicit Dispose (disposing True), and only if
            ' it was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these are WithEvents, assigning a new control to a field moves any Handles-bound
    ''' handlers to that new object.
    ''' </summary>
    Friend WithEvents timerCOMMSLED As Timer
    Friend WithEvents tableNAVBAR As TableLayoutPanel
    Friend WithEvents panelNAVBAR As Panel
    Friend WithEvents tlpLIVEREADS As TableLayoutPanel
    Friend WithEvents layoutpanelCHART As TableLayoutPanel
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents picDEVICE As PictureBox
    Friend WithEvents picLOGO As PictureBox
    Friend WithEvents btnOPTIONS As Button
    Friend WithEvents btnLOGGING As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents commsLED As ToolStripStatusLabel
    Friend WithEvents Label1 As Label
    Friend WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As ToolStripStatusLabel
    Friend WithEvents loggingSTATUS As ToolStripStatusLabel
    Friend WithEvents ChartImages As ImageList
    Friend WithEvents XAxisMENU As ContextMenuStrip
    Friend WithEvents SpanminsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents txtSPAN As ToolStripTextBox
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents JumpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents RightToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripTextBox1 As ToolStripTextBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents btnCHARTPAUSE As Button
    Friend WithEvents btnCHARTRUN As Button
    Friend WithEvents btnCHARTTOOLS As Button
    Friend WithEvents tmrTRACKMOUSE As Timer
    Friend WithEvents lblCHARTMODE As Label
    Friend WithEvents panelMARKER As Panel
    Friend WithEvents lblMARKERVALS As Label
    Friend WithEvents btnTOOLS As Button
    Friend WithEvents menuTOOLS As ContextMenuStrip
    Friend WithEvents Item1ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Item2ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents btnZOOM100 As Button
    Friend WithEvents btnZOOMOUT As Button
    Friend WithEvents gridLIVE As DataGridView
    Friend WithEvents gridMarker As DataGridView
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents labelMqtt As ToolStripStatusLabel
    Friend WithEvents mqttStatus As ToolStripStatusLabel

    ''' <summary>
    ''' A Byte holds 0 to 255, so with VB's default overflow checking, incrementing it past 255
    ''' raises OverflowException unless it is reset first.
    ''' </summary>
    Dim LedFlashCount As Byte = 0 'deals with the comms indicator
    ''' <summary>
    ''' UInt16 range is 0 to 65535, and the same overflow rule applies.
    ''' </summary>
    Dim MarqueeCount As UInt16 = 0
    ''' <summary>
    ''' Stays Nothing until another form instance is assigned, so callers must check it before use.
    ''' </summary>
    Public InteractiveForm As frmMAIN_INTERACTIVE = Nothing

    'Timer stuff to measure the frame rate (UPDATE FREQUENCY)
    Dim m_count As Double = 0
    ''' <summary>
    ''' A DateTime field that is never assigned holds DateTime.MinValue.
    ''' </summary>
    Dim m_start As DateTime
    Dim m_ticks As Integer
    Public NextChartUpdate As DateTime 'variables for chart clean up
    Public NumPlots As UInt16 = 0
    Public ChartRunning As Boolean = True 'graph running or not
    Public ChartZoomed As Boolean = False
    Public ZoomCount As UInt16 = 0
    ''' <summary>
    ''' VB array bounds are inclusive, so this declares two strings at indexes 0 and 1.
    ''' </summary>
    Public ChartMode(1) As String
    ''' <summary>
    ''' Assigning Nothing to a Date gives its default value, Date.MinValue, so that value marks "not
    ''' yet set".
    ''' </summary>
    Public StartDate As Date = Nothing
    Public LatestDate As Date = Nothing
    ''' <summary>
    ''' The marker exists from construction, so its events can be handled without any later setup.
    ''' </summary>
    Public WithEvents ChartMarker As Marker = New Marker

    '#### CHART TRACKING VARIABLES
    Public MousePos As Point
    Public xAutoscroll As Boolean
    Public xAutoscale As Boolean
    ''' <summary>
    ''' Assigning a negative number to these unsigned fields raises OverflowException.
    ''' </summary>
    Public ChartSpan As UInt16 = 10
    Public ChartJump As UInt16 = 1
    Public yAutoscale As Boolean
    Public yAxismaxvalue As Double
    Public yAxisminvalue As Double
    Public Seriestoshow As New List(Of String)
    Public Legendposition As String
    'Update Interval Check
    Public SecondsUpdateInterval As UInt16 = 2
    Public Counter As UInt16 = 0
    Public WritePending As New WritePend
    Private UnformattedDataGrid As DataTable 'This stores the LiveDataGrid with non-formatted numbers for CSV export
    Private Col As UInt16
    Private Row As UInt16
    Private St As DataGridViewCellStyle
    Private SuppressChangedEvent As Boolean = False 'Used to stop changed vals being written to database when from database.

    ''' <summary>
    ''' InitializeComponent has to run before any of the control fields are used.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
