' Fills the main form's live-reading grid, gridLIVE, in two ways: as a layout-driven panel where
' each device property gets a block of four cells, or as a five-column table built from a
' DataTable. For the panel, initlivereadsGrid must run first to create the columns and rows that
' populateLivereads then addresses by position. For the table, FillDataTableManually builds its
' own rows from a copy that FormatView has passed through, where expand-view properties collapse
' into one placeholder row. Both paths read MyDeviceInterface's device description and the
' OldOptidew correction flags. When the device defines tools, both end by refreshing the Tools
' menu captions through UpdateToolsMenu.
Imports System.ComponentModel
Imports Newtonsoft.Json
Partial Public Class FormMAIN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Linear search that is true when some entry equals St. For an empty array UBound is -1, so
    ''' the loop is skipped and False is returned.
    ''' </summary>
    Private Function IsExpandView(ByVal St As String, ByVal ExpandViews() As String) As Boolean
        For i As Integer = 0 To UBound(ExpandViews)
            If ExpandViews(i) = St Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns a new table with Dt's schema, copying each row except those whose first column names
    ''' an expand-view property; those are reduced to one placeholder row. Example: descriptions
    ''' Temp, Log, Log, Pressure, with Log flagged, give Temp, Log "&lt;&lt; Double click to view
    ''' &gt;&gt;", Pressure. ImportRow copies, so Dt itself is left as it was.
    ''' </summary>
    Private Function FormatView(ByVal Dt As DataTable) As DataTable
        Dim ExpandViews() As String = {}
        Dim Count As Integer = 0
        Dim FormattedDt As New DataTable
        FormattedDt = Dt.Clone
        ' Collects the description of every property flagged ExpandView, growing the array one
        ' slot per match; with none flagged it stays empty.
        For i As Integer = 0 To UBound(MyDeviceInterface.MyDeviceDescription.DeviceProperties)
            If MyDeviceInterface.MyDeviceDescription.DeviceProperties(i).ExpandView = True Then
                ReDim Preserve ExpandViews(Count)
                ExpandViews(Count) = MyDeviceInterface.MyDeviceDescription.DeviceProperties(i).Description
                Count = Count + 1
            End If
        Next
        Dim LastString As String = ""
        Dim NewDr As DataRow
        For i As Integer = 0 To Dt.Rows.Count - 1
            ' Item(0) is converted to String for the call, so the lookup compares text.
            If Not IsExpandView(Dt.Rows(i).Item(0), ExpandViews) Then
                FormattedDt.ImportRow(Dt.Rows(i))
                Continue For
            End If
            ' LastString changes only on expand-view rows, so a placeholder is added only when the
            ' name differs from the last expand-view name seen. Non-expand rows between two runs
            ' of the same name do not start a second placeholder.
            If LastString <> Dt.Rows(i).Item(0) Then
                NewDr = FormattedDt.NewRow
                ' Five values, one for each column that FillDataTableManually heads Description,
                ' Value, Unit, Status and Notes.
                NewDr.ItemArray = {Dt.Rows(i).Item(0), "<< Double click to view >>", "", "", ""}
                FormattedDt.Rows.Add(NewDr)
                LastString = Dt.Rows(i).Item(0)
            End If
        Next
        Return FormattedDt
    End Function

    ''' <summary>
    ''' Layout entries are "property:column,row", separated by "|". For each entry, the first
    ''' formatted output value with that property number and a non-null label fills the label,
    ''' value, unit and alert cells of its four-column block. Expects gridLIVE to have been built by
    ''' initlivereadsGrid from the same layout, or the cell indexes fall outside the grid.
    ''' </summary>
    Public Sub populateLivereads(ByVal dev As UASInterface.DeviceDescription)
        Dim livereadslayout As String = dev.MainPage.liveReadslayout
        Dim reads() As String = livereadslayout.Split("|")
        Dim row As Integer
        Dim cellC As Integer
        Dim propAlert As UASInterface.Alert = UASInterface.Alert.NONE
        Dim x As Integer
        For x = 0 To reads.Count - 1
            ' Converted to Byte, so a property number above 255 or a non-numeric field throws.
            Dim prop As Byte = reads(x).Split(":").ElementAt(0)
            Dim i As Integer ' index of the device.formatedoutputvalues() whose number is required
            For i = 0 To dev.FormattedOutputValues.Count - 1
                If prop = dev.FormattedOutputValues(i).PropertyNumber AndAlso dev.FormattedOutputValues(i).Label IsNot Nothing Then
                    ' Reset for each matched property, so one property's alert never carries over
                    ' to the next.
                    propAlert = UASInterface.Alert.NONE
                    ' Example: entry "5:2,3" gives column 2 and row 3, so ColCount is 8: label at
                    ' grid column 8, value at 9, unit at 10 and alert image at 11.
                    cellC = reads(x).Split(":").ElementAt(1).Split(",").ElementAt(0)
                    row = reads(x).Split(":").ElementAt(1).Split(",").ElementAt(1)
                    ' ColCount is cols * 4, where the 4 are label,value,unit and alert
                    Dim ColCount As Integer = CInt(cellC) * 4
                    ' With OldOptidew set, labels are never blanked for "not applicable"; instead
                    ' the corrected dew point or temperature label gets a suffix, matched on the
                    ' lower-cased label.
                    If OldOptidew IsNot Nothing Then
                        If AmIOldOptidew() And OldOptidew.MyOptidew.DpIsCorrected And LCase(dev.FormattedOutputValues(i).Label) = "dew\frost point" Then
                            setcellLivereads(ColCount, row, dev.FormattedOutputValues(i).Label & " (Corrected)", gridLIVE)
                        ElseIf AmIOldOptidew() And OldOptidew.MyOptidew.TempIsCorrected And LCase(dev.FormattedOutputValues(i).Label) = "temperature" Then
                            setcellLivereads(ColCount, row, dev.FormattedOutputValues(i).Label & " (Corrected)", gridLIVE)
                        Else
                            setcellLivereads(ColCount, row, dev.FormattedOutputValues(i).Label, gridLIVE)
                        End If
                    Else
                        ' The value text is lower-cased before the search but the unit is searched
                        ' as it is, so only a lower-case "not applicable" in the unit matches.
                        If InStr(dev.FormattedOutputValues(i).Value(0).Value.ToString().ToLower(), "not applicable") > 0 Or InStr(dev.FormattedOutputValues(i).Unit, "not applicable") > 0 Then
                            setcellLivereads(ColCount, row, "", gridLIVE)
                        Else
                            setcellLivereads(ColCount, row, dev.FormattedOutputValues(i).Label, gridLIVE)
                        End If
                    End If

                    ' A single value is shown directly; several values are summarized in a tooltip
                    ' behind the text "Mouse hover".
                    If dev.FormattedOutputValues(i).Value.Count = 1 Then
                        If InStr(dev.FormattedOutputValues(i).Value(0).Value.ToString().ToLower(), "not applicable") > 0 Or InStr(dev.FormattedOutputValues(i).Unit, "not applicable") > 0 Then
                            setcellLivereads(ColCount + 1, row, "", gridLIVE)
                        Else
                            setcellLivereads(ColCount + 1, row, dev.FormattedOutputValues(i).Value(0).Value, gridLIVE)
                        End If
                        ' CRITICAL always sets the bell; WARNING only raises it from NONE, so a
                        ' higher level is never lowered.
                        If dev.FormattedOutputValues(i).Value(0).Alert = UASInterface.Alert.CRITICAL Then
                            propAlert = UASInterface.Alert.CRITICAL
                        ElseIf dev.FormattedOutputValues(i).Value(0).Alert = UASInterface.Alert.WARNING Then
                            If propAlert = UASInterface.Alert.NONE Then propAlert = UASInterface.Alert.WARNING
                        End If
                        If propAlert = UASInterface.Alert.CRITICAL Then
                            gridLIVE.Item(ColCount + 3, row).Value = My.Resources.bell_critical24x24
                            gridLIVE.Item(ColCount + 3, row).ToolTipText = dev.FormattedOutputValues(i).Value(0).ReturnMessage
                        ElseIf propAlert = UASInterface.Alert.WARNING Then
                            gridLIVE.Item(ColCount + 3, row).Value = My.Resources.bell_warn24x24
                            gridLIVE.Item(ColCount + 3, row).ToolTipText = dev.FormattedOutputValues(i).Value(0).ReturnMessage
                        Else
                            gridLIVE.Item(ColCount + 3, row).Value = My.Resources.blank
                        End If
                        ' Clears a tooltip that an earlier multi-value update may have left on
                        ' this cell.
                        gridLIVE.Item(ColCount + 1, row).ToolTipText = ""
                    Else
                        Dim longString As String = ""
                        ' Example: label "Status" with values A (critical) and B gives "STATUS:",
                        ' a blank line, "A - critical", then "B", each line ending in a carriage
                        ' return.
                        For n As Integer = 0 To dev.FormattedOutputValues(i).Value.Count - 1
                            If dev.FormattedOutputValues(i).Value(n).Alert = UASInterface.Alert.CRITICAL Then
                                propAlert = UASInterface.Alert.CRITICAL
                                longString &= dev.FormattedOutputValues(i).Value(n).Value & " - critical" & vbCr
                            ElseIf dev.FormattedOutputValues(i).Value(n).Alert = UASInterface.Alert.WARNING Then
                                If propAlert = UASInterface.Alert.NONE Then propAlert = UASInterface.Alert.WARNING
                                longString &= dev.FormattedOutputValues(i).Value(n).Value & " - warning" & vbCr
                            Else
                                longString &= dev.FormattedOutputValues(i).Value(n).Value & vbCr
                            End If
                        Next
                        ' The heading is read back from the label cell written above, so the label
                        ' must be set first; a label blanked for "not applicable" leaves the
                        ' heading empty.
                        longString = UCase(gridLIVE.Item(ColCount, row).Value) & ":" & vbCr & vbCr & longString
                        gridLIVE.Item(ColCount + 1, row).ToolTipText = longString
                        setcellLivereads(ColCount + 1, row, "Mouse hover", gridLIVE)
                        ' The full text is also kept in Tag, beside the tooltip.
                        gridLIVE.Item(ColCount + 1, row).Tag = longString
                        If propAlert = UASInterface.Alert.CRITICAL Then
                            gridLIVE.Item(ColCount + 3, row).Value = My.Resources.bell_critical24x24
                        ElseIf propAlert = UASInterface.Alert.WARNING Then
                            gridLIVE.Item(ColCount + 3, row).Value = My.Resources.bell_warn24x24
                        Else
                            gridLIVE.Item(ColCount + 3, row).Value = My.Resources.blank
                        End If
                    End If
                    If InStr(dev.FormattedOutputValues(i).Unit, "not applicable") > 0 Then
                        setcellLivereads(ColCount + 2, row, "", gridLIVE)
                    Else
                        setcellLivereads(ColCount + 2, row, dev.FormattedOutputValues(i).Unit, gridLIVE)
                    End If
                    ' Only the first matching output value is used for each layout entry.
                    Exit For
                End If
            Next
        Next

        ' Laying the grid out measures its auto-sized columns again, so a value that grew is shown whole.
        gridLIVE.PerformLayout()
        If MyDeviceInterface.MyDeviceDescription.MainPage.Tools IsNot Nothing Then UpdateToolsMenu()
    End Sub

    ''' <summary>
    ''' Keeps the raw table in UnformattedDataGrid, then writes the formatted copy to gridLIVE with
    ''' a header at row 0, so table row n lands on grid row n+1. Rows are rebuilt only when the
    ''' count changes; otherwise cells are repainted in place.
    ''' </summary>
    Public Sub FillDataTableManually(ByVal Dt As DataTable)
        Dim reFormat As Boolean = False
        Me.UnformattedDataGrid = Dt
        Dt = FormatView(Dt)
        ' reFormat is set only when filling an empty grid, and it drives the splitter reset at the
        ' end.
        If gridLIVE.RowCount = 0 Or gridLIVE.RowCount <> Dt.Rows.Count + 1 Then
            If gridLIVE.RowCount = 0 Then reFormat = True
            gridLIVE.Rows.Clear()
            gridLIVE.Rows.Add(Dt.Rows.Count + 1)
            SetCellXY(0, 0, "Description", gridLIVE, Color.DimGray, Color.FromArgb(199, 222, 231), True, 9)
            SetCellXY(1, 0, "Value", gridLIVE, Color.DimGray, Color.FromArgb(199, 222, 231), True, 9)
            SetCellXY(2, 0, "Unit", gridLIVE, Color.DimGray, Color.FromArgb(199, 222, 231), True, 9)
            SetCellXY(3, 0, "Status", gridLIVE, Color.DimGray, Color.FromArgb(199, 222, 231), True, 9)
            SetCellXY(4, 0, "Notes", gridLIVE, Color.DimGray, Color.FromArgb(199, 222, 231), True, 9)
            FreezeBand(gridLIVE.Rows.Item(0))

        End If

        Dim CriticalValuesInRow As String = ""
        Dim TextColor, CellColor As Color
        TextColor = Color.Black
        For row As Integer = 0 To Dt.Rows.Count - 1
            For col As UShort = 0 To Dt.Columns.Count - 1
                ' Only a cell whose whole text is "critical" or "warning", in any case, turns red
                ' or amber with white text; a partial match stays dim gray.
                CriticalValuesInRow = LCase(Dt.Rows(row)(col).ToString)

                If CriticalValuesInRow = "critical" Then
                    TextColor = Color.White
                    CellColor = Color.FromArgb(216, 0, 39)
                ElseIf CriticalValuesInRow = "warning" Then
                    TextColor = Color.White
                    CellColor = Color.FromArgb(240, 186, 0)
                Else
                    TextColor = Color.DimGray
                    CellColor = gridLIVE.Rows(row).InheritedStyle.BackColor
                End If

                Dim FS As String = "Normal"
                ' Font size comes from the property whose description matches column 0; the last
                ' match wins, and "Normal" is used when none matches.
                For p As Integer = 0 To UBound(MyDeviceInterface.MyDeviceDescription.DeviceProperties)
                    Dim PropDescription As String
                    PropDescription = Dt.Rows(row).Item(0).ToString
                    If PropDescription = MyDeviceInterface.MyDeviceDescription.DeviceProperties(p).Description Then
                        FS = MyDeviceInterface.MyDeviceDescription.DeviceProperties(p).FontSize
                    End If
                Next

                If OldOptidew IsNot Nothing Then
                    ' A match in any column writes "Corrected" into column 4 of the formatted
                    ' copy. Column 0 comes before column 4 in the loop, so the note is painted in
                    ' the same pass, while UnformattedDataGrid keeps the original text.
                    If AmIOldOptidew() And OldOptidew.MyOptidew.DpIsCorrected And LCase(Dt.Rows(row).Item(col).ToString()) = "dew\frost point" Then
                        Dt.Rows(row).Item(4) = "Corrected"
                    End If
                    If AmIOldOptidew() And OldOptidew.MyOptidew.TempIsCorrected And LCase(Dt.Rows(row).Item(col).ToString()) = "temperature" Then
                        Dt.Rows(row).Item(4) = "Corrected"
                    End If
                End If
                SetCellXY(col, row + 1, Dt.Rows(row).Item(col).ToString, gridLIVE, TextColor, CellColor, False, FS)

            Next
        Next
        If reFormat = True Then SplitContainer1.SplitterDistance = GetSplitterDistance() ' not sure why the grid width changes due to reset of data when the view is not formatted properly.
        If MyDeviceInterface.MyDeviceDescription.MainPage.Tools IsNot Nothing Then UpdateToolsMenu()
        If expandedForm IsNot Nothing Then expandedForm.FillDataTableManually(UpdateExpandedResults)
    End Sub

    ''' <summary>
    ''' Pairs menu item i with Tools(i) by position. The first "|" field of the item's tag is read
    ''' through GetValueFromString as a property number, and the caption becomes "Label (first
    ''' value)". Any failure, such as a null tag, an unparsable number or a missing item, is
    ''' swallowed; that item keeps its old caption and the loop moves on.
    ''' </summary>
    Private Sub UpdateToolsMenu()
        For i = 0 To UBound(MyDeviceInterface.MyDeviceDescription.MainPage.Tools)
            Dim toolTag As String = menuTOOLS.Items.Item(i).Tag
            Try
                Dim propNumber As UInt16 = CInt(GetValueFromString(toolTag.Split("|").ElementAt(0)))
                For j = 0 To UBound(MyDeviceInterface.MyDeviceDescription.FormattedOutputValues)
                    If propNumber = MyDeviceInterface.MyDeviceDescription.FormattedOutputValues(j).PropertyNumber Then
                        ' If several output values share the number, the last one sets the
                        ' caption, and only its first value is shown.
                        menuTOOLS.Items.Item(i).Text = MyDeviceInterface.MyDeviceDescription.MainPage.Tools(i).Label & " (" & MyDeviceInterface.MyDeviceDescription.FormattedOutputValues(j).Value(0).Value & ")"
                    End If
                Next
            Catch e As Exception

            End Try
        Next
    End Sub

    ''' <summary>
    ''' Scans the layout for the highest column and row, then creates four grid columns for each
    ''' layout column and maxrow + 1 rows. Example: "1:0,0|2:1,2" gives maxcol 1 and maxrow 2, so 8
    ''' columns and 3 rows. Each entry needs a ":" and a "col,row" part, or ElementAt throws.
    ''' </summary>
    Public Sub initlivereadsGrid(ByVal MyDescription As UASInterface.DeviceDescription)
        Dim livereadslayout As String = MyDescription.MainPage.liveReadslayout
        Dim originalFontSize As Single

        ' A smaller base font is used above 96 DPI.
        If Dpi > 96 Then originalFontSize = 14 Else originalFontSize = 16

        Dim reads() As String = livereadslayout.Split("|")
        ' Byte variables start at 0, and a column or row above 255 throws on conversion.
        Dim maxrow, maxcol, row, col As Byte
        For x = 0 To reads.Count - 1
            Dim t As String = reads(x).Split(":").ElementAt(1)
            col = t.Split(",").ElementAt(0)   ' left part
            row = t.Split(",").ElementAt(1) ' right part
            If col > maxcol Then maxcol = col
            If row > maxrow Then maxrow = row
        Next

        gridLIVE.CellBorderStyle = DataGridViewCellBorderStyle.None
        gridLIVE.Columns.Clear()
        ' The AddRange order fixes label, value, unit and image at offsets 0 to 3 of each block,
        ' which populateLivereads relies on through ColCount + 1, + 2 and + 3.
        For i As Byte = 0 To maxcol

            Dim Dt2 As New DataGridViewTextBoxColumn
            With Dt2
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                .Resizable = DataGridViewTriState.False
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .ReadOnly = True
                .DividerWidth = 0
            End With
            Dt2.DefaultCellStyle.Font = New Font("Segoe UI Semibold", originalFontSize)
            ' The right padding leaves a gap between the label and its value.
            Dt2.DefaultCellStyle.Padding = New Padding(0, 0, 20, 0)

            Dim DtB As New DataGridViewTextBoxColumn
            With DtB
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                .Resizable = DataGridViewTriState.False
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .ReadOnly = True
                .DividerWidth = 0
            End With
            ' The value column uses a monospaced font two points larger than the label and unit.
            DtB.DefaultCellStyle.Font = New Font("Lucida Console", originalFontSize + 2, FontStyle.Regular)

            Dim Dt3 As New DataGridViewTextBoxColumn
            With Dt3
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                .Resizable = DataGridViewTriState.False
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .ReadOnly = True
                .DividerWidth = 0
            End With
            Dt3.DefaultCellStyle.Font = New Font("Segoe UI Semibold", originalFontSize)

            Dim Dt4 As New DataGridViewImageColumn
            With Dt4
                ' The image column takes the leftover width, at least 32 pixels.
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                .Resizable = DataGridViewTriState.False
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .ReadOnly = True
                .DividerWidth = 0
                .MinimumWidth = 32
            End With

            gridLIVE.Columns.AddRange(Dt2, DtB, Dt3, Dt4)
        Next

        gridLIVE.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        ' Mono applies no AutoSizeRowsMode and draws no text in a cell less than 4 px taller than
        ' its font, so the rows start tall enough for the value font.
        gridLIVE.RowTemplate.Height = gridLIVE.Columns(1).DefaultCellStyle.Font.Height + 4
        ' Layout rows count from 0, so rows 0 to maxrow are created.
        gridLIVE.Rows.Add(maxrow + 1)

        'enable double buffering to fix flickering
        SetDoubleBuffered(gridLIVE)

        ' Runs after the rows exist, so every new image cell starts with the blank image.
        blankgridimages()
    End Sub

    ''' <summary>
    ''' Sets each cell of every image column to the blank resource, leaving text columns unchanged.
    ''' </summary>
    Public Sub blankgridimages()
        For i As Integer = 0 To gridLIVE.ColumnCount - 1
            If TypeOf gridLIVE.Columns(i) Is DataGridViewImageColumn Then
                For j = 0 To gridLIVE.RowCount - 1
                    gridLIVE.Item(i, j).Value = My.Resources.blank
                Next
            End If
        Next
    End Sub
End Class
