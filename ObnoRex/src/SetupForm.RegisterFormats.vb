' Converts setup-page values between entered text and 16-bit Modbus register words, and turns "$"
' lookup names into display strings using the device description's conditional logic.
' GetMinMaxValue reads the register array to produce text. WriteComboValue parses an instruction,
' computes the new word from the cached registers, writes it over serial or TCP/IP, and updates
' the cache only when the write succeeds. The REG* and FLOAT functions encode text into one or two
' words, some following the device's RegisterOrder. The Back and Save handlers write the page
' through SaveThefile and, on the correction table page of the older device, register and apply
' the table.
Imports System.IO
Imports ObnoRex.UASInterface

Partial Public Class SetupForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Matching lookups are searched in array order, and their Logic rows are tested in order. The
    ''' first row whose condition holds supplies the result, so when rows overlap, their order
    ''' decides the outcome. Regs is indexed by each row's Register field, so the array must reach
    ''' the highest register any row names.
    ''' </summary>
    Private Function GetMinMaxValue(Lookup As String, ByVal Regs() As UInt16) As String

        Dim Register, Operand, Result As UInt16
        Dim Relation As String
        Dim retval As String = ""
        Dim InnerDependent As String
        Dim bits() As String
        Dim decs As Byte

        ' InStr gives 0 when "$" is absent, so a literal limit such as "100" passes through
        ' untouched.
        If InStr(Lookup, "$") = 0 Then
            Return Lookup
        End If

        For i As UInt16 = 0 To UBound(MyDeviceInterface.MyDeviceDescription.LookupValues)

            ' Names are compared case-insensitively, so "$Max" and "$max" select the same entry.
            If LCase(Lookup) = LCase(MyDeviceInterface.MyDeviceDescription.LookupValues(i).Name) Then
                For j As UInt16 = 0 To UBound(MyDeviceInterface.MyDeviceDescription.LookupValues(i).Logic)
                    Register = Regs(MyDeviceInterface.MyDeviceDescription.LookupValues(i).Logic(j).Register)
                    Operand = MyDeviceInterface.MyDeviceDescription.LookupValues(i).Logic(j).Operand
                    Result = MyDeviceInterface.MyDeviceDescription.LookupValues(i).Logic(j).Result
                    Relation = MyDeviceInterface.MyDeviceDescription.LookupValues(i).Logic(j).Relation

                    ' AND rows are tested through IsConditionTrue with the row's relation. OR
                    ' rows, below, use a direct bitwise comparison and ignore the relation.
                    If (MyDeviceInterface.MyDeviceDescription.LookupValues(i).Logic(j).LogicOperator = LogicOperator.LOGIC_AND) Then
                        If UASInterface.IsConditionTrue(LogicOperator.LOGIC_AND, Register, Operand, Relation, Result) Then
                            ' A nonzero InStr position counts as True. A return value that itself
                            ' names a "$" lookup is resolved by GetInnerDependent against the same
                            ' registers and lookup table, and the result is then localised.
                            If InStr(MyDeviceInterface.MyDeviceDescription.LookupValues(i).Logic(j).ReturnValue, "$") Then
                                InnerDependent = MyDeviceInterface.GetInnerDependent(MyDeviceInterface.MyDeviceDescription.LookupValues(i).Logic(j).ReturnValue, Regs, MyDeviceInterface.MyDeviceDescription.LookupValues)
                                Return LocaliseVal(InnerDependent)
                            Else

                                ' The Celsius-to-Fahrenheit conversion needs all three conditions:
                                ' the row is marked softwarecorf, its return value is numeric, and
                                ' AmIDefG is true. The And operator evaluates every operand.
                                If (LCase(MyDeviceInterface.MyDeviceDescription.LookupValues(i).Logic(j).SpecialFunction) = "softwarecorf") And IsNumeric(MyDeviceInterface.MyDeviceDescription.LookupValues(i).Logic(j).ReturnValue) And AmIDefG() Then
                                    ' The converted value keeps as many decimals as the stored
                                    ' text had. "25.50" splits into "25" and "50", giving 2
                                    ' decimals. A value with no "." gives 0.
                                    bits = (MyDeviceInterface.MyDeviceDescription.LookupValues(i).Logic(j).ReturnValue).Split(".")
                                    If bits.Length = 2 Then
                                        decs = bits(1).Length
                                    Else
                                        decs = 0
                                    End If
                                    ' FormatNumber is called with a leading zero, no parentheses
                                    ' for negatives and no digit grouping, so the output has no
                                    ' thousands separators.
                                    retval = FormatNumber(DegCtoF(CSng(MyDeviceInterface.MyDeviceDescription.LookupValues(i).Logic(j).ReturnValue)), decs, TriState.True, TriState.False, TriState.False)
                                Else
                                    retval = MyDeviceInterface.MyDeviceDescription.LookupValues(i).Logic(j).ReturnValue
                                End If
                                Return LocaliseVal(retval)
                            End If
                        End If
                    ElseIf (MyDeviceInterface.MyDeviceDescription.LookupValues(i).Logic(j).LogicOperator = LogicOperator.LOGIC_OR) Then
                        ' A row matches when the register ORed with the operand equals Result. For
                        ' example, register 0x0005 with operand 0x0002 gives 0x0007, which matches
                        ' a Result of 0x0007. Such a row's value is returned as stored, without
                        ' localising or "$" resolution.
                        If (Register Or Operand) = Result Then
                            Return MyDeviceInterface.MyDeviceDescription.LookupValues(i).Logic(j).ReturnValue
                        End If
                    End If
                Next
            End If
        Next
        ' "?" is returned when no lookup name matches or no row's condition holds.
        Return "?"
    End Function

    ''' <summary>
    ''' Registers is passed ByRef so that, after an acknowledged write, the caller's cached copy
    ''' holds the new word. Tokens 2 and 4 of the space-split expression are used as the code word
    ''' and the mask, so both must be numeric text within 0 to 65535.
    ''' </summary>
    Private Function WriteComboValue(Expression As String, ByRef Registers() As UInt16, Optional RowChanged As Integer = 0) As classModBUSV2.ErrCode

        Dim RegNum, ResultVal, Mask, CodeWord1, CorF As UInt16
        Dim Instruct() As String
        Dim sep() As Char

        ' Any expression containing "corf" anywhere, in any case, takes this settings path, and
        ' nothing is sent to the device.
        If InStr(LCase(Expression), "corf") Then

            Instruct = Expression.Split("=")
            Instruct(0) = LCase(RTrim(Instruct(0)))
            ' Only a key of exactly "corf" before the "=" stores the value, but the settings are
            ' saved in either case.
            If Instruct(0) = "corf" Then
                My.Settings.CorF = LTrim(Instruct(1))
            End If
            My.Settings.Save()

            Return classModBUSV2.ErrCode.OK
        Else

            RegNum = GetRegNumber(Expression)
            CodeWord1 = Expression.Split(" ").ElementAt(2)
            ResultVal = 0

            ' The tests are substring matches taken in order: "and" first, then "or", then "=". An
            ' expression holding both words is therefore treated as AND.
            If InStr(LCase(Expression), "and") Then
                If InStr(LCase(Expression), "mask") Then
                    Mask = Expression.Split(" ").ElementAt(4)
                    ' With a mask, the result is the current register's bits kept by the mask.
                    ResultVal = Registers(RegNum) And Mask
                Else
                    ResultVal = Registers(RegNum) And CodeWord1
                End If
            ElseIf InStr(LCase(Expression), "or") Then
                ' OR with a mask first clears the bits outside the mask, then sets the code-word
                ' bits. For example, register 0x00F3 with mask 0xFF0F gives 0x0003, and ORing code
                ' word 0x0020 gives 0x0023.
                If InStr(LCase(Expression), "mask") Then
                    Mask = Expression.Split(" ").ElementAt(4)
                    ResultVal = Registers(RegNum) And Mask
                Else
                    ResultVal = Registers(RegNum)
                End If
                ResultVal = ResultVal Or CodeWord1
            ElseIf InStr(LCase(Expression), "=") Then
                ' A plain assignment writes the code word as it is, ignoring the register's
                ' current value.
                ResultVal = CodeWord1
            End If

            ' The transport is chosen by MySerialMethod. The serial path makes 3 attempts with a
            ' 200 setting and passes the form. The TCP/IP path makes 3 attempts.
            If MySerialMethod = SerialMethod.SERIAL Then
                WriteComboValue = modBUS.WriteSyncRetry(MyDeviceInterface.NodeAddress, RegNum, ResultVal, True, 3, 200, Me)
            ElseIf MySerialMethod = SerialMethod.TCPIP Then
                WriteComboValue = winTECHForm.WriteRegisterSyncRetry(MyDeviceInterface.NodeAddress, RegNum, ResultVal, 3)
            End If

            ' The cache changes only on OK, so after a failed write it still matches the last
            ' value the device acknowledged.
            If WriteComboValue = classModBUSV2.ErrCode.OK Then

                ' writing and verifying acknowedged
                Registers(RegNum) = ResultVal
            End If

            Return WriteComboValue
        End If

    End Function

    ''' <summary>
    ''' Implicit string-to-UInt16 conversion: non-numeric text, or a value outside 0 to 65535,
    ''' throws.
    ''' </summary>
    Private Function REGA0(Input As String) As UInt16
        Return Input
    End Function

    ''' <summary>
    ''' Scales by 10 for one implied decimal: "12.3" becomes 123. Convert.ToUInt16 rounds to the
    ''' nearest integer and throws OverflowException for negative results or results above 65535.
    ''' </summary>
    Private Function REGA1(Input As String) As UInt16
        Dim ValAsSingle As Single = Input * 10
        Return Convert.ToUInt16(ValAsSingle)
    End Function

    ''' <summary>
    ''' The same as REGA1 with two implied decimals: "1.25" becomes 125.
    ''' </summary>
    Private Function REGA2(Input As String) As UInt16
        Dim ValAsSingle As Single = Input * 100
        Return Convert.ToUInt16(ValAsSingle)
    End Function

    ''' <summary>
    ''' Three implied decimals: "0.5" becomes 500.
    ''' </summary>
    Private Function REGA3(Input As String) As UInt16
        Dim ValAsSingle As Single = Input * 1000
        Return Convert.ToUInt16(ValAsSingle)
    End Function

    ''' <summary>
    ''' Four implied decimals, so entries above 6.5535 overflow the word.
    ''' </summary>
    Private Function REGA4(Input As String) As UInt16
        Dim ValAsSingle As Single = Input * 10000
        Return Convert.ToUInt16(ValAsSingle)
    End Function

    ''' <summary>
    ''' Puts the value in the high byte and keeps the register's current low byte. "18" with
    ''' register 0x3456 gives 0x1200 OR 0x0056, which is 0x1256. Because the shift is on UInt16,
    ''' bits above the byte are lost.
    ''' </summary>
    Private Function REGAH(Input As String, Regs() As UInt16, RegNum As UInt16) As UInt16
        Dim ResultHi, ResultLo As UInt16
        ResultHi = Convert.ToUInt16(Input)
        ResultHi = ResultHi << 8
        ResultLo = Regs(RegNum) And &HFF
        Return ResultHi Or ResultLo
    End Function

    ''' <summary>
    ''' Keeps the current high byte and ORs the unshifted value into the low byte, so input should
    ''' stay within 0 to 255.
    ''' </summary>
    Private Function REGAL(Input As String, Regs() As UInt16, RegNum As UInt16) As UInt16
        Dim ResultHi, ResultLo As UInt16
        ResultHi = Convert.ToUInt16(Input)
        ResultLo = Regs(RegNum) And &HFF00
        Return ResultHi Or ResultLo
    End Function

    ''' <summary>
    ''' Parses hexadecimal text and returns the number as decimal text: "1A" gives "26". Unparsable
    ''' input returns Nothing.
    ''' </summary>
    Private Function REGH0(Input As String) As String
        Try
            Return Convert.ToUInt16(Input, 16)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Hex value into the high byte, low byte kept. "1A" with register 0x00FF gives 0x1AFF,
    ''' returned as "6911".
    ''' </summary>
    Private Function REGH3H(Input As String, Regs() As UInt16, RegNum As UInt16) As String
        Dim ResultHi, ResultLo As UInt16
        ResultHi = Convert.ToUInt16(Input, 16)
        ResultHi = ResultHi << 8
        ResultLo = Regs(RegNum) And &HFF
        Return ResultHi Or ResultLo
    End Function

    ''' <summary>
    ''' Parses the input as decimal text into the low byte, keeping the high byte, and returns the
    ''' word as decimal text.
    ''' </summary>
    Private Function REGH4L(Input As String, Regs() As UInt16, RegNum As UInt16) As String
        Dim ResultHi, ResultLo As UInt16
        ResultHi = Convert.ToUInt16(Input)
        ResultLo = Regs(RegNum) And &HFF00
        Return ResultHi Or ResultLo
    End Function

    ''' <summary>
    ''' Decimal input shifted into the high byte, with the current low byte kept.
    ''' </summary>
    Private Function REGH4H(Input As String, Regs() As UInt16, RegNum As UInt16) As String
        Dim ResultHi, ResultLo As UInt16
        ResultHi = Convert.ToUInt16(Input)
        ResultHi = ResultHi << 8
        ResultLo = Regs(RegNum) And &HFF
        Return ResultHi Or ResultLo
    End Function

    ''' <summary>
    ''' Hex value into the low byte, high byte kept. "1A" with register 0xAB00 gives 0xAB1A.
    ''' </summary>
    Private Function REGH3(Input As String, Regs() As UInt16, RegNum As UInt16) As String
        Dim ResultHi, ResultLo As UInt16
        ResultHi = Convert.ToUInt16(Input, 16)
        ResultLo = Regs(RegNum) And &HFF00
        Return ResultHi Or ResultLo
    End Function

    ''' <summary>
    ''' Splits a 32-bit value into two words in the device's register order. 70000 is 0x00011170, so
    ''' LOFIRST gives {4464, 1}, and any other order gives {1, 4464}.
    ''' </summary>
    Private Function REGC1(Input As String) As UInt16()
        Dim ValAsLong As Long
        Dim ResultArr(0 To 1) As UInt16

        ValAsLong = Input
        If MyDeviceInterface.MyDeviceDescription.RegisterOrder = RegOrder.LOFIRST Then
            ResultArr(1) = ValAsLong >> 16
            ResultArr(0) = ValAsLong And &HFFFF
        Else
            ResultArr(0) = ValAsLong >> 16
            ResultArr(1) = ValAsLong And &HFFFF
        End If
        Return ResultArr
    End Function

    ''' <summary>
    ''' BitConverter returns the single's bytes in host order, which on little-endian hosts puts the
    ''' low word in bytes 0 and 1. For 1.0, which is 0x3F800000, the result is {0x3F80, 0x0000}.
    ''' Unparsable text returns Nothing.
    ''' </summary>
    Public Shared Function FLOAT_HI_WORD_FIRST(Input As String) As UInt16()

        Try

            Dim myFloat As Single
            myFloat = CSng(Input)
            Dim retval(0 To 1) As UInt16
            Dim fl As New System.Text.StringBuilder
            Dim bytes() As Byte = BitConverter.GetBytes(myFloat)
            ' Byte times 256 is computed as Integer, so the sum stays within 0 to 65535 before it
            ' is stored.
            retval(1) = bytes(0) + (bytes(1) * 256)
            retval(0) = bytes(2) + (bytes(3) * 256)
            Return retval

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The low word comes first: 1.0 gives {0x0000, 0x3F80}.
    ''' </summary>
    Private Function FLOAT_LO_WORD_FIRST(Input As String) As UInt16()
        Try
            Dim myFloat As Single
            myFloat = CSng(Input)
            Dim retval(0 To 1) As UInt16
            Dim fl As New System.Text.StringBuilder
            Dim bytes() As Byte = BitConverter.GetBytes(myFloat)
            retval(0) = bytes(0) + (bytes(1) * 256)
            retval(1) = bytes(2) + (bytes(3) * 256)
            Return retval

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Chooses the word order from RegisterOrder. If the order is neither HIFIRST nor LOFIRST, both
    ''' words stay 0.
    ''' </summary>
    Private Function FLOAT(Input As String) As UInt16()
        Try
            Dim myFloat As Single
            myFloat = CSng(Input)
            Dim retval(0 To 1) As UInt16
            Dim fl As New System.Text.StringBuilder
            Dim bytes() As Byte = BitConverter.GetBytes(myFloat)
            If (MyDeviceInterface.MyDeviceDescription.RegisterOrder = RegOrder.HIFIRST) Then
                retval(1) = bytes(0) + (bytes(1) * 256)
                retval(0) = bytes(2) + (bytes(3) * 256)
            ElseIf (MyDeviceInterface.MyDeviceDescription.RegisterOrder = RegOrder.LOFIRST) Then
                retval(0) = bytes(0) + (bytes(1) * 256)
                retval(1) = bytes(2) + (bytes(3) * 256)
            End If

            Return retval

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' A fixed high-word-first split: 70000 gives {1, 4464}, whatever the device's order.
    ''' </summary>
    Private Function REGC_HI_WORD_FIRST(Input As String) As UInt16()
        Dim ValAsLong As Long
        Dim ResultArr(0 To 1) As UInt16

        ValAsLong = Input
        ResultArr(0) = ValAsLong >> 16
        ResultArr(1) = ValAsLong And &HFFFF
        Return ResultArr
    End Function

    ''' <summary>
    ''' A fixed low-word-first split: 70000 gives {4464, 1}.
    ''' </summary>
    Private Function REGC_LO_WORD_FIRST(Input As String) As UInt16()
        Dim ValAsLong As Long
        Dim ResultArr(0 To 1) As UInt16

        ValAsLong = Input
        ResultArr(1) = ValAsLong >> 16
        ResultArr(0) = ValAsLong And &HFFFF
        Return ResultArr
    End Function

    ''' <summary>
    ''' Negative values are stored as two's complement: -1 becomes 65535, and -300 becomes 65236.
    ''' </summary>
    Private Function REGB0(Input As String) As UInt16
        Dim ValAsInteger As Integer
        Dim result As UInt16

        ValAsInteger = Input
        If ValAsInteger < 0 Then
            result = 65536 - Math.Abs(ValAsInteger)
        Else
            result = Convert.ToUInt16(ValAsInteger)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Scales by 10, then applies two's complement: "-2.5" gives -25, which is stored as 65511.
    ''' </summary>
    Private Function REGB1(Input As String) As UInt16
        Dim ValAsSingle As Single
        Dim result As UInt16

        ValAsSingle = CSng(Input) * 10
        If ValAsSingle < 0 Then
            result = 65536 - CInt(Math.Abs(ValAsSingle))
        Else
            result = CInt(ValAsSingle)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Scales by 100: "-1.25" gives -125, which is stored as 65411.
    ''' </summary>
    Private Function REGB2(Input As String) As UInt16
        Dim ValAsSingle As Single
        Dim result As UInt16

        ValAsSingle = CSng(Input) * 100
        If ValAsSingle < 0 Then
            result = 65536 - CInt(Math.Abs(ValAsSingle))
        Else
            result = CInt(ValAsSingle)
        End If
        Return result
    End Function

    ''' <summary>
    ''' A signed byte in two's complement: -1 gives 255, and -128 gives 128.
    ''' </summary>
    Private Function REGG1(Input As String) As Byte
        Dim ValAsInteger As Integer

        ValAsInteger = Input
        If ValAsInteger < 0 Then
            Return 256 - Math.Abs(ValAsInteger)
        Else
            Return ValAsInteger
        End If
    End Function

    ''' <summary>
    ''' Extra work runs only for the older device on its correction table page. Any exception in
    ''' that block is swallowed, so the form still returns to OptionsForm. The user stays on this
    ''' screen only if they choose Cancel on the unregistered-table prompt.
    ''' </summary>
    Private Sub btnBACK_Click(sender As Object, e As EventArgs) Handles btnBACK.Click
        Dim saved As Boolean
        Dim retval As MsgBoxResult
        Dim device As classAppSettingsFile.appsettingsDevice

        Try

            If AmIOldOptidew() And LCase(MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).PageName) = "correction table" Then
                ' device is Nothing when the settings hold no "optidew" entry, and the ?.
                ' chains then treat the table as unregistered.
                device = MyUserSettings.MyAppSettings.devices.FirstOrDefault(Function(x) x.id = "optidew")

                ' A registered path needs more than 4 characters. The check at 358 uses the same
                ' boundary, so both agree on what counts as registered.
                If device?.correctionfile?.location IsNot Nothing AndAlso device?.correctionfile?.location.Length > 4 Then
                    ' The grid is written back to the registered file before leaving, so edits
                    ' made on this page are kept.
                    saved = SaveThefile(device?.correctionfile?.location)
                    If Not saved Then
                        MsgBox("Failed to save the correction table.", vbExclamation, MYTITLE)
                    End If
                End If

                If chkUSECORRECTION.Checked Then
                    If device?.correctionfile?.location Is Nothing OrElse device.correctionfile.location.Length < 5 Then
                        retval = MsgBox("'Use table' is checked but a correction table" & vbCr &
                                        "has not yet been registered." & vbCr &
                                        "Enter and save the correction table to register" & vbCr &
                                        "and use it." & vbCr &
                                        vbCr &
                                        "Click OK to continue without correction or cancel" & vbCr &
                                        "to return to this screen.",
                                        vbInformation + vbOKCancel, MYTITLE)
                        If retval = MsgBoxResult.Cancel Then
                            Exit Sub
                        ElseIf retval = MsgBoxResult.Ok Then
                        End If

                    End If
                End If

                ' Whether the table is applied depends on the stored setting, not on the checkbox
                ' state at this moment.
                If MyUserSettings.UseOptidewCorrection() Then
                    If Not OldOptidew.applyTable(gridTABLE) Then
                        MsgBox("Failed to apply correction table.", vbExclamation, MYTITLE)
                    Else
                        ' sucked in even though may not need to be.
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

        ' Reached on every path except Cancel, including after a swallowed exception.
        Me.Hide()
        OptionsForm.Show()
        OptionsForm.BringToFront()
    End Sub

    Private Sub SetupForm_ResizeBegin(sender As Object, e As EventArgs) Handles Me.ResizeBegin

    End Sub

    Private Sub SetupForm_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd

    End Sub

    Private Sub SetupForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Leaves no cell highlighted when the form first appears.
        gridTABLE.ClearSelection()
        ' Initialising stays True until the form is shown, so values put into the grid beforehand
        ' are not coloured by CellValueChanged. Only a form still hidden by Load is made visible:
        ' Mono raises Shown again from SetVisibleCore(True) until the first Shown returns.
        Initialising = False
        If Not Visible Then MyBase.SetVisibleCore(True)
    End Sub

    Private Sub gridTABLE_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles gridTABLE.CellBeginEdit
        ' Keeps the cell's value from before editing in the shared CellValue field.
        CellValue = gridTABLE.CurrentCell.Value
    End Sub

    ''' <summary>
    ''' Grid row n is compared with row n-1 of TableValuesNow. Cells that differ turn red, and cells
    ''' that match turn black. Any exception during the lookup leaves the colour unchanged.
    ''' </summary>
    Private Sub gridTABLE_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles gridTABLE.CellValueChanged
        Dim tableVal As String

        ' Skipped while Initialising or Reading, so values filled in by code are not marked as
        ' edits.
        If (gridTABLE Is Nothing) Or (gridTABLE.Rows.Count = 0) Or Initialising Or Reading Then Exit Sub

        Try
            tableVal = MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).TableValuesNow.Rows(e.RowIndex - 1).Item(e.ColumnIndex).ToString
            If gridTABLE.CurrentCell.Value <> tableVal Then
                gridTABLE.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = Color.Red
            Else
                gridTABLE.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.ForeColor = Color.Black
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Writes tab-separated text. Normal and Mixed pages write one "row TAB value" line per panel
    ''' row, then the grid if a table is present. Table pages write only the grid. Returns False if
    ''' anything throws, such as a combo box with no selection or a path that cannot be written, and
    ''' True otherwise, including for page types that write nothing.
    ''' </summary>
    Public Function SaveThefile(path As String) As Boolean
        Dim RegNum As UInt16
        Dim writer As StreamWriter
        Dim cmb As ComboBox

        Try
            ' Creating the StreamWriter replaces any existing file at the path.
            writer = New StreamWriter(path)
            If PageType = UASInterface.SetupPageType.Normal Or PageType = UASInterface.SetupPageType.Mixed Then
                ' Rows start at 1, so panel row 0 is not written. The written number is the panel
                ' row index, and the value comes from column 2.
                For RegNum = 1 To ToolPanel.RowCount - 1
                    If TypeOf ToolPanel.GetControlFromPosition(2, RegNum) Is TextBox Then
                        writer.WriteLine(RegNum & vbTab & ToolPanel.GetControlFromPosition(2, RegNum).Text)
                    ElseIf TypeOf ToolPanel.GetControlFromPosition(2, RegNum) Is ComboBox Then
                        cmb = ToolPanel.GetControlFromPosition(2, RegNum)
                        writer.WriteLine(RegNum & vbTab & cmb.SelectedItem.ToString)
                    End If
                Next
                If IsTablePresent() Then
                    Dim bodystr As String = ""
                    For Each row As DataGridViewRow In gridTABLE.Rows
                        bodystr = ""
                        For Each cell As DataGridViewCell In row.Cells
                            ' Each cell is followed by a tab, so every line ends with one, and
                            ' empty cells write nothing between the tabs.
                            bodystr = bodystr & cell.Value & vbTab
                        Next
                        writer.WriteLine(bodystr)
                    Next
                End If
                writer.Close()
            ElseIf PageType = UASInterface.SetupPageType.Table Then
                Dim bodystr As String = ""
                For Each row As DataGridViewRow In gridTABLE.Rows
                    bodystr = ""
                    For Each cell As DataGridViewCell In row.Cells
                        bodystr = bodystr & cell.Value & vbTab
                    Next
                    writer.WriteLine(bodystr)
                Next
                writer.Close()
            End If

            Return True
        Catch ex As Exception
            Return False
        Finally
            If writer IsNot Nothing Then writer.Close()
        End Try
    End Function

    ''' <summary>
    ''' Asks for a target file, saves the page, and reports the result in the label and a message
    ''' box. On the older device's correction table page, it also records the file and checkbox
    ''' state in the user settings and applies the grid.
    ''' </summary>
    Private Sub btnSAVE_Click(sender As Object, e As EventArgs) Handles btnSAVE.Click
        Dim saved As Boolean

        If saveFile.ShowDialog(Me) = DialogResult.Cancel Then Exit Sub

        ' An empty file name ends the handler without saving.
        If saveFile.FileName.Length > 0 Then

            saved = SaveThefile(saveFile.FileName)
            If saved Then
                MsgBox("File ...\" & Path.GetFileName(saveFile.FileName) & " saved.", vbInformation, MYTITLE)
                lblFILE.ForeColor = Color.DarkGreen
                lblFILE.Text = "File ...\" & Path.GetFileName(saveFile.FileName) & " saved."
                Try
                    If AmIOldOptidew() And LCase(MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).PageName) = "correction table" Then
                        ' Settings are updated before the table is applied, so the file stays
                        ' registered even if applying fails.
                        MyUserSettings.UpdateOptidewCorrectionFileSettings(MyDeviceInterface.MyDeviceDescription.DeviceName, chkUSECORRECTION.Checked, saveFile.FileName)
                        If Not OldOptidew.applyTable(gridTABLE) Then
                            MsgBox("Failed to apply correction table.", vbExclamation, MYTITLE)
                        Else
                            ' sucked in even though may not need to be.
                        End If
                    End If
                Catch ex As Exception

                End Try

            Else
                lblFILE.ForeColor = Color.Red
                lblFILE.Text = "Error. File ...\" & Path.GetFileName(saveFile.FileName) & " not saved"
                MsgBox("An error occured when attempting to save the file.", vbCritical, MYTITLE)
            End If
        Else
            Exit Sub
        End If
    End Sub
End Class
