' Reads one setup page from the connected device, shows it in a panel of value rows and/or a grid,
' counts what the user has edited, checks that grid cells are numeric, and writes a single SCF
' value for a chosen grid row. A read goes DoRead → ScrubValueNow (grey out old values) →
' RefreshProperties. RefreshProperties fills the grid and panel from the block read, after
' CheckColHeadersLookups has rewritten lookup column headers from the same Regs buffer. The
' Reading and Applying flags and the global READINGSETUPPAGE flag mark work in progress. In both
' the panel and the grid, row and column 0 are skipped as headers.
Partial Public Class SetupForm
    Inherits System.Windows.Forms.Form

    Public ReadOnlyPage As Boolean = False
    Public ToolRow As UInt16 = 0
    ''' <summary>
    ''' Register buffer handed to ReadSetupPageBlock and then used by the header lookups and by
    ''' LoadValueNow, in that order within RefreshProperties.
    ''' </summary>
    Dim Regs() As UInt16 = {}
    ''' <summary>
    ''' True while RefreshProperties runs; it is cleared on both the success and the exception path.
    ''' </summary>
    Dim Reading As Boolean = False
    Public Applying As Boolean = False
    Dim Initialising As Boolean = True
    Dim FileName As String = ""
    Public LaunchedByMainPage As Boolean = False
    Public COMMSBUSY As Boolean = False
    Dim CellValue As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    ' check if the col headers have any lookup texts and insert their index into them.
    ' this will push those headers to substitute what ever value they represent.

    Private Function CheckColHeadersLookups() As Boolean

        Dim FoundOne As Boolean = False
        Dim CurText As String
        Dim NewText As String
        Dim ColTexts() As String
        Dim Lookup As String

        ' Walks every column of the current page's TableValuesNow and renames, in place, any
        ' column whose header contains "($".
        For i = 0 To MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).TableValuesNow.Columns.Count - 1
            CurText = MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).TableValuesNow.Columns(i).ColumnName.ToString
            ' is this col header a lookup value?
            If InStr(CurText, "($") Then
                ' The header is split on single spaces and plain tokens are rejoined with single spaces,
                ' so "Flow ($A)" becomes "Flow" & " (value)" = "Flow (value)".
                ColTexts = CurText.Split(" "c)
                NewText = ""
                For j = 0 To ColTexts.Count - 1
                    If InStr(ColTexts(j), "($") > 0 Then
                        ' The text between "(" and ")" of the token (for "($A)" that is "$A") is
                        ' resolved against Regs and LookupValues, so Regs must already hold the
                        ' latest read.
                        Lookup = MyDeviceInterface.GetInnerDependent(PickStringBetween("(", ")", ColTexts(j)), Regs, MyDeviceInterface.MyDeviceDescription.LookupValues)
                        NewText &= " (" & Lookup & ")"
                    Else
                        NewText &= If(NewText = "", "", " ") & ColTexts(j)
                    End If
                Next
                FoundOne = True
                MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).TableValuesNow.Columns(i).ColumnName = NewText
            End If
        Next
        ' True if at least one header was rewritten. The resolved names no longer carry "($"
        ' unless the lookup result does, so a second call usually finds nothing.
        Return FoundOne
    End Function

    ''' <summary>
    ''' The page type acted on is ReadPageType, which the block read reports, not the PageType
    ''' argument. Errors is only ever set to True here, so the caller must start it at False.
    ''' </summary>
    Sub RefreshProperties(Optional CopyToAdjust As Boolean = False, Optional PageType As UASInterface.SetupPageType = Nothing, Optional ByRef Errors As Boolean = False, Optional LaunchedByMainPage As Boolean = False)

        Reading = True

        Try

            ' Global flag raised for the duration of the block read and lowered again on both exit
            ' paths.
            UASInterface.READINGSETUPPAGE = True
            Dim ERR As classModBUSV2.ErrCode
            Dim ReadPageType As UASInterface.SetupPageType
            ' Tag is passed as the page identifier, and MyBlockReader supplies the block position
            ' used by the step buttons.
            ERR = MyDeviceInterface.ReadSetupPageBlock(MyDeviceInterface.MyDeviceDescription, Tag, Regs, ReadPageType, MyBlockReader, False)

            If ERR = classModBUSV2.ErrCode.OK Then

                If ReadPageType = UASInterface.SetupPageType.Table Then

                    ' Headers are resolved before the table is loaded, so the grid is built with
                    ' the substituted names.
                    Dim HasLookupHeaders As Boolean = CheckColHeadersLookups()

                    LoadTableValuesNow(MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).TableValuesNow, Nothing, False, HasLookupHeaders)

                ElseIf ReadPageType = UASInterface.SetupPageType.Normal Then

                    LoadValueNow(MyDeviceInterface.MyDeviceDescription.FormattedOutputValues, Nothing, CopyToAdjust, Regs, Errors)

                    ' Normal pages can also carry a table. IsTablePresent tests the grid's current
                    ' shape, not the data read.
                    If IsTablePresent() Then
                        Dim HasLookupHeaders As Boolean = CheckColHeadersLookups()
                        LoadTableValuesNow(MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).TableValuesNow, Nothing, False, HasLookupHeaders)
                    End If

                ElseIf ReadPageType = UASInterface.SetupPageType.Mixed Then

                    LoadValueNow(MyDeviceInterface.MyDeviceDescription.FormattedOutputValues, Nothing, CopyToAdjust, Regs, Errors)

                    ' Mixed pages load their table without resolving lookup headers, and pass
                    ' False for them.
                    LoadTableValuesNow(MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).TableValuesNow, Nothing, False, False)

                End If
            Else
                ' A read that returns anything other than OK is reported only through Errors.
                ' Nothing is loaded in that case.
                Errors = True
            End If

            UASInterface.READINGSETUPPAGE = False
            Reading = False

        Catch ex As Exception
            Errors = True
            UASInterface.READINGSETUPPAGE = False
            Reading = False

        End Try

    End Sub


    ''' <summary>
    ''' On read-only pages Apply is forced off, except on a QMA "calibration history" page, where
    ''' its state is left as it was. Read always follows Enable.
    ''' </summary>
    Private Sub Buttons(ByVal Enable As Boolean)

        If ReadOnlyPage Then
            If (AmIQMA() AndAlso InStr(LCase(Tag), "calibration history")) Then
            Else
                btnAPPLY.Enabled = False
            End If
        Else
            btnAPPLY.Enabled = Enable
        End If

        btnREAD.Enabled = Enable

        btnAPPLY.Refresh()
        btnREAD.Refresh()

        ' Step buttons are only touched when a block is loaded. For example, at index 0 of
        ' MaxIndex 3, forward is enabled and back is disabled.
        If MyBlockReader.BlockLength > 0 Then
            If Enable Then
                If MyBlockReader.BlockReaderIndex < MyBlockReader.MaxIndex Then
                    btnSTEPFORWARD.Enabled = Enable
                Else
                    btnSTEPFORWARD.Enabled = False
                End If
                If MyBlockReader.BlockReaderIndex > 0 Then
                    btnSTEPBACK.Enabled = Enable
                Else
                    btnSTEPBACK.Enabled = False
                End If
            Else
                btnSTEPBACK.Enabled = False
                btnSTEPFORWARD.Enabled = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' An omitted colour is the default Color value, which falls back to black. Refresh repaints
    ''' the strip at once, because callers go on to do blocking work.
    ''' </summary>
    Sub Status(ByVal St As String, Optional ByVal ForeCol As Color = Nothing)
        If ForeCol = Nothing Then
            statusLABEL.ForeColor = System.Drawing.Color.Black
        Else
            statusLABEL.ForeColor = ForeCol
        End If
        statusLABEL.Text = St
        StatusStrip.Refresh()
    End Sub

    Private Function IsTablePresent() As Boolean
        ' A single row or single column counts as no table, because row 0 and column 0 are
        ' headers.
        If gridTABLE.Rows.Count > 1 And gridTABLE.Columns.Count > 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Greys the values in panel columns 1 and 3, skipping any control whose Tag contains
    ''' "category". GetControlFromPosition returns Nothing for empty cells, hence the checks.
    ''' </summary>
    Private Sub ScrubValueNow()
        Dim c As Control

        If PageType = UASInterface.SetupPageType.Normal Then
            For i As UInt16 = 1 To ToolPanel.RowCount
                ' remove category rows
                c = ToolPanel.GetControlFromPosition(1, i)
                If c IsNot Nothing Then
                    If InStr(LCase(c.Tag), "category") = 0 Then
                        c.ForeColor = Color.Silver
                    End If
                End If
                c = ToolPanel.GetControlFromPosition(3, i)
                If c IsNot Nothing Then
                    If InStr(LCase(c.Tag), "category") = 0 Then
                        c.ForeColor = Color.Silver
                    End If
                End If
            Next
            ToolPanel.Refresh()
            ' we can have tables in normal pages as well
            If IsTablePresent() Then
                scrubTable()
            End If
        ElseIf PageType = UASInterface.SetupPageType.Table Then
            scrubTable()
        ElseIf PageType = UASInterface.SetupPageType.Mixed Then
            For i As UInt16 = 1 To ToolPanel.RowCount
                ' remove category rows
                c = ToolPanel.GetControlFromPosition(1, i)
                If c IsNot Nothing Then
                    If InStr(LCase(c.Tag), "category") = 0 Then
                        c.ForeColor = Color.Silver
                    End If
                End If
                c = ToolPanel.GetControlFromPosition(3, i)
                If c IsNot Nothing Then
                    If InStr(LCase(c.Tag), "category") = 0 Then
                        c.ForeColor = Color.Silver
                    End If
                End If
            Next
            ToolPanel.Refresh()
            scrubTable()
        End If
    End Sub

    Private Sub scrubTable()
        ' Starts at row 1 and column 1 to leave the header row and header column alone.
        For row As UInt16 = 1 To gridTABLE.Rows.Count - 1
            For col As UInt16 = 1 To gridTABLE.ColumnCount - 1
                ' is this an invisible row?
                If gridTABLE.Rows(row).Cells(col).Style.BackColor = System.Drawing.Color.FromArgb(75, 146, 181) Then
                    ' don't process these rows
                Else
                    ' grey text and clear background colour to erase old values
                    SetCellXY(col, row, "--.--", gridTABLE, Color.DimGray, Nothing, False, Nothing)
                    ' Clearing the background removes highlights such as the yellow mark from
                    ' IsTableNumeric.
                    gridTABLE.Item(col, row).Style.BackColor = Color.Empty
                End If
            Next
        Next
        gridTABLE.Refresh()
    End Sub

    Private Sub DoRead()

        ' read data from the device

        Dim Errors As Boolean
        ' The auto-read timer is stopped so that a tick cannot start another read during this
        ' blocking one. It restarts only if it was running and the checkbox is still ticked.
        Dim AutoReadTrigger As Boolean = False
        If tmrAUTOREAD.Enabled Then
            tmrAUTOREAD.Stop()
            AutoReadTrigger = True
        End If
        Buttons(False)
        Reading = True
        ' Old values are greyed before the read, so anything the read fails to refresh stays
        ' visibly stale.
        ScrubValueNow()

        Status("Reading values...")

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        RefreshProperties(False, , Errors)

        Me.Cursor = System.Windows.Forms.Cursors.Default

        ' Reset the buttons
        Buttons(True)
        Me.Refresh()

        If Errors Then
            Status("Read errors", Color.Red)
        Else
            Status("Values read OK", Color.Black)
        End If
        Me.Refresh()

        If AutoReadTrigger And chkAUTOREAD.Checked Then
            tmrAUTOREAD.Start()
        End If

    End Sub

    Private Sub btnREAD_Click(sender As Object, e As EventArgs) Handles btnREAD.Click

        DoRead()

    End Sub


    ''' <summary>
    ''' Counts editable grid cells whose text differs from the last read data. Grid row r maps to
    ''' data row r-1 because grid row 0 is the header, and columns share the same index.
    ''' </summary>
    Private Function GetTableChanges() As UInt16
        ' how many table values have changed?
        ' (not getting an accurate compare of strings so that trailing spaces are flagged as changes so can't just use stringsEqual)
        Dim NumberOfChanges As UInt16 = 0
        For row As UInt16 = 1 To gridTABLE.Rows.Count - 1
            For col As UInt16 = 1 To gridTABLE.ColumnCount - 1
                ' only check if not preset read only cell
                If Not gridTABLE.Rows(row).ReadOnly Then
                    ' The comparison is a plain string inequality, so a trailing space counts as a
                    ' change.
                    If GetCell(col, row, gridTABLE) <> MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).TableValuesNow.Rows(row - 1).Item(col) Then
                        ' The count is a UInt16, so more than 65535 changes would overflow.
                        NumberOfChanges += 1
                    End If
                Else
                    ' if not, don't compare, we must have written it and forced it back to zero
                End If
            Next
        Next
        Return NumberOfChanges
    End Function

    ''' <summary>
    ''' Table changes are counted first, then panel rows. Column 1 holds the read value and column 2
    ''' the edit control. Column 0's Enabled state and a red ForeColor on the edit control both gate
    ''' a change.
    ''' </summary>
    Private Function GetNumberOfValuesChanged() As UInt16
        Dim CBO As ComboBox
        Dim SValue As String = ""
        Dim SOldValue As String = ""
        Dim IsButton As Boolean

        Dim NumberOfChanges As UInt16 = 0
        Try
            ' Applying is raised here and is not lowered within this function.
            Applying = True
            If PageType = UASInterface.SetupPageType.Table Then

                NumberOfChanges = GetTableChanges()

            ElseIf (PageType = UASInterface.SetupPageType.Normal) Or (PageType = UASInterface.SetupPageType.Mixed) Then

                If IsTablePresent() Then
                    NumberOfChanges = GetTableChanges()
                End If

                ' what has changed in the non table
                For idx As UInt16 = 1 To ToolPanel.RowCount - 1
                    ' Keeps the UI responsive while the panel rows are scanned.
                    Application.DoEvents()
                    CBO = Nothing
                    If ToolPanel.GetControlFromPosition(1, idx) IsNot Nothing Then
                        If Not IsCategoryRow(idx) Then
                            SOldValue = ToolPanel.GetControlFromPosition(1, idx).Text
                            If (TypeOf ToolPanel.GetControlFromPosition(2, idx) Is Button) Then
                                IsButton = True
                            Else
                                IsButton = False
                            End If
                            If (TypeOf ToolPanel.GetControlFromPosition(2, idx) Is ComboBox) Then
                                CBO = CType(ToolPanel.GetControlFromPosition(2, idx), ComboBox)
                                SValue = CBO.SelectedItem
                            ElseIf (TypeOf ToolPanel.GetControlFromPosition(2, idx) Is TextBox) Then
                                SValue = ToolPanel.GetControlFromPosition(2, idx).Text
                            ElseIf IsButton Then

                            End If
                            If Not IsReadOnly(idx) Then
                                ' The And operators do not short-circuit, so a missing control in
                                ' column 0 or 2 throws. The Catch then reports 0 changes.
                                If Not SValue = SOldValue And Not IsButton And ToolPanel.GetControlFromPosition(0, idx).Enabled And ToolPanel.GetControlFromPosition(2, idx).ForeColor = Color.Red And Not String.IsNullOrEmpty(SValue) Then
                                    NumberOfChanges += 1
                                End If
                            End If
                        End If
                    End If
                Next

            End If
            Return NumberOfChanges
        Catch ex As Exception

            Return 0
        End Try

    End Function

    ''' <summary>
    ''' AllOK is set when a non-numeric cell is found, so the negation returns True only when every
    ''' cell is numeric. Each bad cell is marked yellow, given a tooltip and added to Msgs, which
    ''' must not be Nothing.
    ''' </summary>
    Private Function IsTableNumeric(ByRef Msgs As List(Of String)) As Boolean
        Dim Msg As String = ""
        Dim AllOK As Boolean = False
        For row As UInt16 = 1 To gridTABLE.RowCount - 1
            For col As UInt16 = 1 To gridTABLE.ColumnCount - 1
                If Not IsNumeric(GetCell(col, row, gridTABLE)) Then
                    gridTABLE.Item(col, row).Style.BackColor = Color.Yellow
                    AllOK = True
                    Msg = gridTABLE.Item(col, row).Value & " is non-numeric"
                    gridTABLE.Item(col, row).ToolTipText = Msg & vbCrLf
                    Msgs.Add(Msg)
                End If
            Next
        Next
        Return Not (AllOK)
    End Function

    ''' <summary>
    ''' Writes only the SCF value of the selected grid row to register &amp;HC2, over serial or
    ''' TCP/IP, then reads the page back.
    ''' </summary>
    Private Sub ApplyQMARowValues()
        Dim Err As classModBUSV2.ErrCode

        ' which SCF correction row are we applying?
        Dim RowIdx As Integer = gridTABLE.CurrentRow.Index
        ' Rows 0 and 1 are refused, as the header and the latest row.
        If RowIdx < 2 Then
            MsgBox("Can't apply the header or latest row.", MsgBoxStyle.Exclamation, MYTITLE)
            Exit Sub
        End If
        ' return the SCF correction for this row (i.e. ROW_ENGINEERING_DATA_COEFFICIENTS[TwinNorm&Wet_SCF]
        Dim SCFValue As String = CInt(gridTABLE.Rows(RowIdx).Cells(1).Value * 1000)

        ' The prompt shows the raw cell value, while the value written is that number scaled by
        ' 1000. For example, 1.0234 becomes CInt(1023.4) = 1023.
        Dim Response As MsgBoxResult = MsgBox("Are you sure you want to apply the SCF value of " & gridTABLE.Rows(RowIdx).Cells(1).Value & "?", _
                                              MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.Critical, MYTITLE)
        If Response = vbNo Then Exit Sub

        ' save the row values from the table
        Me.Cursor = Cursors.WaitCursor

        ' write the value to the QMA551 - don't use multi write - only write the SCF value
        If MySerialMethod = SerialMethod.SERIAL Then
            ' Three retries are requested, and the form is passed to the write call.
            Err = UASInterface.modBUS.WriteSyncRetry(MyDeviceInterface.NodeAddress, &HC2, SCFValue, False, 3, 200, Me)
        ElseIf MySerialMethod = SerialMethod.TCPIP Then
            Err = winTECHForm.WriteRegisterSyncRetry(MyDeviceInterface.NodeAddress, &HC2, SCFValue, 3)
        End If

        If Err = classModBUSV2.ErrCode.OK Then
            Status("Calibration data written OK. Reading back...", Color.Black)
            Application.DoEvents()
            ' Waits 2 s before DoRead so that the read-back is taken after the write.
            DelaymS(2000)
            DoRead()
            Me.Cursor = System.Windows.Forms.Cursors.Default
        Else
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Status("Write error", Color.Red)
            MsgBox("Error when attempting to write calibration data", MsgBoxStyle.Exclamation, MYTITLE)
        End If

    End Sub
End Class
