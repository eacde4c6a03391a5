' Drives the main form's live view: device readings arrive through MainAcquisitionReceived, which
' refreshes the readings grid, logs, and at the chart update interval passes the same description
' to UpdateChart. InitChart must run first. It builds one plot per shown charted property and sets
' the time base (m_start, m_ticks) that UpdateChart uses to stamp each point. Plots are matched to
' readings by their description with "$" removed. The series menu, the tools menu and the chart
' options form use the same names. The rest of the file handles grid styling, the expanded view of
' a reading, the sliding marker panel and the comms LED.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Threading

Partial Public Class FormMAIN
    Inherits System.Windows.Forms.Form

    'Chart Variables

    'Grid Sort sorts Grid but not data.

    Public Sub InitChart(MyDescription As UASInterface.DeviceDescription, Optional Regs() As UShort = Nothing)
        'Initialise all Points for chart 'FromPropertyValue'

        Dim ColourArray() As Color = {Color.Red, Color.Blue, Color.Green, Color.DarkCyan,
                                  Color.Black, Color.Gray, Color.DarkViolet,
                                  Color.Purple, Color.Brown, Color.SlateBlue,
                                  Color.Pink, Color.LimeGreen, Color.DarkOliveGreen,
                                  Color.DarkGreen, Color.Turquoise, Color.Black,
                                  Color.Silver, Color.DarkRed, Color.DarkBlue,
                                  Color.SteelBlue, Color.DarkSalmon, Color.Lavender}

        ' p indexes DeviceProperties. myPlots grows by one slot for each property that gets a
        ' plot, and NumPlots is its length.
        Dim p As UInt16
        Dim myPlots() As Mooseworks.Trend.Plot
        Dim RenderMyChart As Boolean = True

        With graphMAIN
            ' The scroll axis labels show the current culture's short date followed by a 24-hour
            ' time.
            CType(.XAxis, Mooseworks.Trend.ScrollAxis).DateTimeFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern.ToString & " HH:mm:ss"
            .Clear() 'This clears CONTENTS (all plots) only

            ' Plots and background images are dropped so a second call starts from no series at
            ' all rather than adding to the old ones.
            .Plots = Nothing
            .BackgroundImage = Nothing
            .PlotBackgroundImage = Nothing
            ReDim myPlots(-1)
            NumPlots = 0

            For p = 0 To UBound(MyDescription.DeviceProperties)

                ' Only properties flagged for charting are considered. The Visible expression,
                ' when present, is evaluated against Regs. If it is absent or evaluation throws,
                ' the plot is still created.
                If MyDescription.DeviceProperties(p).Chart = True Then
                    If Not MyDescription.DeviceProperties(p).Visible Is Nothing Then
                        Try
                            RenderMyChart = MyDeviceInterface.getPropertyVisible(MyDescription.DeviceProperties(p).Visible, Regs)
                        Catch ex As Exception
                            RenderMyChart = True
                        End Try
                    Else
                        RenderMyChart = True
                    End If

                    If RenderMyChart = True Then
                        NumPlots = NumPlots + 1
                        ' Array and count stay in step, so NumPlots - 1 is always the newest
                        ' plot's slot.
                        ReDim Preserve myPlots(NumPlots - 1)
                        myPlots(NumPlots - 1) = New Mooseworks.Trend.Plot
                        With myPlots(NumPlots - 1)
                            ' Colours are taken in order and wrap after the 22 entries, so the
                            ' 23rd plot is Red again. The alarm colours follow the line colour,
                            ' but alarms stay disabled.
                            .Color = ColourArray((NumPlots - 1) Mod ColourArray.Length)
                            .Visible = True
                            .PlotType = Mooseworks.Trend.PlotType.Line
                            ' This stripped description is the key UpdateChart and the series menu
                            ' use to find the plot again.
                            .Name = MyDescription.DeviceProperties(p).Description.Replace("$", "")
                            .YAxisIndex = 0
                            .Symbol = Mooseworks.Trend.Symbol.None
                            .SymbolBitmap = Nothing
                            .LineWidth = 2
                            .LowAlarmValue = 0
                            .HighAlarmValue = 0
                            .HighAlarmColor = ColourArray((NumPlots - 1) Mod ColourArray.Length)
                            .LowAlarmColor = ColourArray((NumPlots - 1) Mod ColourArray.Length)
                            .LowAlarmEnable = False
                            .HighAlarmEnable = False
                        End With
                    End If
                End If
            Next p
            .Plots = myPlots

            ' m_start and m_ticks are captured together, so later points are m_start plus the
            ' TickCount milliseconds since this moment.
            m_start = DateTime.Now
            m_ticks = Environment.TickCount
            CType(.XAxis, Mooseworks.Trend.ScrollAxis).MaxDateValue = m_start
            ' The visible X window is the ten minutes ending at the chart's start time.
            CType(.XAxis, Mooseworks.Trend.ScrollAxis).MinDateValue = m_start.Subtract(New TimeSpan(0, 10, 0))

            ' MainAcquisitionReceived charts nothing until this time is reached.
            NextChartUpdate = Now.AddSeconds(SecondsUpdateInterval)
        End With
    End Sub

    ''' <summary>
    ''' Adds one sample per plot to graphMAIN, all sharing the same timestamp. It relies on
    ''' InitChart having set m_start, m_ticks and the plot names.
    ''' </summary>
    Public Sub UpdateChart(MyDescription As UASInterface.DeviceDescription)
        Dim x As UInt16
        Dim y As UInt16
        Dim ValueIndex As UInt16
        Dim DeviceProperty As UInt16

        ' One X and one Y slot per plot. Plots with no matching reading keep the default Y of 0.
        Dim AvailableData As UInt16 = graphMAIN.Plots.Length

        Dim xarray(AvailableData - 1) As DateTime
        Dim yarray(AvailableData - 1) As Double

        'Rebuild number of points for all Graphed series.
        Dim elapsedtime As New System.TimeSpan(0, 0, 0, 0, Environment.TickCount - m_ticks)
        ' With no plots there is nothing to add, so return before xarray(0) is touched on an empty
        ' array.
        If AvailableData = 0 Then Exit Sub
        ' Example: m_start 10:00:00 and 90500 ms of TickCount elapsed give 10:01:30.5 for every
        ' series.
        xarray(0) = m_start.Add(elapsedtime)

        For x = 1 To UBound(xarray)
            xarray(x) = xarray(0)
        Next

        'For each series in the chart graph, find the current data value from the data object
        DeviceProperty = 0
        ' Each plot's value goes to the plot's own slot of yarray, and only the first matching
        ' value per plot is taken.
        For x = 0 To UBound(graphMAIN.Plots)
            ' A plot is linked to a property by comparing its Name with the property's description
            ' stripped of "$", the same way InitChart named it.
            For y = 0 To UBound(MyDescription.DeviceProperties)

                If graphMAIN.Plots(x).Name = MyDescription.DeviceProperties(y).Description.Replace("$", "") Then
                    ' The property's number, not its index, links it to FormattedOutputValues.
                    DeviceProperty = MyDescription.DeviceProperties(y).PropertyNumber
                    'Now that we have found data start - now need to find data
                    For ValueIndex = 0 To UBound(MyDescription.FormattedOutputValues)
                        If MyDescription.FormattedOutputValues(ValueIndex).PropertyNumber = DeviceProperty Then
                            ' Only the first value of the matched output is charted. Text that is
                            ' not numeric is plotted as 0 rather than skipped.
                            If IsNumeric(MyDescription.FormattedOutputValues(ValueIndex).Value(0).Value) Then
                                yarray(x) = CType(MyDescription.FormattedOutputValues(ValueIndex).Value(0).Value, Double)
                            Else
                                yarray(x) = 0
                            End If
                            Exit For
                        End If 'property number match
                    Next ValueIndex
                End If 'its a graphed series in the chart
            Next y
        Next x

        'Now update each series
        If StartDate = DateTime.MinValue Then StartDate = xarray(0)
        ' StartDate is set on the first sample only, while LatestDate moves with every sample.
        LatestDate = xarray(0)
        graphMAIN.AddPoint(CType(xarray, DateTime()), yarray)
        graphMAIN.Operate()
    End Sub

    Private Sub FormMAIN_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is always cancelled here and handed to DoExit, so every close request goes
        ' through the application's own exit path.
        e.Cancel = True
        DoExit(True, Me)
    End Sub

    ''' <summary>
    ''' Slides the marker panel (column 0 of layoutpanelCHART) open or shut.
    ''' </summary>
    Public Sub ShowMarkerBoard(Show As Boolean, Optional Animate As Boolean = True)
        Dim stepper As Short
        Dim TargetGridWidth As UInt16 = 260 'DataViewerGrid width
        If Show = True Then
            If Animate = True Then
                ' Width goes 0, 20, ... 260 in 14 steps. DoEvents repaints each step and the 10 ms
                ' sleep paces it, so the UI thread is held for roughly 140 ms.
                For stepper = 0 To TargetGridWidth Step 20
                    layoutpanelCHART.ColumnStyles(0).Width = stepper
                    Application.DoEvents()
                    Thread.Sleep(10)
                Next stepper
            Else
                layoutpanelCHART.ColumnStyles(0).Width = TargetGridWidth
            End If
            lblMARKERVALS.Text = "Drag the marker left and right to see values..."
        Else
            If Animate = True Then
                ' Closing runs the same steps in reverse, from 260 down to 0.
                For stepper = TargetGridWidth To 0 Step -20
                    layoutpanelCHART.ColumnStyles(0).Width = stepper
                    Application.DoEvents()
                    Thread.Sleep(10)
                Next stepper
            Else
                layoutpanelCHART.ColumnStyles(0).Width = 0
            End If
        End If
    End Sub

    Private Sub FormMAIN_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
    End Sub

    Private Sub FormMAIN_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
    End Sub

    ''' <summary>
    ''' Default chart settings: X scrolls with a fixed span, and Y scales itself within the given
    ''' limits.
    ''' </summary>
    Private Sub Initchartparams()
        ChartSettings.xAutoScroll = True
        ChartSettings.xAutoScale = False
        ChartSettings.xSpan = 2
        ChartSettings.yAutoScale = True
        ChartSettings.yMax = 100
        ChartSettings.yMin = -100
        ChartSettings.legendPosition = "Bottom"
        ChartSettings.updateRate = 2
    End Sub

    Private Sub FormMAIN_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = MyTheme.mainapp.title
        Me.Icon = MyTheme.appIcon
        picLOGO.Image = MyTheme.appLogo
        picDEVICE.Image = ChosenDeviceImage
        Label1.Text = MyDeviceInterface.MyDeviceDescription.DeviceName
        Me.ToolTip1.ToolTipTitle = MyTheme.mainapp.title
        ' Both option forms are created before PopulateSeriesVisibleMenu and loadSettings, which
        ' work on ChartOptionsForm.
        ChartOptionsForm = New frmCHARTOPTIONS()
        ' btnOPTIONS and the tools menu use MqttForm.
        MqttForm = New frmMQTT()

        ' The readings layout brings its own columns; without one the grid shows the five
        ' columns FillDataTableManually writes (Description, Value, Unit, Status, Notes).
        If String.IsNullOrEmpty(MyDeviceInterface.MyDeviceDescription.MainPage.liveReadslayout) Then
            gridLIVE.ColumnCount = 5
        Else
            ' A description with a live readings layout builds its own grid columns.
            initlivereadsGrid(MyDeviceInterface.MyDeviceDescription)
        End If

        PopulateSeriesVisibleMenu()
        CentreForm(Me)

        'Create a 'LIVE' chart - Chart Mode = 1 shows Timer and Graph
        ChartMode(0) = "Running"
        ChartMode(1) = "Normal view"

        ' The form's ChartMarker becomes the chart's first marker.
        graphMAIN.Markers(0) = ChartMarker

        ' The marker panel starts hidden, without animation.
        ShowMarkerBoard(False, False)

        InitMenuTools()

        ' Run after the grid is set up so the splitter fits the rows it now has.
        SplitContainer1.SplitterDistance = GetSplitterDistance()

        ChartOptionsForm.loadSettings()

        labelMqtt.Visible = False
        mqttStatus.Visible = False
    End Sub

    ''' <summary>
    ''' Builds the tools menu from the description's Tools list, or hides the menu and button when
    ''' there is none.
    ''' </summary>
    Private Sub InitMenuTools()
        If MyDeviceInterface.MyDeviceDescription.MainPage.Tools Is Nothing Then
            menuTOOLS.Visible = False
            menuTOOLS.Enabled = False
            btnTOOLS.Visible = False
            btnTOOLS.Enabled = False
            Exit Sub
        End If

        menuTOOLS.Items.Clear()

        For i As Integer = 0 To UBound(MyDeviceInterface.MyDeviceDescription.MainPage.Tools)
            ' Entries without a Name are skipped, though the Label is what the item shows.
            If Not MyDeviceInterface.MyDeviceDescription.MainPage.Tools(i).Name Is Nothing Then
                Dim toolItem As ToolStripItem = menuTOOLS.Items.Add(MyDeviceInterface.MyDeviceDescription.MainPage.Tools(i).Label)
                Try
                    ' Icon names a resource. If the lookup throws, the settings_light image is
                    ' used.
                    toolItem.Image = My.Resources.ResourceManager.GetObject(MyDeviceInterface.MyDeviceDescription.MainPage.Tools(i).Icon)
                Catch ex As Exception
                    toolItem.Image = My.Resources.settings_light
                End Try
                ' ValueNow and Write are packed into one Tag string, separated by "|".
                toolItem.Tag = MyDeviceInterface.MyDeviceDescription.MainPage.Tools(i).ValueNow & "|" & MyDeviceInterface.MyDeviceDescription.MainPage.Tools(i).Write
            End If
        Next

        btnTOOLS.Text = MyDeviceInterface.MyDeviceDescription.MainPage.ButtonText
        btnTOOLS.Enabled = True
        btnTOOLS.Visible = True
        menuTOOLS.Enabled = True
        menuTOOLS.Refresh()
    End Sub

    ''' <summary>
    ''' Fills the chart options series menu with one checked item per charted property, then a
    ''' separator and the Show all and Hide all commands.
    ''' </summary>
    Private Sub PopulateSeriesVisibleMenu()

        Dim i As UInt16 = 0
        ChartOptionsForm.menuSERIES.DropDownItems.Clear()

        ' The menu is sized from NumPlots. Charted properties beyond that count get no item.
        Dim seriesMenuItemArray(NumPlots - 1) As System.Windows.Forms.ToolStripMenuItem
        For x As UInt16 = 0 To UBound(MyDeviceInterface.MyDeviceDescription.DeviceProperties)
            If MyDeviceInterface.MyDeviceDescription.DeviceProperties(x).Chart = True Then
                If i < seriesMenuItemArray.Count Then
                    seriesMenuItemArray(i) = New ToolStripMenuItem
                    ' Item text matches the plot Name that InitChart gave the same property.
                    seriesMenuItemArray(i).Text = MyDeviceInterface.MyDeviceDescription.DeviceProperties(x).Description.Replace("$", "")
                    seriesMenuItemArray(i).CheckState = CheckState.Checked
                    i = i + 1
                End If
            End If
        Next
        Try
            ChartOptionsForm.menuSERIES.DropDownItems.AddRange(seriesMenuItemArray)
            ChartOptionsForm.menuSERIES.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator())
            ' Growing to i + 2 slots puts the two commands just after the series items. Only these
            ' two are added, because the series were added above.
            ReDim Preserve seriesMenuItemArray(i + 1)
            seriesMenuItemArray(i) = New ToolStripMenuItem
            seriesMenuItemArray(i).Text = "Show all"
            seriesMenuItemArray(i + 1) = New ToolStripMenuItem
            seriesMenuItemArray(i + 1).Text = "Hide all"
            seriesMenuItemArray(i).Image = Nothing
            seriesMenuItemArray(i + 1).Image = Nothing
            ChartOptionsForm.menuSERIES.DropDownItems.Add(seriesMenuItemArray(i))
            ChartOptionsForm.menuSERIES.DropDownItems.Add(seriesMenuItemArray(i + 1))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds a four-item context menu covering each combination of checked or unchecked with image
    ''' or no image. Each image item gets its own bitmap.
    ''' </summary>
    Friend Function CreateCheckImageContextMenuStrip() As ContextMenuStrip
        Dim contextMenu As ContextMenuStrip = New ContextMenuStrip()
        Dim m1 As ToolStripMenuItem = New ToolStripMenuItem("Check, Image")
        m1.Checked = True
        m1.Image = Me.CreateSampleBitmap()
        Dim m2 As ToolStripMenuItem = New ToolStripMenuItem("No Check, Image")
        m2.Checked = False
        m2.Image = Me.CreateSampleBitmap()
        Dim m3 As ToolStripMenuItem = New ToolStripMenuItem("Check, No Image")
        m3.Checked = True
        Dim m4 As ToolStripMenuItem = New ToolStripMenuItem("No Check, No Image")
        m4.Checked = False
        contextMenu.Items.Add(m1)
        contextMenu.Items.Add(m2)
        contextMenu.Items.Add(m3)
        contextMenu.Items.Add(m4)
        Return contextMenu
    End Function

    Friend Function CreateSampleBitmap() As Bitmap
        ' A new 32x32 bitmap starts fully transparent, so only the drawn strokes show.
        Dim image As Bitmap = New Bitmap(32, 32)
        Dim g As Graphics = Graphics.FromImage(image)

        Dim smilePen As Pen = New Pen(ProfessionalColors.ButtonPressedBorder)
        Try
            smilePen.Width = 4
            ' Draws a 32x32 smile and two eyes. The pen and graphics are disposed even if
            ' drawing throws.
            g.DrawCurve(smilePen, New Point() {New Point(4, 14), New Point(16, 24), New Point(28, 14)})

            g.DrawEllipse(smilePen, New Rectangle(New Point(7, 4), New Size(3, 3)))
            g.DrawEllipse(smilePen, New Rectangle(New Point(22, 4), New Size(3, 3)))


        Finally
            smilePen.Dispose()
            g.Dispose()
        End Try

        Return image
    End Function
    Public Sub StopMainAcquisition()
        ' The handler is removed before acquisition stops, so no reading arrives after stopping.
        RemoveHandler MyDeviceInterface.MainAcquisitionEvent, AddressOf MainAcquisitionReceived
        MyDeviceInterface.MainAcquisition(False)
    End Sub

    Public Sub StartMainAcquisition()
        ' Subscribe before starting so the first reading is caught. Each call adds another
        ' subscription, so Start and Stop must alternate or each reading is handled more than
        ' once.
        AddHandler MyDeviceInterface.MainAcquisitionEvent, AddressOf MainAcquisitionReceived
        MyDeviceInterface.MainAcquisition(True)
    End Sub

    ''' <summary>
    ''' UASInterface raises this from the worker's ProgressChanged, so it runs on the UI thread. A
    ''' failed read arrives with Dt Nothing and leaves the comms LED red until the next good read.
    ''' </summary>
    Private Sub MainAcquisitionReceived(MyDescription As UASInterface.DeviceDescription, Dt As DataTable, St() As String)
        If Dt Is Nothing Then
            timerCOMMSLED.Stop()
            ' The LED timer is stopped so it cannot turn a red LED grey.
            commsLED.Image = My.Resources.red_circle
            Exit Sub
        End If
        commsLED.Image = My.Resources.green_on
        ' Each good read lights the LED green. The timer's next tick turns it grey, so it blinks
        ' once per read.
        timerCOMMSLED.Start()

        ' FillDataTableManually also refreshes an open expanded view.
        If String.IsNullOrEmpty(MyDescription.MainPage.liveReadslayout) Then
            FillDataTableManually(Dt)
        Else
            populateLivereads(MyDescription)
        End If

        ' Charted at the update rate set in the chart options, and not while paused.
        If ChartMode(0) = "Running" AndAlso Now >= NextChartUpdate Then
            ' The next slot is counted from now, not from the previous slot, so late readings push
            ' the schedule back rather than catching up.
            NextChartUpdate = Now.AddSeconds(SecondsUpdateInterval)
            UpdateChart(MyDescription)
        End If

        ' St, the reading's strings, is logged on every good read, regardless of the chart
        ' interval.
        If LoggingForm.AmLogging Then LoggingForm.LogReadings(St)

        ' The worker has sent the last tool write, so the tools menu can take the next one.
        If Not WritePending.WritePending Then menuTOOLS.Enabled = True
    End Sub

    ''' <summary>
    ''' Returns a table with UnformattedDataGrid's columns that holds only the rows whose first
    ''' column equals the property name stored in expandedForm.Tag.
    ''' </summary>
    Private Function UpdateExpandedResults() As DataTable
        Dim x As Integer
        Dim PresentPropertyName As String
        PresentPropertyName = expandedForm.Tag
        UpdateExpandedResults = New DataTable
        ' Clone copies the columns but no rows, replacing the empty table made just above.
        UpdateExpandedResults = UnformattedDataGrid.Clone()

        For x = 0 To UnformattedDataGrid.Rows.Count - 1
            If UnformattedDataGrid.Rows(x)(0) = PresentPropertyName Then
                UpdateExpandedResults.ImportRow(UnformattedDataGrid.Rows(x))
            End If
        Next
    End Function

    Private Sub gridLIVE_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridLIVE.CellDoubleClick
        Dim PresentPropertyName As String

        ' Header clicks have RowIndex -1 and are ignored.
        If e.RowIndex < 0 Then Exit Sub
        PresentPropertyName = gridLIVE.Item(0, e.RowIndex).Value
        ' Only readings showing the placeholder text have an expanded view. Other cells do
        ' nothing.
        If InStr(gridLIVE.Item(1, e.RowIndex).Value, "<< Double click to view >>") Then
            If expandedForm Is Nothing Then
                ' One expanded form is created and reused for later double-clicks.
                expandedForm = New frmVIEWEXPANDED
            End If
            expandedForm.Text = PresentPropertyName & " - expanded view"
            ' Tag must be set before UpdateExpandedResults, which filters rows by it.
            expandedForm.Tag = PresentPropertyName
            expandedForm.FillDataTableManually(UpdateExpandedResults())
            expandedForm.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Makes a clicked cell keep its normal colours by copying them into the selection colours. Any
    ''' exception, such as a header click with index -1, is swallowed.
    ''' </summary>
    Private Sub DataGridView1_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs)
        Try
            Col = e.ColumnIndex
            Row = e.RowIndex
            'Get the current styles
            St = gridLIVE.Rows(Row).Cells(Col).Style
            ' A cell with no colour of its own takes the row's inherited colours, so the selection
            ' colours are never empty.
            If St.BackColor.IsEmpty Then
                St.BackColor = gridLIVE.Rows(Row).InheritedStyle.BackColor
                St.ForeColor = gridLIVE.Rows(Row).InheritedStyle.ForeColor
            End If

            'Set the 'SELECTED' cell state to look the same as the 'UNSELECTED' cells
            gridLIVE.Rows(Row).Cells(Col).Style.SelectionBackColor = St.BackColor
            gridLIVE.Rows(Row).Cells(Col).Style.SelectionForeColor = St.ForeColor
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Every added column is made unsortable and given a bold header. Columns 0 to 5 get regular
    ''' Segoe UI 9, and later columns keep the default font.
    ''' </summary>
    Private Sub DataGridView1_ColumnAdded(sender As Object, e As DataGridViewColumnEventArgs)
        gridLIVE.Columns(e.Column.Index).SortMode = DataGridViewColumnSortMode.NotSortable
        gridLIVE.Columns(e.Column.Index).HeaderCell.Style.Font = New Font("Segoe UI", 9, FontStyle.Bold)
        Select Case e.Column.Index
            Case = 0
                gridLIVE.Columns(0).DefaultCellStyle.Font = New Font("Segoe UI", 9)
            Case = 1
                gridLIVE.Columns(1).DefaultCellStyle.Font = New Font("Segoe UI", 9)
            Case 2, 3, 4, 5
                gridLIVE.Columns(e.Column.Index).DefaultCellStyle.Font = New Font("Segoe UI", 9)
        End Select
    End Sub


    ''' <summary>
    ''' Height of all grid rows plus 4 pixels, so the top pane shows every row. Example: 5 rows of
    ''' 22 px give 114.
    ''' </summary>
    Private Function GetSplitterDistance() As Integer
        Dim Height As Integer = 0
        For x As Integer = 0 To (gridLIVE.RowCount - 1)
            Height = Height + gridLIVE.Rows(x).Height
        Next
        Return Height + 4
    End Function

    ''' <summary>
    ''' Double-clicking the splitter snaps it back to the fitted height.
    ''' </summary>
    Private Sub SplitContainer1_DoubleClick(sender As Object, e As EventArgs) Handles SplitContainer1.DoubleClick
        SplitContainer1.SplitterDistance = GetSplitterDistance()
        gridLIVE.Focus()
    End Sub

    Private Sub SplitContainer1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        gridLIVE.Focus()
    End Sub

    Private Sub FormMAIN_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
    End Sub

    Private Sub FormMAIN_Shown(sender As Object, e As EventArgs) Handles Me.Shown
    End Sub

    Private Sub FormMAIN_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
    End Sub

    Private Sub btnLOGGING_Click(sender As Object, e As EventArgs) Handles btnLOGGING.Click
        CentreForm(LoggingForm)
        LoggingForm.ShowDialog()
    End Sub

    Private Sub timerCOMMSLED_Tick(sender As Object, e As EventArgs) Handles timerCOMMSLED.Tick
        ' The timer only runs once per read: it stops itself and greys the LED.
        timerCOMMSLED.Stop()
        commsLED.Image = My.Resources.grey_off
    End Sub

    Private Sub gridLIVE_CellContentClick(sender As Object, e As DataGridViewCellEventArgs)
        Dim cellContent As String = GetCell(e.ColumnIndex, e.RowIndex, sender)

        ' Cell text containing "block up" or "block down", in any case, moves LOGBLOCK by one
        ' within 0 to 150. At 150, "block up" does nothing.
        If InStr(LCase(cellContent), "block up") Then
            If LOGBLOCK < 150 Then LOGBLOCK = LOGBLOCK + 1
        ElseIf InStr(LCase(cellContent), "block down") Then
            If LOGBLOCK > 0 Then LOGBLOCK = LOGBLOCK - 1
        End If
    End Sub

    Private Sub btnABOUT_Click(sender As Object, e As EventArgs)
        aboutForm = New frmABOUT(Me)
        aboutForm.ShowDialog(Me)
    End Sub

    Private Sub graphMAIN_BeforePlotPaint(sender As Object, e As PaintEventArgs) Handles graphMAIN.BeforePlotPaint
    End Sub

    Private Sub graphMAIN_Click(sender As Object, e As EventArgs) Handles graphMAIN.Click
    End Sub

    Private Sub graphMAIN_CursorChanged(sender As Object, e As EventArgs) Handles graphMAIN.CursorChanged
    End Sub

    Private Sub graphMAIN_GiveFeedback(sender As Object, e As GiveFeedbackEventArgs) Handles graphMAIN.GiveFeedback
    End Sub

    Private Sub graphMAIN_Layout(sender As Object, e As LayoutEventArgs) Handles graphMAIN.Layout
    End Sub

    Private Sub graphMAIN_MouseCaptureChanged(sender As Object, e As EventArgs) Handles graphMAIN.MouseCaptureChanged
    End Sub

    Private Sub graphMAIN_MouseClick(sender As Object, e As MouseEventArgs) Handles graphMAIN.MouseClick
    End Sub

    Private Sub graphMAIN_MouseDown(sender As Object, e As MouseEventArgs) Handles graphMAIN.MouseDown
        ' The press point is kept in MousePos for other handlers.
        MousePos = e.Location

        If e.Button = MouseButtons.Right Then
        End If
    End Sub

    Private Sub graphMAIN_MouseMove(sender As Object, e As MouseEventArgs) Handles graphMAIN.MouseMove
        Dim Rect As Rectangle = graphMAIN.PlotRectangle
        ' MousePosition is in screen coordinates, so it is converted to the chart's client
        ' coordinates before testing the plot area. The cursor is a cross only over the plot.
        If Rect.Contains(graphMAIN.PointToClient(MousePosition)) Then
            Cursor = Cursors.Cross
        Else
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub graphMAIN_XAxisScrollChanged(sender As Object, e As EventArgs) Handles graphMAIN.XAxisScrollChanged
    End Sub

    Private Sub chkAUTOSCROLL_CheckedChanged(sender As Object, e As EventArgs)
    End Sub

    Private Sub chkAUTOSCROLL_Leave(sender As Object, e As EventArgs)
    End Sub

    Private Sub chkAUTOSCROLL_Paint(sender As Object, e As PaintEventArgs)
    End Sub

    Private Sub btnSCROLLBACK_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub Panel2_Paint(sender As Object, e As PaintEventArgs)
    End Sub

    Private Sub btnCHARTOPTIONSPANEL_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub txtCHARTSPAN_TextChanged(sender As Object, e As EventArgs)
    End Sub

    Private Sub YscaleControls()
    End Sub

    Private Sub chkYAUTOSCALE_CheckedChanged(sender As Object, e As EventArgs)
        YscaleControls()
    End Sub

    Private Sub menuSERIES_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs)
        ' Items here are either the two commands or series items named after their plots.
        Dim ClickedMenuItem As ToolStripMenuItem = e.ClickedItem

        If ClickedMenuItem.Text = "Show all" Then
            ShowAllSeries()
            ' For the bulk commands the name is empty and the third argument is True.
            ShowHideSeries("", True, True)
        ElseIf ClickedMenuItem.Text = "Hide all" Then
            HideAllSeries()
            ShowHideSeries("", False, True)
        Else
            ' Checked is flipped first. The image and the ShowHideSeries
            ' call both see the state after this click.
            ClickedMenuItem.Checked = Not ClickedMenuItem.Checked
            If ClickedMenuItem.Checked = True Then
                ClickedMenuItem.Image = My.Resources.chart
            Else
                ClickedMenuItem.Image = My.Resources.chart_invisible
            End If

            ' The item text is the plot name, passed with the new checked state.
            ShowHideSeries(ClickedMenuItem.Text, ClickedMenuItem.Checked, False)
        End If
    End Sub

End Class
