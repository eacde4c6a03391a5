''' <summary>
''' Options dialog that drives the main form's trend graph directly: each control's change handler
''' writes straight to MainForm.graphMAIN or to MainForm fields, so changes take effect at once.
''' loadDefaults and loadSettings seed the controls. Setting a control's value fires its handler, so
''' seeding also reconfigures the graph. In the service version, loadSettings reads a per-device
''' record from MyUserSettings, and SaveSettings, called on close when chkUSESETTINGS is ticked,
''' writes the X span, Y limits and ticked series back. The series menu keeps its ticks and the
''' plots' Visible flags in step through ShowHideSeries, and the export buttons write the graph's
''' image or data to a file chosen in SaveDialog.
''' </summary>
Public Class frmCHARTOPTIONS


    'Default chart settings
    Public Sub loadDefaults()

        'Load XAxis defaults
        If MyDeviceInterface.MyDeviceDescription.ChartXSpanMins IsNot Nothing Then
            ' Assigning Value fires updownXSPAN_ValueChanged, so the device's span in minutes is
            ' pushed to MainForm.ChartSpan and the axis start at once; a device description
            ' without a span falls back to 2 minutes.
            updownXSPAN.Value = MyDeviceInterface.MyDeviceDescription.ChartXSpanMins
        Else
            updownXSPAN.Value = 2
        End If
        ' Each checkbox assignment runs its CheckedChanged handler when the value actually
        ' changes: autoscroll goes on, and X autoscale goes off, which re-enables the span and
        ' jump controls.
        chkXAUTOSCROLL.Checked = True
        chkXAUTOSCALE.Checked = False
        updownXJUMP.Value = 1

        'Load YAxis defaults
        If (MyDeviceInterface.MyDeviceDescription.ChartYMax IsNot Nothing) And (MyDeviceInterface.MyDeviceDescription.ChartYMin IsNot Nothing) Then
            ' Both limits must be present to be used; these text assignments fire YAxisScale,
            ' which applies them only when they parse and max exceeds min.
            txtYMAX.Text = MyDeviceInterface.MyDeviceDescription.ChartYMax
            txtYMIN.Text = MyDeviceInterface.MyDeviceDescription.ChartYMin
            chkYAUTOSCALE.Checked = False
        Else
            ' Without device limits the graph auto-scales Y; the ±100 texts still pass through
            ' YAxisScale by their TextChanged handlers.
            chkYAUTOSCALE.Checked = True
            txtYMAX.Text = "100"
            txtYMIN.Text = "-100"
        End If

        'Load update rate defaults
        updownUPDATERATE.Value = 2

        'Load chart parameters defaults - show ALL
        Try
            ' Only the menu ticks are set here and the plots' Visible flags are not touched; an
            ' exception while walking the items is swallowed, so the defaults already applied
            ' stand.
            For Each item In menuSERIES.DropDownItems
                If TypeOf (item) Is ToolStripMenuItem Then
                    Dim menuitem As ToolStripMenuItem = item
                    ' The two command entries are excluded by lower-cased text so only real series
                    ' carry a tick.
                    If menuitem.Text.ToLower <> "hide all" And menuitem.Text.ToLower <> "show all" Then
                        item.Checked = True
                    End If
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub

    Public Sub loadSettings()

        ' Stored per-device chart settings are only read in the service version; every other build
        ' gets loadDefaults.
        If AmIServiceVersion() Then
            ' Any failure below is swallowed, so settings applied before the exception remain and
            ' the rest are skipped.
            Try

                ' Looks up the settings record whose id equals the lower-cased device name, with
                ' the service-suffixed name mapped to its plain form so both share one record;
                ' FirstOrDefault yields Nothing when no record matches, which leads to
                ' loadDefaults.
                Dim deviceID = (From n In MyUserSettings.MyAppSettings.devices Where n.id.ToLower = If(MyDeviceInterface.MyDeviceDescription.DeviceName.ToLower = "optidew (service)", "optidew", MyDeviceInterface.MyDeviceDescription.DeviceName.ToLower)).FirstOrDefault

                If deviceID IsNot Nothing Then

                    'x and y axis params
                    updownXSPAN.Value = deviceID.chart.xspanmins
                    ' Both autoscale options are forced off so the stored span and limits take
                    ' effect; these assignments run the same change handlers as in loadDefaults.
                    chkXAUTOSCALE.Checked = False
                    txtYMAX.Text = deviceID.chart.ymax
                    txtYMIN.Text = deviceID.chart.ymin
                    chkYAUTOSCALE.Checked = False

                    'series visibility
                    If deviceID.chart.paramsvisible IsNot Nothing Then
                        'Hide all then restore only those that have been explicitly made visible
                        ShowHideSeries("any", False, True)
                        'Clear all checked series
                        For Each item In menuSERIES.DropDownItems
                            ' Every plot is hidden first and every tick cleared, so only names
                            ' listed in the stored record end up visible; a record without a list
                            ' leaves visibility as it was.
                            If TypeOf (item) Is ToolStripMenuItem Then
                                CType(item, ToolStripMenuItem).Checked = False
                            End If
                        Next
                        'Set the checked state of the incoming series to checked
                        Dim arrSeries As String() = deviceID.chart.paramsvisible.Split("|")
                        ' The stored list is pipe-delimited, e.g. "A|B" gives two names; each is
                        ' matched case-sensitively against the menu text, and ShowHideSeries then
                        ' matches the same text against plot names, so a stored name with no menu
                        ' item is ignored.
                        For Each item In menuSERIES.DropDownItems
                            If TypeOf (item) Is ToolStripMenuItem Then
                                Dim menuitem As ToolStripMenuItem = item
                                For Each strSeries As String In arrSeries
                                    If menuitem.Text = strSeries Then
                                        item.Checked = True
                                        'Show the series
                                        ShowHideSeries(menuitem.Text, True, False)
                                    End If
                                Next
                            End If
                        Next
                    End If

                Else
                    loadDefaults()
                End If
            Catch ex As Exception
            End Try
        Else
            loadDefaults()
        End If

    End Sub

    ''' <summary>
    ''' Collects the text of every ticked series item, leaving out the Show all and Hide all
    ''' commands. It hands that list to MyUserSettings.UpdateChartSettings with the lower-cased
    ''' device name, the current span and the Y limit texts as typed. A failure is logged rather
    ''' than shown.
    ''' </summary>
    Private Sub SaveSettings(Optional Savetosettings As Boolean = False)

        ' The settings are written only when asked to.
        If Not Savetosettings Then Exit Sub
        Dim seriesVisible As New List(Of String)
        Try
            'Series
            For Each item In menuSERIES.DropDownItems
                If TypeOf (item) Is ToolStripMenuItem Then
                    If item.Text.ToString.ToLower <> "show all" And item.Text.ToString.ToLower <> "hide all" Then
                        Dim menuItem As ToolStripMenuItem = item
                        If menuItem.Checked Then
                            seriesVisible.Add(menuItem.Text)
                        End If
                    End If
                End If
            Next
            MyUserSettings.UpdateChartSettings(MyDeviceInterface.MyDeviceDescription.DeviceName.ToLower, updownXSPAN.Value, txtYMAX.Text, txtYMIN.Text, seriesVisible, AmIOldOptidew())
        Catch ex As Exception
            AppLog("Failed to save chart settings", False)
        End Try

    End Sub

    Private Sub btnCLOSE_Click(sender As Object, e As EventArgs) Handles btnCLOSE.Click

        ' Settings persist only in the service version with chkUSESETTINGS ticked; setting
        ' DialogResult to Cancel then closes the form when it was shown with ShowDialog, and
        ' nothing already done to the graph is reverted.
        Me.SaveSettings(If(AmIServiceVersion() And chkUSESETTINGS.Checked, True, False))

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub

    ''' <summary>
    ''' The jump buttons also untick this box, which runs this handler, so the graph stops following
    ''' live data and the view stays where the user moved it.
    ''' </summary>
    Private Sub chkXAUTOSCROLL_CheckedChanged(sender As Object, e As EventArgs) Handles chkXAUTOSCROLL.CheckedChanged

        ' Turn autoscroll on/off
        MainForm.graphMAIN.XAxisAutoScroll = chkXAUTOSCROLL.Checked
        MainForm.graphMAIN.Update()
        MainForm.graphMAIN.Operate()

    End Sub

    ''' <summary>
    ''' While X autoscale is on the graph chooses its own range, so the span and jump controls that
    ''' set the range by hand are disabled.
    ''' </summary>
    Private Sub chkXAUTOSCALE_CheckedChanged(sender As Object, e As EventArgs) Handles chkXAUTOSCALE.CheckedChanged

        Dim setting As Boolean = chkXAUTOSCALE.Checked

        'Set xaxis autoscale global setting
        MainForm.graphMAIN.XAxisAutoScale = setting

        'Enable/disable xaxis navigation controls
        updownXSPAN.Enabled = Not setting
        updownXJUMP.Enabled = Not setting
        btnXJUMPBACK.Enabled = Not setting
        btnXJUMPFORWARD.Enabled = Not setting

        'Update the graph
        MainForm.graphMAIN.Update()
        MainForm.graphMAIN.Operate()

    End Sub

    ''' <summary>
    ''' Keeps the right edge of the axis and moves the left edge back by the span in minutes, e.g.
    ''' max 10:00 with span 5 gives min 09:55; the graph is not told to Update or Operate here.
    ''' </summary>
    Private Sub updownXSPAN_ValueChanged(sender As Object, e As EventArgs) Handles updownXSPAN.ValueChanged

        MainForm.ChartSpan = updownXSPAN.Value
        MainForm.graphMAIN.XAxis.MinDateValue = (MainForm.graphMAIN.XAxis.MaxDateValue.AddMinutes(-MainForm.ChartSpan))

    End Sub

    ''' <summary>
    ''' Shifts the window earlier by the jump minutes and rebuilds the right edge as the new left
    ''' edge plus the span, clamped to MainForm.LatestDate; e.g. min 10:00, jump 1, span 2 gives
    ''' 09:59 to 10:01. TmpMax holds the new minimum and TmpMin the new maximum.
    ''' </summary>
    Private Sub btnXJUMPBACK_Click(sender As Object, e As EventArgs) Handles btnXJUMPBACK.Click

        ' Unticking autoscroll fires its handler too, before the window is moved.
        chkXAUTOSCROLL.Checked = False
        MainForm.graphMAIN.XAxisAutoScroll = False

        MainForm.ChartJump = updownXJUMP.Value

        Dim TmpMax As Date = MainForm.graphMAIN.XAxis.MinDateValue.AddMinutes(-MainForm.ChartJump)

        MainForm.graphMAIN.XAxis.MinDateValue = TmpMax
        Dim TmpMin As Date = MainForm.graphMAIN.XAxis.MinDateValue.AddMinutes(MainForm.ChartSpan)

        If TmpMin > MainForm.LatestDate Then
            TmpMin = MainForm.LatestDate
        End If

        MainForm.graphMAIN.XAxis.MaxDateValue = TmpMin

        MainForm.graphMAIN.Update()
        MainForm.graphMAIN.Operate()

    End Sub

    ''' <summary>
    ''' Shifts the right edge later by the jump but never past LatestDate, then sets the left edge
    ''' span minutes before it; e.g. max 10:05, jump 1, LatestDate 10:05:30 and span 2 give 10:03:30
    ''' to 10:05:30, so the window keeps its width even when clamped.
    ''' </summary>
    Private Sub btnXJUMPFORWARD_Click(sender As Object, e As EventArgs) Handles btnXJUMPFORWARD.Click

        chkXAUTOSCROLL.Checked = False
        MainForm.graphMAIN.XAxisAutoScroll = False

        MainForm.ChartJump = updownXJUMP.Value

        Dim TmpMax As Date = MainForm.graphMAIN.XAxis.MaxDateValue.AddMinutes(MainForm.ChartJump)

        If TmpMax > MainForm.LatestDate Then
            MainForm.graphMAIN.XAxis.MaxDateValue = MainForm.LatestDate
        Else
            MainForm.graphMAIN.XAxis.MaxDateValue = TmpMax
        End If

        MainForm.graphMAIN.XAxis.MinDateValue = MainForm.graphMAIN.XAxis.MaxDateValue.AddMinutes(-MainForm.ChartSpan)


        MainForm.graphMAIN.Update()
        MainForm.graphMAIN.Operate()

    End Sub

    ''' <summary>
    ''' Restores the jump size from MainForm, defaults the legend to the right-hand entry (which
    ''' fires its SelectedIndexChanged handler), hooks menuClosing onto the series drop-down, and
    ''' shows chkUSESETTINGS only in the service version, the same condition btnCLOSE_Click checks
    ''' before saving.
    ''' </summary>
    Private Sub frmCHARTOPTIONS_Load(sender As Object, e As EventArgs) Handles Me.Load

        updownXJUMP.Value = MainForm.ChartJump

        If comboLEGENDPOSITION.SelectedIndex = -1 Then
            comboLEGENDPOSITION.SelectedIndex = 2
        End If

        ' Disable autoclose
        AddHandler Me.menuSERIES.DropDown.Closing, New ToolStripDropDownClosingEventHandler(AddressOf menuClosing)

        If AmIServiceVersion() Then
            chkUSESETTINGS.Visible = True
        Else
            chkUSESETTINGS.Visible = False
        End If

    End Sub


    ' Event handler for autoclose
    Private Sub menuClosing(ByVal sender As Object, ByVal e As ToolStripDropDownClosingEventArgs)

        ' if the menu was clicked do not close
        If e.CloseReason = ToolStripDropDownCloseReason.ItemClicked Then
            ' Cancelling closes caused by an item click keeps the series menu open so several
            ' series can be toggled in one visit; clicking elsewhere still closes it.
            e.Cancel = True
        End If

    End Sub

    Private Sub chkYAUTOSCALE_CheckedChanged(sender As Object, e As EventArgs) Handles chkYAUTOSCALE.CheckedChanged

        YscaleControls()

    End Sub

    ''' <summary>
    ''' Applies the typed Y limits to the left axis only when both boxes parse as numbers and max is
    ''' strictly above min, so partial input such as "-" is ignored until it becomes valid; e.g. max
    ''' 50 with min -100 is applied, max 5 with min 5 is not.
    ''' </summary>
    Private Sub YAxisScale()

        'Set Y Axis scale max/min
        Dim ymax As Double, ymin As Double


        If Not (IsNumeric(txtYMAX.Text)) Then
            Exit Sub
        End If

        If Not (IsNumeric(txtYMIN.Text)) Then
            Exit Sub
        End If

        ' After the IsNumeric checks the text converts implicitly to Double.
        ymin = txtYMIN.Text
        ymax = txtYMAX.Text

        If ymax <= ymin Then Exit Sub

        MainForm.graphMAIN.YLeftAxis.MaxValue = ymax
        MainForm.graphMAIN.YLeftAxis.MinValue = ymin

        MainForm.graphMAIN.Update()
        MainForm.graphMAIN.Operate()

    End Sub

    ''' <summary>
    ''' Switches left-axis autoscale and enables or disables every control in groupYAXIS whose Tag
    ''' is "Yscale"; when autoscale is turned off the typed limits are applied at once through
    ''' YAxisScale.
    ''' </summary>
    Private Sub YscaleControls()
        'Set yaxis auto-scale setting for all Yaxis
        Dim setting As Boolean = chkYAUTOSCALE.Checked
        MainForm.graphMAIN.YLeftAxisAutoScale = setting
        For Each c As Control In groupYAXIS.Controls
            If c.Tag = "Yscale" Then
                c.Enabled = Not setting
            End If
        Next
        'Update the graph
        If setting = False Then
            YAxisScale()
        End If
    End Sub


    ''' <summary>
    ''' Fires on every keystroke, so YAxisScale's checks are what keep half-typed values off the
    ''' axis; it runs whether or not Y autoscale is checked.
    ''' </summary>
    Private Sub txtYMAX_TextChanged(sender As Object, e As EventArgs) Handles txtYMAX.TextChanged
        'Reset the Yaxis max/min
        YAxisScale()
    End Sub

    Private Sub txtYMIN_TextChanged(sender As Object, e As EventArgs) Handles txtYMIN.TextChanged
        'Reset the Yaxis max/min
        YAxisScale()
    End Sub

    Private Sub menuSERIES_CheckedChanged(sender As Object, e As EventArgs) Handles menuSERIES.CheckedChanged

    End Sub

    Private Sub menuSERIES_CheckStateChanged(sender As Object, e As EventArgs) Handles menuSERIES.CheckStateChanged

    End Sub

    Private Sub menuSERIES_Click(sender As Object, e As EventArgs) Handles menuSERIES.Click

    End Sub

    Private Sub menuSERIES_DropDownClosed(sender As Object, e As EventArgs) Handles menuSERIES.DropDownClosed

    End Sub

    ''' <summary>
    ''' Show all and Hide all are matched by exact text and update every tick and every plot; any
    ''' other item flips its own tick and shows or hides the plot with the same name, while
    ''' menuClosing keeps the menu open after each click.
    ''' </summary>
    Private Sub menuSERIES_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles menuSERIES.DropDownItemClicked

        Dim ttmi As ToolStripMenuItem = CType(e.ClickedItem, ToolStripMenuItem)

        If ttmi.Text = "Show all" Then

            ShowAllSeries()
            ' The name argument is ignored when All is True.
            ShowHideSeries("", True, True)

        ElseIf ttmi.Text = "Hide all" Then

            HideAllSeries()
            ShowHideSeries("", False, True)

        Else

            'Toggle the checked state of the menuitem clicked
            ttmi.Checked = Not ttmi.Checked
            ShowHideSeries(ttmi.Text, ttmi.Checked, False)

        End If

    End Sub

    ''' <summary>
    ''' With All, sets Visible on every plot; otherwise sets it on the first plot whose Name equals
    ''' the given text exactly and stops. The graph is refreshed in both cases, even when no plot
    ''' matched.
    ''' </summary>
    Private Sub ShowHideSeries(Name As String, Show As Boolean, All As Boolean)

        If All Then
            For j As UShort = 0 To UBound(MainForm.graphMAIN.Plots)
                MainForm.graphMAIN.Plots(j).Visible = Show
            Next
        Else
            For i As UShort = 0 To UBound(MainForm.graphMAIN.Plots)
                If MainForm.graphMAIN.Plots(i).Name = Name Then
                    MainForm.graphMAIN.Plots(i).Visible = Show
                    Exit For
                End If
            Next
        End If
        MainForm.graphMAIN.Refresh()

    End Sub

    ''' <summary>
    ''' Ticks every series item but leaves the plots alone, so callers pair it with ShowHideSeries;
    ''' separators are skipped before the cast to a menu item.
    ''' </summary>
    Private Sub ShowAllSeries()
        'Check series ticked
        For Each item In menuSERIES.DropDownItems
            If TypeOf (item) Is ToolStripSeparator Then
                Continue For
            End If
            If item.Text.ToString.ToLower <> "show all" And item.Text.ToString.ToLower <> "hide all" Then
                Dim menuitem As ToolStripMenuItem = item
                menuitem.Checked = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirror of ShowAllSeries: clears every series tick and leaves plot visibility to
    ''' ShowHideSeries.
    ''' </summary>
    Private Sub HideAllSeries()
        'Uncheck series ticked
        For Each item In menuSERIES.DropDownItems
            If TypeOf (item) Is ToolStripSeparator Then
                Continue For
            End If
            If item.Text.ToString.ToLower <> "show all" And item.Text.ToString.ToLower <> "hide all" Then
                Dim menuitem As ToolStripMenuItem = item
                menuitem.Checked = False
            End If
        Next
    End Sub

    Private Sub btnZOOMNORMAL_Click(sender As Object, e As EventArgs) Handles btnZOOMNORMAL.Click
        MainForm.graphMAIN.ZoomNormal()
    End Sub

    Private Sub btnZOOMOUT_Click(sender As Object, e As EventArgs) Handles btnZOOMOUT.Click
        MainForm.graphMAIN.ZoomOut()
    End Sub

    ''' <summary>
    ''' Asks for confirmation because Clear erases the plotted data, not just the view; answering No
    ''' leaves the chart untouched.
    ''' </summary>
    Private Sub btnRESETCHART_Click(sender As Object, e As EventArgs) Handles btnRESETCHART.Click
        Dim response = MsgBox("Resetting the chart will erase all chart data." & vbCr & vbCr & "Are you sure you want to reset the chart?", vbYesNo + vbCritical, MYTITLE)
        If response = MsgBoxResult.Yes Then
            MainForm.graphMAIN.Clear()
        End If
    End Sub

    ''' <summary>
    ''' The spinner's value becomes the update interval in seconds and the next update is
    ''' rescheduled from now, e.g. a value of 2 at 10:00:00 sets the next update to 10:00:02.
    ''' </summary>
    Private Sub updownUPDATERATE_ValueChanged(sender As Object, e As EventArgs) Handles updownUPDATERATE.ValueChanged
        Dim tmrinterval As UInt16
        tmrinterval = updownUPDATERATE.Value
        MainForm.SecondsUpdateInterval = tmrinterval
        MainForm.NextChartUpdate = Now.AddSeconds(tmrinterval)
    End Sub

    Private Sub updownXJUMP_ValueChanged(sender As Object, e As EventArgs) Handles updownXJUMP.ValueChanged
    End Sub

    ''' <summary>
    ''' Repainting the form and the checkbox and pumping pending messages first lets the new tick
    ''' show before the marker work runs.
    ''' </summary>
    Private Sub chkSHOWMARKER_CheckedChanged(sender As Object, e As EventArgs) Handles chkSHOWMARKER.CheckedChanged

        'Looks scruffy when checking/unchecking a value...so refresh it first
        Me.Refresh()
        chkSHOWMARKER.Refresh()
        System.Windows.Forms.Application.DoEvents()

        ' add markers to the chart
        MainForm.graphMAIN.Markers(0).Visible = chkSHOWMARKER.Checked

        ' Markers(0), the first marker, follows the tick, and ShowMarkerBoard is given the same
        ' state.
        MainForm.ShowMarkerBoard(chkSHOWMARKER.Checked, True)

    End Sub

    ''' <summary>
    ''' Index 0 places the legend at the bottom, 1 on the left and 2 on the right; bottom swaps the
    ''' two background colours relative to the side placements, and any other index leaves the
    ''' legend unchanged.
    ''' </summary>
    Private Sub comboLEGENDPOSITION_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboLEGENDPOSITION.SelectedIndexChanged
        Select Case comboLEGENDPOSITION.SelectedIndex
            Case 0
                'Bottom
                MainForm.graphMAIN.Legend.Location = Mooseworks.Trend.LegendPlacement.Bottom
                MainForm.graphMAIN.Legend.BackColor = Color.WhiteSmoke
                MainForm.graphMAIN.Legend.BackgroundGradientColor = Color.FromArgb(215, 231, 238)
                MainForm.graphMAIN.Legend.BackgroundGradient = Mooseworks.Trend.Gradient.VerticalCenterFade
            Case 1
                'Left
                MainForm.graphMAIN.Legend.Location = Mooseworks.Trend.LegendPlacement.Left
                MainForm.graphMAIN.Legend.BackColor = Color.FromArgb(215, 231, 238)
                MainForm.graphMAIN.Legend.BackgroundGradientColor = Color.WhiteSmoke
                MainForm.graphMAIN.Legend.BackgroundGradient = Mooseworks.Trend.Gradient.VerticalCenterFade
            Case 2
                'Right
                MainForm.graphMAIN.Legend.Location = Mooseworks.Trend.LegendPlacement.Right
                MainForm.graphMAIN.Legend.BackColor = Color.FromArgb(215, 231, 238)
                MainForm.graphMAIN.Legend.BackgroundGradientColor = Color.WhiteSmoke
                MainForm.graphMAIN.Legend.BackgroundGradient = Mooseworks.Trend.Gradient.VerticalCenterFade
        End Select
    End Sub

    ''' <summary>
    ''' Copies the screen pixels under the control into a bitmap and writes it as BMP, returning
    ''' False on any exception. PointToScreen of Bounds.Location adds Location to the control's
    ''' client origin on screen, so subtracting Location recovers that origin; e.g. Location (10,20)
    ''' with origin (300,400) gives (310,420) minus (10,20), which is (300,400).
    ''' </summary>
    Private Function SaveChartImage(ctrl As Control, fileName As String) As Boolean
        Dim controlRectangle As Rectangle = ctrl.Bounds
        Dim controlLocation As Point = ctrl.PointToScreen(controlRectangle.Location)
        Dim controlBitmap As Bitmap = New Bitmap(controlRectangle.Width, controlRectangle.Height)
        Dim success As Boolean
        Try
            Using gfx As Graphics = Graphics.FromImage(controlBitmap)
                gfx.CopyFromScreen(New Point(controlLocation.X - ctrl.Location.X, controlLocation.Y - ctrl.Location.Y), Point.Empty, controlRectangle.Size)
            End Using

            controlBitmap.Save(fileName, System.Drawing.Imaging.ImageFormat.Bmp)

            success = True
        Catch ex As Exception
            success = False
        End Try

        Return success

    End Function

    ''' <summary>
    ''' Renders the trend graph itself into a bitmap of its size with DrawToBitmap, so the image
    ''' comes from the control's own painting rather than the screen; any other control type returns
    ''' False without saving, and an exception while drawing or saving also returns False.
    ''' </summary>
    Private Function ControlScreenshot(control As Control, filename As String) As Boolean
        Dim graphControl As Mooseworks.Trend.TrendGraph = Nothing
        If TypeOf control Is Mooseworks.Trend.TrendGraph Then
            graphControl = control
        Else
            Return False
        End If
        Dim g As Graphics = graphControl.CreateGraphics()
        Dim bmp As New Bitmap(graphControl.Width, graphControl.Height)
        Try
            control.DrawToBitmap(bmp, graphControl.DisplayRectangle)
            Dim graph As Bitmap = bmp
            graph.Save(filename)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub btnIMAGE_Click(sender As Object, e As EventArgs) Handles btnIMAGE.Click

        ' SaveDialog is shared with btnFILE_Click, so its title, extension, filter and file name
        ' are all reset before each use.
        SaveDialog.Title = "Save graph as image"
        SaveDialog.DefaultExt = "bmp"
        SaveDialog.Filter = "Image file|*.bmp"
        SaveDialog.FileName = ""

        'Dialog Cancelled
        If SaveDialog.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        'Save image of control to .bmp file
        Dim result As Boolean = ControlScreenshot(MainForm.graphMAIN, SaveDialog.FileName)

        If result = False Then
            MsgBox("An error occured when attempting to save an image of the chart.", MsgBoxStyle.Critical, MYTITLE)
        Else
            MsgBox("Chart image saved.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, MYTITLE)
        End If

    End Sub

    Private Sub btnFILE_Click(sender As Object, e As EventArgs) Handles btnFILE.Click

        Dim fileName As String = ""

        With SaveDialog
            .Title = "Save graph data to file"
            .DefaultExt = "txt"
            .Filter = "Text file|*.txt"
            .FileName = ""
        End With

        'Dialog Cancelled
        If SaveDialog.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        'Save chart data to text file
        Try
            ' The graph writes its data with the "dd/MM/yy HH:mm:ss" timestamp format and "#" as
            ' delimiter, the same delimiter the confirmation message reports.
            If SaveDialog.FileName.Length > 0 Then
                fileName = SaveDialog.FileName
                MainForm.graphMAIN.SaveToTextFile(fileName, False, 5, "dd/MM/yy HH:mm:ss", "#")
                MsgBox("Graph data saved to:" & vbCr & vbCr & fileName & vbCr & vbCr & "Note: Data delimiter is a #", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, MYTITLE)
            End If
        Catch ex As Exception
            ' Any exception from the write shows a generic error and nothing is logged.
            MsgBox("An error occured when attempting to save graph data", MsgBoxStyle.Critical, MYTITLE)
        End Try

    End Sub

    Private Sub btnHELP_CHARTOPT_Click(sender As Object, e As EventArgs) Handles btnHELP_CHARTOPT.Click
        EWriterHelp("530")
    End Sub

    Private Sub updownXSPAN_VisibleChanged(sender As Object, e As EventArgs) Handles updownXSPAN.VisibleChanged

    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    ''' <summary>
    ''' ToolTip1 is shared by all controls, so the icon is set on every popup: a warning for
    ''' btnRESETCHART and info for the rest, otherwise the warning would carry over to later tips.
    ''' </summary>
    Private Sub ToolTip1_Popup(sender As Object, e As PopupEventArgs) Handles ToolTip1.Popup

        'Change tooltip for specific buttons
        If e.AssociatedControl.Name = "btnRESETCHART" Then
            ToolTip1.ToolTipIcon = ToolTipIcon.Warning
        Else
            ToolTip1.ToolTipIcon = ToolTipIcon.Info
        End If

    End Sub
End Class
