' Builds the setup form's table view from an Input description and handles the controls placed in
' ToolPanel rows. DrawTable and DrawTableX both clear gridTABLE and rebuild it the same way: row 0
' holds the column headers, and each later row holds a row header in column 0 and data cells whose
' Tag carries the matching TableColumnCells entry. DrawTable takes over the tool panel's place,
' sets the form's minimum size and may load a correction file, while DrawTableX puts the grid at a
' given point. Button clicks turn the button's Tag into register writes over serial Modbus or
' TCP/IP, offering retries, then call RefreshProperties. The text and combo handlers mark a value
' red while it differs from the column 1 control in the same row.
Imports NDJSON = Newtonsoft.Json
Imports UASInterface
Imports System.IO
Imports System.ComponentModel


Partial Public Class SetupForm
    Inherits System.Windows.Forms.Form


#Region "SetupPages"

#Region "Register"

#End Region

#Region "DrawTable"

    ''' <summary>
    ''' Builds the grid at loc and leaves panelTOOLS visible, with the grid's width taken from it.
    ''' When both NewCategory and NewCategoryHelp are non-empty, NewTableCategory is called with loc
    ''' for both point arguments, and the grid is then placed at that same loc.
    ''' </summary>
    Private Sub DrawTableX(ByVal TableInput As Input, ByVal ImReadOnly As Boolean, ByVal loc As Point, Optional ByVal Anchor As Boolean = False)
        gridTABLE.BorderStyle = BorderStyle.None

        'Location
        If Not String.IsNullOrEmpty(TableInput.NewCategory) And Not String.IsNullOrEmpty(TableInput.NewCategoryHelp) Then
            Call Me.NewTableCategory(TableInput.NewCategory, TableInput.NewCategoryHelp, loc, loc)
        End If
        gridTABLE.Location = loc

        ' Clearing columns and rows first means a redraw replaces the previous table instead of
        ' adding to it.
        gridTABLE.Columns.Clear()
        gridTABLE.Rows.Clear()

        'Columns
        For CC As UShort = 0 To UBound(TableInput.TableColumnHeaders)
            ' Each header string is used as both the column name and the header text.
            gridTABLE.Columns.Add(TableInput.TableColumnHeaders(CC), TableInput.TableColumnHeaders(CC))
            gridTABLE.Columns(CC).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Next

        'Rows
        Dim Rows As UShort = UBound(TableInput.TableRowHeaders) + 1
        ' One extra row is added for the header row. With 3 row headers, UBound is 2, so Rows is 3
        ' and 4 grid rows are added. Rows 1 to 3 then map to TableRowHeaders(0) to (2).
        gridTABLE.Rows.Add(Rows + 1)

        'set row headers
        For uu As UShort = 0 To UBound(TableInput.TableColumnHeaders)
            ' Row 0 receives the column header text in white on blue, and each of these cells also
            ' keeps the header text in its Tag.
            Call SetCellXY(uu, 0, TableInput.TableColumnHeaders(uu), gridTABLE, Color.White, Color.FromArgb(75, 146, 181), True)
            gridTABLE.Item(uu, 0).Tag = TableInput.TableColumnHeaders(uu)
        Next

        ' iColor is never assigned, so every row header is passed the default Color value.
        Dim iColor As Color
        For rr As UShort = 1 To Rows
            ' The header goes through DegCtoF and FormatNumber (one decimal, leading digit, no
            ' parentheses, no grouping) only when all four tests hold. Because the tests are
            ' joined with And, AmIDefG() is called even when an earlier test is already false.
            If LCase(MyDeviceInterface.MyDeviceDescription.SpecialFunction) = "softwarecorf" And InStr(LCase(MyDeviceInterface.MyDeviceDescription.DeviceName), "easidew") > 0 And InStr(LCase(lblTITLE.Text), "calibration") > 0 And AmIDefG() Then
                Call SetCellXY(0, rr, FormatNumber(DegCtoF(TableInput.TableRowHeaders(rr - 1)), 1, TriState.True, TriState.False, TriState.False), gridTABLE, Color.DimGray, iColor, True)
            Else
                Call SetCellXY(0, rr, TableInput.TableRowHeaders(rr - 1), gridTABLE, Color.DimGray, iColor, True)
            End If

            'Set Cells
            For CC As Integer = 1 To UBound(TableInput.TableColumnHeaders)
                ' Data cells begin at column 1, because column 0 holds the row header.
                gridTABLE.Rows(rr).Cells(CC).ReadOnly = ImReadOnly
                ' TableColumnCells is indexed by data column and then by row, each offset by one
                ' for the header column and header row. Grid cell (2,3) takes
                ' TableColumnCells(1)(2). Each inner array needs at least as many entries as there
                ' are row headers.
                gridTABLE.Rows(rr).Cells(CC).Tag = TableInput.TableColumnCells(CC - 1)(rr - 1)
            Next
            ' The row template is read-only. Making a cell writable frees its row and locks the row's
            ' other cells on .NET, while Mono keeps the row locked; this gives the .NET result.
            If Not ImReadOnly Then
                gridTABLE.Rows(rr).ReadOnly = False
                gridTABLE.Rows(rr).Cells(0).ReadOnly = True
            End If
        Next

        ' InStr returns a position, and any nonzero position counts as True. So full-row selection
        ' applies only to the "calibration history" table on devices whose name contains "qma".
        If LCase(TableInput.Description) = "calibration history" And InStr(LCase(MyDeviceInterface.MyDeviceDescription.DeviceName), "qma") Then
            gridTABLE.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Else
            gridTABLE.SelectionMode = DataGridViewSelectionMode.CellSelect
        End If

        ' The write mode is stored on the grid as a string Tag, not as a typed field.
        If TableInput.WriteAll Then
            gridTABLE.Tag = "WriteAll"
        Else
            gridTABLE.Tag = "WriteSingle"
        End If

        Call SetDoubleBuffered(gridTABLE)
        gridTABLE.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        ' The height is the sum of all visible row heights plus 1, so with no border the grid
        ' shows every row without a vertical scrollbar.
        gridTABLE.Height = gridTABLE.Rows.GetRowsHeight(DataGridViewElementStates.Visible) + 1
        gridTABLE.Width = panelTOOLS.Width

        If Anchor Then gridTABLE.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

        ' Freezing row 0 keeps the header row in view while scrolling.
        gridTABLE.Rows(0).Frozen = True

        gridTABLE.Visible = True
        ' Sending the grid to the back of the z-order lets overlapping sibling controls draw over
        ' it.
        gridTABLE.SendToBack()
    End Sub

    ''' <summary>
    ''' Hides panelTOOLS and puts the grid in its place at ToolPanel's size. It builds the rows like
    ''' DrawTableX but also honours the "#blank" and "#header" row-header markers. It then sets the
    ''' form's minimum size, and on an old Optidew correction-table page it loads the correction
    ''' file named in the settings.
    ''' </summary>
    Public Sub DrawTable(ByVal TableInput As Input, ByVal ImReadOnly As Boolean)
        panelTOOLS.Visible = False

        gridTABLE.BorderStyle = BorderStyle.None
        gridTABLE.Location = panelTOOLS.Location

        gridTABLE.Size = ToolPanel.Size

        gridTABLE.Columns.Clear()
        gridTABLE.Rows.Clear()

        'Columns
        For CC As UShort = 0 To UBound(TableInput.TableColumnHeaders)
            gridTABLE.Columns.Add(TableInput.TableColumnHeaders(CC), TableInput.TableColumnHeaders(CC))
            gridTABLE.Columns(CC).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Next

        'Rows
        Dim Rows As UShort = UBound(TableInput.TableRowHeaders) + 1
        gridTABLE.Rows.Add(Rows + 1)

        'set row headers
        For uu As UShort = 0 To UBound(TableInput.TableColumnHeaders)
            Call SetCellXY(uu, 0, TableInput.TableColumnHeaders(uu), gridTABLE, Color.White, Color.FromArgb(75, 146, 181), True)
            gridTABLE.Item(uu, 0).Tag = TableInput.TableColumnHeaders(uu)
        Next

        Dim iColor As Color
        For rr As UShort = 1 To Rows
            If LCase(MyDeviceInterface.MyDeviceDescription.SpecialFunction) = "softwarecorf" And InStr(LCase(MyDeviceInterface.MyDeviceDescription.DeviceName), "easidew") > 0 And InStr(LCase(lblTITLE.Text), "calibration") > 0 And AmIDefG() Then
                Call SetCellXY(0, rr, FormatNumber(DegCtoF(TableInput.TableRowHeaders(rr - 1)), 1, TriState.True, TriState.False, TriState.False), gridTABLE, Color.DimGray, iColor, True)
            ElseIf InStr(TableInput.TableRowHeaders(rr - 1).ToLower, "#blank") > 0 Then
                Call SetCellXY(0, rr, "", gridTABLE, Color.DimGray, iColor, True)
            ElseIf InStr(TableInput.TableRowHeaders(rr - 1).ToLower, "#header") > 0 Then
                ' The header is split on single spaces. "#header Point Value" puts "Point" in
                ' column 0 and "Value" in column 1, white on dark gray. Repeated spaces produce
                ' empty entries that still take up a column.
                Dim Headers() As String = TableInput.TableRowHeaders(rr - 1).Split(" ")
                For GetHeader = 1 To Headers.Length - 1 'start at 1 to skip the '#header'
                    Call SetCellXY(GetHeader - 1, rr, Headers(GetHeader), gridTABLE, Color.White, Color.DarkGray, True)
                Next
            Else
                Call SetCellXY(0, rr, TableInput.TableRowHeaders(rr - 1), gridTABLE, Color.DimGray, iColor, True)
            End If

            For CC As Integer = 1 To UBound(TableInput.TableColumnHeaders)
                gridTABLE.Rows(rr).Cells(CC).ReadOnly = ImReadOnly
                gridTABLE.Rows(rr).Cells(CC).Tag = TableInput.TableColumnCells(CC - 1)(rr - 1)
            Next
            ' The row template is read-only. Making a cell writable frees its row and locks the row's
            ' other cells on .NET, while Mono keeps the row locked; this gives the .NET result.
            If Not ImReadOnly Then
                gridTABLE.Rows(rr).ReadOnly = False
                gridTABLE.Rows(rr).Cells(0).ReadOnly = True
            End If
        Next

        If LCase(TableInput.Description) = "calibration history" And InStr(LCase(MyDeviceInterface.MyDeviceDescription.DeviceName), "qma") Then
            gridTABLE.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Else
            gridTABLE.SelectionMode = DataGridViewSelectionMode.CellSelect
        End If

        If TableInput.WriteAll Then
            gridTABLE.Tag = "WriteAll"
        Else
            gridTABLE.Tag = "WriteSingle"
        End If

        Call SetDoubleBuffered(gridTABLE)
        gridTABLE.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        gridTABLE.Height = gridTABLE.Rows.GetRowsHeight(DataGridViewElementStates.Visible) + 1

        ' The height is 74 + grid height + grid top + 50. A 200-pixel grid at Y = 30 gives 354,
        ' which the next check raises to 450. A 400-pixel grid at Y = 30 gives 554, which stays as
        ' it is.
        Me.MinimumSize = New Size(400, 74 + gridTABLE.Size.Height + gridTABLE.Location.Y + 50)
        If Me.MinimumSize.Height < 450 Then
            Me.MinimumSize = New Size(400, 450)
        End If

        ' The current page is chosen by the form's PageIndex, and the name comparison ignores
        ' case.
        If LCase(MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).PageName) = "correction table" And AmIOldOptidew() Then
            ' FirstOrDefault returns Nothing when no device entry has the id "optidew".
            Dim G3 As classAppSettingsFile.appsettingsDevice = MyUserSettings.MyAppSettings.devices.FirstOrDefault(Function(dd) dd.id = "optidew")
            ' AndAlso stops at the first Nothing, so Length is read only when both the entry and
            ' its correctionfile exist. The path must be longer than 4 characters.
            If Not G3 Is Nothing AndAlso Not G3.correctionfile Is Nothing AndAlso G3.correctionfile.location.Length > 4 Then
                Try
                    ' A False result shows a warning. Any exception is swallowed, so drawing the
                    ' table still finishes.
                    If loadTheFile(G3.correctionfile.location) Then
                    Else
                        MsgBox("Could not load correction file.", MsgBoxStyle.Exclamation, MYTITLE)
                    End If
                Catch ex As Exception
                    'do nothing
                End Try
            Else
                ' With no usable file, the settings are updated with the checkbox state and
                ' Nothing in place of the file.
                Call MyUserSettings.UpdateOptidewCorrectionFileSettings("optidew", chkUSECORRECTION.Checked, Nothing)
            End If
        End If

        gridTABLE.Rows(0).Frozen = True
        gridTABLE.Visible = True
    End Sub

    ''' <summary>
    ''' The sender must be a TextBox inside ToolPanel, and column 1 of its row must hold a control.
    ''' Otherwise GetControlFromPosition returns Nothing and the Text read fails.
    ''' </summary>
    Private Sub MyTextChanged(sender As Object, e As EventArgs)
        Dim MyTextbox As TextBox = TryCast(sender, TextBox)
        Dim pos As TableLayoutPanelCellPosition = ToolPanel.GetPositionFromControl(MyTextbox)
        If ToolPanel.GetControlFromPosition(1, pos.Row).Text <> MyTextbox.Text Then
            MyTextbox.ForeColor = Color.Red
        Else
            MyTextbox.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' St is a button Tag split on "|". St(0) begins with a prefix that ends in a colon. A step
    ''' holding both "reg" and "=" writes to the register given by PickStringBetween on its
    ''' parentheses, using the number after "=". A step holding "wait" sleeps for the parenthesised
    ''' value, and any other step sleeps for 200 ms.
    ''' </summary>
    Private Function multiWrite(St() As String, btnSt As String) As Boolean
        multiWrite = False
        Dim Err As classModBUSV2.ErrCode
        Dim ans As MsgBoxResult = Nothing
        ' The wait cursor is shown and the form repainted before the writes, because the sleeps
        ' below block the UI thread.
        Me.Cursor = Cursors.WaitCursor
        Me.Refresh()
        ' Only the text between the first and second colon is kept. This runs before the Do loop,
        ' so a retry does not split the step a second time.
        St(0) = St(0).Split(":")(1)
        Do
            For i = 0 To St.Count - 1
                If InStr(St(i).ToLower, "reg") > 0 And InStr(St(i).ToLower, "=") > 0 Then
                    Dim GetReg As UInt16 = PickStringBetween("(", ")", St(i))
                    ' CType throws when the text after "=" is not a number from 0 to 65535.
                    Dim GetData As UInt16 = CType(St(i).Split("=")(1), UInt16)
                    ' If MySerialMethod is neither SERIAL nor TCPIP, no write is made and Err
                    ' keeps its earlier value.
                    If MySerialMethod = SerialMethod.SERIAL Then
                        Err = UASInterface.modBUS.WriteSyncRetry(MyDeviceInterface.NodeAddress, GetReg, GetData, False)
                    ElseIf MySerialMethod = SerialMethod.TCPIP Then
                        Err = winTECHForm.WriteRegisterSyncRetry(MyDeviceInterface.NodeAddress, GetReg, GetData, 3)
                    End If

                    ' The first failed write skips all remaining steps. Wait steps and other steps
                    ' leave Err as it was.
                    If Err <> classModBUSV2.ErrCode.OK Then Exit For
                ElseIf InStr(St(i).ToLower, "wait") > 0 Then
                    Threading.Thread.Sleep(PickStringBetween("(", ")", St(i)))
                Else
                    Threading.Thread.Sleep(200)
                End If
            Next
            Threading.Thread.Sleep(200)

            Call RefreshProperties()
            Me.Cursor = Cursors.Default
            ' Choosing Yes on the error prompt runs the whole sequence again from its first step.
            If Err = classModBUSV2.ErrCode.OK Then
                MsgBox(btnSt & " set successfully", MsgBoxStyle.Information, MYTITLE)
                Exit Do
            Else
                ans = MsgBox("An error occured when attempting to set " & btnSt & vbCr & vbCr & "Would you like to try again?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, MYTITLE)
            End If
        Loop While ans = MsgBoxResult.Yes
    End Function

    ''' <summary>
    ''' The button's Tag holds "register|value", "register|writeMask mask bitMask" or a multiwrite
    ''' sequence. The label shown in the prompts is the text of column 0 in the button's ToolPanel
    ''' row.
    ''' </summary>
    Private Sub MyButtonClicked(sender As Object, e As EventArgs)
        Dim MyButton As Button = TryCast(sender, Button)
        Dim WhatToDo As String = MyButton.Tag
        Dim WhatIsBtn As String = ToolPanel.GetControlFromPosition(0, ToolPanel.GetPositionFromControl(MyButton).Row).Text
        Dim JustLoadedCal As Boolean = False
        Dim Err As classModBUSV2.ErrCode
        Dim ans As MsgBoxResult = Nothing

        If InStr(LCase(MyDeviceInterface.MyDeviceDescription.DeviceName), "qma") Then
            If InStr(LCase(WhatIsBtn), "start calibration") Then
                Call Status("Checking if cal. can be started...")
                ' Refreshing first makes the Regs checks below use current register values.
                Call RefreshProperties(, , JustLoadedCal)

                'Confirm that cal can be started.
                If (Regs(229) And 8) = 8 Then
                    ' This answer is kept in ans2, so the general confirmation below is still
                    ' asked after it.
                    Dim ans2 As MsgBoxResult = MsgBox("Calibration already in progress." & vbCr & "Do you want to start again?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, MYTITLE)
                    If ans2 = MsgBoxResult.No Then
                        Call Status("")
                        Exit Sub
                    End If
                ElseIf (Regs(230) And 1) = 1 Then
                    MsgBox("Calibration cannot be started if the oven temperature is not stable." & vbCr & "Try again when the oven temperature is stable." & vbCr & vbCr & "Aborting operation.", MsgBoxStyle.Exclamation, MYTITLE)
                    Call Status("")
                    Exit Sub
                End If
            ElseIf InStr(LCase(WhatIsBtn), "abort calibration") Then
                ' After the user answers Yes here, ans is no longer Nothing, so the general
                ' confirmation is skipped.
                ans = MsgBox("If in 'cal. mode' - this will set 'measurement mode'." & vbCr & "If auto. cal. countdown is in progress - this will" & vbCr & "set manual cal. mode." & vbCr & vbCr & "Are you sure you want to do this?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, MYTITLE)
                If ans = MsgBoxResult.No Then Exit Sub
            End If
        End If

        ' MsgBoxResult has no zero member, so comparing with Nothing is true only when no earlier
        ' prompt set ans.
        If ans = Nothing Then
            ans = MsgBox("Are you sure you want to execute: """ & WhatIsBtn & """?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, MYTITLE)
            If ans = MsgBoxResult.No Then Exit Sub
        End If

        Dim GetReg As UInt16 = 0
        Dim GetData As UInt16 = 0
        Dim BitToToggle As UInt16 = 0
        Dim WriteMask As UInt16 = 0
        Dim process() As String = WhatToDo.Split("|")

        ' process(1) is read only in the other branch, so a multiwrite Tag may contain a single
        ' field.
        If InStr(process(0).ToLower, "multiwrite") > 0 Then
            multiWrite(process, WhatIsBtn)
        Else
            Do
                Me.Cursor = Cursors.WaitCursor
                Call Status("Executing " & WhatIsBtn & "...")

                GetData = 0
                GetReg = 0
                BitToToggle = 0
                WriteMask = 0
                If InStr(LCase(process(1)), "mask") Then
                    ' The current value comes from Regs, refreshed above or on the previous
                    ' attempt, and not from a fresh device read.
                    GetReg = Convert.ToUInt16(Regs(process(0)))

                    'Read-Modify-Write for masks.
                    BitToToggle = Convert.ToUInt16(process(1).Split(" ")(2))
                    ' The And keeps only the current bits that are set in the third word. The Or
                    ' then sets the bits of the first word. With a current value of 5, "12|0 mask
                    ' 251" gives 5 And 251 = 1 and 1 Or 0 = 1, which clears bit 2.
                    GetData = GetReg And BitToToggle 'this reads the register, blanking all bit but what you want to toggle.

                    WriteMask = Convert.ToUInt16(process(1).Split(" ")(0))
                    GetData = GetData Or WriteMask 'this writes the mask thereby altering only the value of the bit to be toggled.
                Else
                    ' The string is converted to UInt16 implicitly, and it throws if it is not a
                    ' valid number.
                    GetData = process(1)
                End If

                If MySerialMethod = SerialMethod.SERIAL Then
                    Err = UASInterface.modBUS.WriteSyncRetry(MyDeviceInterface.NodeAddress, process(0), GetData, False)
                ElseIf MySerialMethod = SerialMethod.TCPIP Then
                    Err = winTECHForm.WriteRegisterSyncRetry(MyDeviceInterface.NodeAddress, process(0), GetData, 3)
                End If
                Me.Refresh()
                ' A short pause is taken before RefreshProperties, so the refreshed values include
                ' the write.
                Threading.Thread.Sleep(100)
                Call RefreshProperties(, , JustLoadedCal)

                Me.Cursor = Cursors.Default

                ' A retry repeats the loop, so a masked value is worked out again from the newly
                ' refreshed Regs.
                If Err = classModBUSV2.ErrCode.OK Then
                    Call Status(WhatIsBtn & " set successfully")
                    MsgBox(WhatIsBtn & " set successfully", MsgBoxStyle.Information, MYTITLE)
                    Call Status("Idle")
                    Exit Do
                Else
                    Call Status(WhatIsBtn & " not set", Color.Red)
                    ans = MsgBox("An error occured when attempting to set " & WhatIsBtn & vbCr & vbCr & "Would you like to try again?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, MYTITLE)
                    Call Status("", Color.Black)
                End If
            Loop While ans = MsgBoxResult.Yes
        End If
    End Sub

    Private Sub MyComboIndexChanged(sender As Object, e As EventArgs)
        Dim MyCombo As ComboBox = TryCast(sender, ComboBox)
        Dim pos As TableLayoutPanelCellPosition = ToolPanel.GetPositionFromControl(MyCombo)
        ' This follows the same rule as MyTextChanged, but compares the selected item with the
        ' column 1 text.
        If ToolPanel.GetControlFromPosition(1, pos.Row).Text <> MyCombo.SelectedItem Then
            MyCombo.ForeColor = Color.Red
        Else
            MyCombo.ForeColor = Color.Black
        End If
    End Sub

    'stop allowing user to type in combobox
    Private Sub MyComboKeyPress(sender As Object, e As KeyPressEventArgs)
        e.Handled = True
    End Sub
#End Region

    ''' <summary>
    ''' The match is exact and case-sensitive, and the first match wins. A name that is not found
    ''' returns 0, the same as the first page.
    ''' </summary>
    Private Function GetSetupPageIndex(Name As String) As UShort
        For tt As UShort = 0 To UBound(MyDeviceInterface.MyDeviceDescription.SetupPages)
            If MyDeviceInterface.MyDeviceDescription.SetupPages(tt).PageName = Name Then Return tt
        Next
        Return 0
    End Function


#End Region

#Region "Commands"

    Public Function RefreshRegsOnly(MyDescription As DeviceDescription, WhichPage As String) As classModBUSV2.ErrCode

    End Function

#End Region


End Class
