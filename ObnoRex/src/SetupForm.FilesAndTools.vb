' Loads tab-separated files into the setup page, steps a block reader through register blocks,
' extends the count column of the table grid from a factor, and fills or clears a dew point table
' from a right-click menu. Loading starts at btnLOAD_Click, which calls loadTheFile. A normal page
' that also holds a table goes to LoadMixedFile; otherwise each line is written to column 2 of
' ToolPanel or into gridTABLE through SetCellXY. Menu clicks are only stored in MenuItemClicked,
' and a timer tick later acts on them and clears the field. MyBlockReader is shared by both step
' handlers and the block number label.
Partial Public Class SetupForm
    Inherits System.Windows.Forms.Form

    '   PROPERTIES
    '   ==========
    Private Structure RegBlocksAndValue
        Public Regs() As String
        Public MaxValue As String
        Public MinValue As String
    End Structure
    Private Structure WriteMulti
        Public Regs() As UInt16
        Public StartAddr As UInt16
        Public EndAddr As UInt16
    End Structure
    Public Structure BlockReader
        ''' <summary>
        ''' The step handlers keep this between 0 and MaxIndex, change it only while BlockLength is
        ''' above zero, and show it in lblBLOCKNUM after each step.
        ''' </summary>
        Public BlockReaderIndex As UInt16
        Public StartReg As UInt16
        Public BlockLength As UInt16
        Public EndReg As UInt16
        Public MaxIndex As UInt16
    End Structure
    'For reading/writing table files
    Public Function loadTheFile(ByVal file As String) As Boolean
        ' Each line is split on tabs. On normal and mixed pages, field 0 is a ToolPanel row and
        ' field 1 the text for column 2 of that row. On table pages, the first line is treated as
        ' a header and skipped. Any exception, such as a non-numeric field 0 or a row with no
        ' control (GetControlFromPosition then returns Nothing), is logged and gives False.
        Dim myline As String
        '   Check for a mixed page
        If PageType = UASInterface.SetupPageType.Normal And IsTablePresent() = True Then
            ' This check runs before the file is opened, so a page with both properties and a
            ' table is read only once, by LoadMixedFile.
            Return LoadMixedFile(file)
        End If
        Try
            Using myfile As New System.IO.StreamReader(file)
            myline = myfile.ReadLine
            Dim ROW As UInt16
            ROW = 1
            Do Until myline Is Nothing
                Dim arr() As String = myline.Split(ControlChars.Tab)
                'Check if an empty last column
                If arr(arr.Length - 1) = "" Then
                    ' A trailing tab leaves an empty last field, and dropping it keeps UBound on
                    ' the last real value: "4<tab>12.5<tab>" splits into 3 fields and is trimmed
                    ' to 2. An empty line becomes an empty array, so arr(0) below then throws on
                    ' normal and mixed pages.
                    ReDim Preserve arr(0 To arr.Length - 2)
                End If
                Dim i As Integer
                If PageType = UASInterface.SetupPageType.Normal Or PageType = UASInterface.SetupPageType.Mixed Then
                    ' For example, the line "4<tab>12.5" puts "12.5" into the control at column 2,
                    ' row 4.
                    ToolPanel.GetControlFromPosition(2, CInt(arr(0))).Text = arr(1)
                ElseIf PageType = UASInterface.SetupPageType.Table Then
                    '   For each bit of data on this row...
                    If ROW > 1 Then
                        ' File line n (n of 2 or more) fills grid row n-1 from field 1 onwards, so
                        ' grid column 0 keeps its existing value.
                        For i = 1 To UBound(arr) 'Starting at 1 not zero sorts a bug - not sure what is causing it, something with event pickup I think?
                            'Display property value on screen
                            SetCellXY(i, ROW - 1, arr(i), gridTABLE, Color.DimGray, Nothing, False, Nothing)
                        Next
                    End If
                    ROW += 1
                End If
                myline = myfile.ReadLine
            Loop
            End Using
            ' Any values written before an exception stay on screen, even though the Catch then
            ' returns False.
            Return True
        Catch ex As Exception
            AppLog("Error loading file: " & file, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lines before the first line that matches the grid's column headers go to ToolPanel. That
    ''' header line and every line after it go to gridTABLE, with the header taking ROW 1 so the
    ''' next line fills grid row 1.
    ''' </summary>
    Private Function LoadMixedFile(ByVal file As String) As Boolean

        ' This latches: once it is True, the header test below is skipped and it stays True until
        ' the end of the file.
        Dim allMatch As Boolean = False
        Try

            Using myfile As New System.IO.StreamReader(file)
            Dim myline As String = myfile.ReadLine
            Dim ROW As UInt16
            ROW = 1
            Do Until myline Is Nothing
                Dim arr() As String = myline.Split(ControlChars.Tab)
                'Check if an empty last column (case from VB6 dbx...)
                If arr(arr.Length - 1) = "" Then
                    ReDim Preserve arr(0 To arr.Length - 2)
                End If

                ' Only a line with exactly as many fields as the grid has columns is compared.
                ' With three columns, for example, it switches mode only if each of its three
                ' fields equals the header text of the same column.
                If arr.Length = gridTABLE.Columns.Count And allMatch = False Then
                    allMatch = True ' Assume that this row is a table
                    For j As UInt16 = 0 To arr.Length - 1
                        If Not (arr(j) = gridTABLE.Columns(j).HeaderText) Then
                            allMatch = False
                        End If
                    Next
                End If

                If allMatch Then
                    'It is a table row
                    'Properties...
                    If ROW > 1 Then
                        For i = 1 To UBound(arr)
                            'Display property value on screen
                            SetCellXY(i, ROW - 1, arr(i), gridTABLE, Color.DimGray, Nothing, False, Nothing)
                        Next
                    End If
                    ' ROW counts only the lines from the header onwards, so the property lines
                    ' above do not shift the grid rows.
                    ROW += 1
                Else
                    'If Not allMatch
                    'Get the property name from the file
                    ToolPanel.GetControlFromPosition(2, CInt(arr(0))).Text = arr(1)
                End If
                myline = myfile.ReadLine
            Loop

            End Using
            Return True
        Catch ex As Exception
            AppLog("Error loading file: " & file, False)
            Return False
        End Try
    End Function
    '> Loads a file
    Private Sub btnLOAD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLOAD.Click
        ' Cancelling the dialog leaves the page, the label and Reading unchanged.
        If LoadFile.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Try
            If LoadFile.FileName.Length > 0 Then
                Reading = True
                '> Applies the contents
                If loadTheFile(LoadFile.FileName) Then
                Else
                    ' loadTheFile catches its own exceptions and returns False, so this message
                    ' covers read and parse errors. The Catch below handles exceptions raised
                    ' later in this handler.
                    MsgBox("Could not load file.", 48, MYTITLE)
                    Exit Sub
                End If
                '> Check if old OptiDew and need to store/apply cal file
                If AmIOldOptidew() And LCase(MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).PageName) = "correction table" Then
                    '> Store the cal table file settings
                    If MyUserSettings.UpdateOptidewCorrectionFileSettings("optidew", chkUSECORRECTION.Checked, LoadFile.FileName) Then
                        ' Applied only on an old OptiDew whose current page name is "correction
                        ' table" in lower case, and only after the settings update returns True
                        ' with the file path and checkbox state. If that update returns False, the
                        ' apply is skipped without a message.
                        If Not OldOptidew.applyTable(gridTABLE) Then
                            '   Could not decode the cal table in the file ???
                            MsgBox("Failed to apply correction table.", 48, MYTITLE)
                        End If
                    End If
                End If
            Else
                Exit Sub
            End If
            ' Reached even when applyTable failed, because that branch only shows a warning.
            MsgBox("File ...\" & System.IO.Path.GetFileName(LoadFile.FileName) & " loaded.", MsgBoxStyle.Information, MYTITLE)
            lblFILE.ForeColor = Color.DarkGreen
            lblFILE.Text = "File ...\" & System.IO.Path.GetFileName(LoadFile.FileName) & " loaded."
            Reading = False
        Catch ex As Exception
            ' The label turns red and names the file.
            lblFILE.ForeColor = Color.Red
            lblFILE.Text = "Error. File ...\" & System.IO.Path.GetFileName(LoadFile.FileName) & " could not be opened"
            MsgBox("An error occured when attempting to load the file.", MsgBoxStyle.Critical, MYTITLE)
            Reading = False
        End Try
    End Sub

    ''' <summary>
    ''' Moves the block index one step up and then re-reads the page through RefreshProperties.
    ''' READERRORS is passed to it and tested afterwards to choose the status text. The re-read also
    ''' happens when the index cannot move or no block is active.
    ''' </summary>
    Private Sub btnSTEPFORWARD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSTEPFORWARD.Click
        Buttons(False)
        Reading = True

        ScrubValueNow()
        Dim READERRORS As Boolean
        Status("Reading values...", Nothing)
        Cursor = Cursors.WaitCursor
        'Go to the next index in the block
        If MyBlockReader.BlockLength > 0 Then
            ' With MaxIndex 3, an index of 2 becomes 3 and the button is disabled. At 3, the index
            ' stays and the values are only re-read.
            If MyBlockReader.BlockReaderIndex < MyBlockReader.MaxIndex Then
                MyBlockReader.BlockReaderIndex += 1
                If MyBlockReader.BlockReaderIndex = MyBlockReader.MaxIndex Then
                    btnSTEPFORWARD.Enabled = False
                Else
                    btnSTEPFORWARD.Enabled = True
                End If
            End If
        End If
        RefreshProperties(False, Nothing, READERRORS, False)
        Cursor = Cursors.Default
        Buttons(True)
        Refresh()
        ' Shows the index after the step so it matches the values just read.
        lblBLOCKNUM.Text = MyBlockReader.BlockReaderIndex
        If READERRORS Then
            Status("Read errors", Color.Red)
        Else
            Status("Values read OK", Color.Black)
        End If
        Refresh()
    End Sub
    ''' <summary>
    ''' Mirrors btnSTEPFORWARD_Click, moving the block index one step down.
    ''' </summary>
    Private Sub btnSTEPBACK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSTEPBACK.Click
        Buttons(False)
        Reading = True
        ScrubValueNow()
        Dim READERRORS As Boolean
        Status("Reading values...", Nothing)
        Cursor = Cursors.WaitCursor
        'Go to the previous index in the block
        If MyBlockReader.BlockLength > 0 Then
            ' The index is UInt16, so this guard keeps it from being decremented below 0, which
            ' would overflow.
            If MyBlockReader.BlockReaderIndex > 0 Then
                MyBlockReader.BlockReaderIndex -= 1
                If MyBlockReader.BlockReaderIndex = 0 Then
                    btnSTEPBACK.Enabled = False
                Else
                    btnSTEPBACK.Enabled = True
                End If
            End If
        End If
        RefreshProperties(False, Nothing, READERRORS, False)
        Cursor = Cursors.Default
        Buttons(True)
        Refresh()
        lblBLOCKNUM.Text = MyBlockReader.BlockReaderIndex
        If READERRORS Then
            Status("Read errors", Color.Red)
        Else
            Status("Values read OK", Color.Black)
        End If
        Refresh()
    End Sub

    Private Sub timerCLOSEWAIT_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timerCLOSEWAIT.Tick
        ' The timer is stopped first, so the wait form is closed on the first tick only.
        timerCLOSEWAIT.Stop()
        frmWAIT.Close()
    End Sub

    Private Sub btnHELP_SETUP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHELP_SETUP.Click
        EWriterHelp("550")
    End Sub

    ''' <summary>
    ''' Extends the count column (column 2) upwards from the selected row. The gap between the next
    ''' row and the selected row is divided by the factor once per row. For example, with row 3 =
    ''' 1000, row 4 = 1400 and factor 2, selecting row 3 gives a step of 400. Row 2 then becomes
    ''' 1000 - 200 = 800, and row 1 becomes 800 - 100 = 700.
    ''' </summary>
    Private Sub btnINTERPDRY_Click(sender As System.Object, e As System.EventArgs) Handles btnINTERPDRY.Click
        '   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *
        '   Configured only for "Interpolate" - "Reg" - "Difference" (uint16)
        '   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *
        '   Keys
        '   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *
        '   Dim Rows: number of rows to skip before the first "register" row
        '   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *
        '   Grid of registers is: row 1, and column 2 registers
        '   Values to offset by are displayed in rows 2 and column 0
        '   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *
        '   In the Opti-Dew's DeviceSetup.xml file, <SetupPage><Category><Input>
        '   must contain <Interpolate> with either "Reg" or a measurement type
        '   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *
        Dim interpType As String
        Dim RowNumber As Integer
        Dim Rows As Integer
        '   Find the selected row
        '   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *
        Rows = gridTABLE.CurrentCell.RowIndex
        Dim i As Integer = -1
        '   Which offset value ???
        '   Find the 'original' gridTABLE
        '   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *
        '   Why? Because Opti-Dew 312-02 only has a single line grid to 
        '   interpolate therefore only one input so nothing to find and i = 0
        '   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *
        If PageType = UASInterface.SetupPageType.Mixed Then
            For InputIndex As Integer = 0 To (MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Category(0).Input.Count - 1)
                If TypeOf (MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Category(0).Input(InputIndex).Tool) Is DataGridView Then
                    i = InputIndex
                    Exit For
                End If
            Next
            interpType = MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Category(0).Input(i).Interpolate
        Else
            interpType = MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Category(0).Input(0).Interpolate
        End If
        If AmIEasidew2Wire() Then
            '   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *
            '   Opti-Dew, Opti-Guard/Condense, EasiDew 2 Wire
            '   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *
            If Rows >= (gridTABLE.Rows.Count - 1) Or Rows = 1 Then
                ' Row 1 has no rows above it to fill, and the last row has no next row to take the
                ' first gap from.
                MsgBox("Cannot interpolate dry from row " & Rows & ". Please choose a valid row", MsgBoxStyle.Exclamation, MYTITLE)
                Exit Sub
            End If
            ' Non-numeric text and a factor of 0 are refused here, because a factor of 0
            ' would make the step infinite.
            Dim value As Double
            If Not Double.TryParse(txtINTDRY.Text, value) OrElse value = 0 Then
                MsgBox("Please enter a valid non-zero factor", MsgBoxStyle.Exclamation, MYTITLE)
                Exit Sub
            End If
            Dim Addr, aboveAddr As UInt32
            aboveAddr = CUInt(gridTABLE.Rows(Rows).Cells(2).Value)
            Addr = CUInt(gridTABLE.Rows(Rows + 1).Cells(2).Value)
            ' The row below is expected to hold the larger count, so the gap is the count rising
            ' towards it.
            Dim difference As Double = Addr - aboveAddr
            For RowNumber = Rows - 1 To 1 Step -1
                difference = (difference / value)
                ' Convert.ToUInt32 rounds to the nearest integer, with halves going to the even
                ' integer, so a step of 2.5 subtracts 2 and a step of 3.5 subtracts 4.
                gridTABLE.Rows(RowNumber).Cells(2).Value = gridTABLE.Rows(RowNumber + 1).Cells(2).Value - Convert.ToUInt32(difference)
            Next
        End If

    End Sub
    ''' <summary>
    ''' Extends column 2 downwards from the selected row. The gap between the selected row and the
    ''' row above is multiplied by the factor once per row. For example, with row 2 = 700, row 3 =
    ''' 800 and factor 2, selecting row 3 gives a gap of 100. Row 4 then becomes 1000 and row 5
    ''' becomes 1400, and this continues to the last row.
    ''' </summary>
    Private Sub btnINTERPWET_Click(sender As System.Object, e As System.EventArgs) Handles btnINTERPWET.Click
        '   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *
        '   Configured only for "Interpolate" - "Reg" - "Difference" (uint16)
        '   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *
        '   Keys
        '   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *
        '   Dim Rows: number of rows to skip before the first "register" row
        '   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *
        '   Grid of registers is: row 1, and column 2 registers
        '   Values to offset by are displayed in rows 2 and column 0
        '   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *
        '   In the Opti-Dew's DeviceSetup.xml file, <SetupPage><Category><Input>
        '   must contain <Interpolate> with either "Reg" or a measurement type
        '   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *
        Dim interpType As String
        Dim RowNumber As Integer
        Dim Rows As Integer
        '   Find the selected row
        '   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *
        Rows = gridTABLE.CurrentCell.RowIndex
        Dim i As Integer = -1
        '   Which offset value ???
        '   Find the 'original' gridTABLE
        '   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *
        '   Why? Because Opti-Dew 312-02 only has a single line grid to 
        '   interpolate therefore only one input so nothing to find and i = 0
        '   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *
        If PageType = UASInterface.SetupPageType.Mixed Then
            For InputIndex As Integer = 0 To (MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Category(0).Input.Count - 1)
                If TypeOf (MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Category(0).Input(InputIndex).Tool) Is DataGridView Then
                    i = InputIndex
                    Exit For
                End If
            Next
            interpType = MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Category(0).Input(i).Interpolate
        Else
            interpType = MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Category(0).Input(0).Interpolate
        End If
        If AmIEasidew2Wire() Then
            '   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *
            '   Opti-Dew, Opti-Guard/Condense, EasiDew 2 Wire
            '   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *   *
            If Rows < 2 Or Rows = 16 Then
                MsgBox("Cannot interpolate wet from row " & Rows & ". Please choose a valid row", MsgBoxStyle.Exclamation, MYTITLE)
                Exit Sub
            End If
            ' Non-numeric text is refused here. A negative factor gives a negative step, which
            ' Convert.ToUInt32 rejects.
            Dim value As Double
            ' A factor of 0 is accepted here, so every step is 0 and all later rows take the
            ' selected row's count.
            If Not Double.TryParse(txtINTWET.Text, value) Then
                MsgBox("Please enter a valid factor", MsgBoxStyle.Exclamation, MYTITLE)
                Exit Sub
            End If
            Dim Addr, belowAddr As UInt32
            Addr = CUInt(gridTABLE.Rows(Rows).Cells(2).Value)
            belowAddr = CUInt(gridTABLE.Rows(Rows - 1).Cells(2).Value)
            Dim difference As Double = Addr - belowAddr
            ' If the selected row is the last row, this range is empty and nothing changes.
            For RowNumber = Rows + 1 To (gridTABLE.Rows.Count - 1) Step 1
                difference = (difference * value)
                gridTABLE.Rows(RowNumber).Cells(2).Value = gridTABLE.Rows(RowNumber - 1).Cells(2).Value + Convert.ToUInt32(difference)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Row 0 has no row above it, so the interpolation controls are disabled there. Exceptions are
    ''' ignored, for example while the grid has no current cell.
    ''' </summary>
    Private Sub gridTABLE_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridTABLE.CurrentCellChanged
        Try
            If lblROW.Visible Then
                Dim MyRow As Integer
                MyRow = gridTABLE.CurrentCell.RowIndex
                If MyRow = 0 Then
                    btnINTERPDRY.Enabled = False
                    btnINTERPWET.Enabled = False
                    txtINTDRY.Enabled = False
                    txtINTWET.Enabled = False
                    lblROWNUM.Text = "-.-"
                Else
                    btnINTERPDRY.Enabled = True
                    btnINTERPWET.Enabled = True
                    txtINTDRY.Enabled = True
                    txtINTWET.Enabled = True
                    ' Shows column 0 of the selected row as its row label.
                    lblROWNUM.Text = gridTABLE.Rows(gridTABLE.CurrentCell.RowIndex).Cells(0).Value
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub txtINTDRY_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtINTDRY.TextChanged
    End Sub


    Private Sub panelTOOLS_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles panelTOOLS.Paint


    End Sub

    Private Sub chkUSECORRECTION_CheckedChanged(sender As Object, e As EventArgs) Handles chkUSECORRECTION.CheckedChanged
        ' Stored under the device's own name here, while btnLOAD_Click stores under "optidew"
        ' together with the loaded file path.
        MyUserSettings.UpdateOptidewCorrectionFileSettings(MyDeviceInterface.MyDeviceDescription.DeviceName, chkUSECORRECTION.Checked, Nothing)
    End Sub

    Private Sub chkAUTOREAD_CheckedChanged(sender As Object, e As EventArgs) Handles chkAUTOREAD.CheckedChanged
        If chkAUTOREAD.Checked Then
            tmrAUTOREAD.Start()
        Else
            tmrAUTOREAD.Stop()
        End If
    End Sub

    Private Sub tmrAUTOREAD_Tick(sender As Object, e As EventArgs) Handles tmrAUTOREAD.Tick
        ' Stopping the timer during the read keeps further ticks from starting another read before
        ' this one ends. Restarting afterwards times the next read from the end of this one.
        tmrAUTOREAD.Stop()
        btnREAD_Click(sender, e)
        tmrAUTOREAD.Start()
    End Sub

    Private Sub btnACCEPTBUTTON_DUMMY_Click(sender As Object, e As EventArgs) Handles btnACCEPTBUTTON_DUMMY.Click
    End Sub
    Private Sub gridTABLE_ColumnHeaderMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles gridTABLE.ColumnHeaderMouseDoubleClick
    End Sub
    Private Sub gridTABLE_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles gridTABLE.CellMouseDoubleClick
    End Sub

    Private Sub gridTABLE_MouseDown(sender As Object, e As MouseEventArgs) Handles gridTABLE.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The menu opens at the click point, given relative to the grid.
            Menu.Show(DirectCast(sender, Control), e.Location)
        End If
    End Sub

    Private Sub Menu_Click(sender As Object, e As EventArgs) Handles Menu.Click

    End Sub

    Private Sub Menu_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles Menu.ItemClicked
        ' The event data is only stored here, and the work is done in tmrPROCESSMENU_Tick after
        ' this click event has returned.
        MenuItemClicked = e
        tmrPROCESSMENU.Start()
    End Sub


#Region "Special Moodes6x table fill and clear"
    ''' <summary>
    ''' Sets row i (from 1) to a dew point of -120 + (i-1)*10 with one decimal place, and its count
    ''' to 0. Row 1 gets "-120.0" and row 16 gets "30.0". The colours are left at their default
    ''' value.
    ''' </summary>
    Private Sub SF72_ClearTable()
        Dim sColor, hsColor As Color
        '   Set to lower dew points on the on-screen table
        '   Set to 0 on the coutns in the on-screen table
        Dim s As String
        For i As Integer = 1 To (gridTABLE.RowCount - 1)
            s = FormatNumber(-120 + ((i - 1) * 10), 1, TriState.True, TriState.False, TriState.False)
            SetCellXY(1, i, s, gridTABLE, sColor, hsColor, False, Nothing)
            SetCellXY(2, i, "0", gridTABLE, sColor, hsColor, False, Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Sets dew points -100.0 to -70.0 in rows 3 to 6. Row 6's count is set to row 7's count minus
    ''' 500, and each row from 5 up to 1 to the row below minus 100. For example, if row 7 is 4000,
    ''' row 6 is 3500, row 5 is 3400 and row 1 is 3000.
    ''' </summary>
    Private Sub SF72_FillTable()

        Dim sColor, hsColor As Color
        Dim s As String
        For i = 3 To 6
            s = FormatNumber(-100 + ((i - 3) * 10), 1, TriState.True, TriState.False, TriState.False)
            SetCellXY(1, i, s, gridTABLE, sColor, hsColor, False, Nothing)
        Next
        SetCellXY(2, 6, CDbl(GetCell(2, 7, gridTABLE)) - 500, gridTABLE, sColor, hsColor, False, Nothing)
        For i = 5 To 1 Step -1
            SetCellXY(2, i, CDbl(GetCell(2, i + 1, gridTABLE)) - 100, gridTABLE, sColor, hsColor, False, Nothing)
        Next

    End Sub

    Private Sub tmrPROCESSMENU_Tick(sender As Object, e As EventArgs) Handles tmrPROCESSMENU.Tick
        '   STOP the TIMER
        tmrPROCESSMENU.Stop()
        ' Matching is on the item text in lower case. Any other item is ignored, and the stored
        ' click is still cleared below.
        Dim MenuItem As String = MenuItemClicked.ClickedItem.Text.ToLower
        If MenuItem = "clear the table" Then
            '   Does the user wish to continue?
            If MsgBox("Clearing the table fills the on-screen dew point table" & vbCr _
                   & "cells with -120.0°C to +30.0°C and all count cells with 0 (zero)." & vbCr & vbCr _
                   & "Click OK to proceed or cancel to cancel.", MsgBoxStyle.OkCancel, MYTITLE) = MsgBoxResult.Ok Then

                SF72_ClearTable()
                MsgBox("Table cleared. Click the [Apply...] button if you wish to" & vbCr & _
                       "apply the table to the device.", MsgBoxStyle.Information, MYTITLE)
            End If
        ElseIf MenuItem = "fill the table" Then
            '   Does the user wish to continue?
            If MsgBox("Filling the table fills the on-screen dew points -100 to -70 with" & vbCr _
                   & "-100.0, -90.0, -80.0 and -70.0." & vbCr _
                   & "The -70 count is filled with 500 less than the -60 count, then" & vbCr _
                   & "-80 to -120 counts decrease by 100 each time." & vbCr & vbCr _
                   & "Click OK to proceed or cancel to cancel.", MsgBoxStyle.OkCancel, MYTITLE) = MsgBoxResult.Ok Then

                SF72_FillTable()
                MsgBox("Table filled. Click the [Apply...] button if you wish to" & vbCr & _
                       "apply the table to the device.", MsgBoxStyle.Information, MYTITLE)
            End If
        End If
        MenuItemClicked = Nothing
    End Sub


#End Region
End Class
