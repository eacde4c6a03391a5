' Applies edited setup values to the device by comparing what the user entered with the last
' values read, and writing only the values that differ. ApplyValues is the entry point. Depending
' on PageType, it calls applyTotable for grid tables and/or walks the ToolPanel rows, where column
' 0 holds the caption, column 1 the current value and column 2 the editor. Failures are counted in
' NumErrors and summarised in ErrMsg, which decides whether RefreshProperties reads values back
' and what Status shows. Captions of affecting parameters written through combo boxes are
' collected and passed to ProcessAffectingParam only after all writes and messages.
Partial Public Class SetupForm
    Inherits Form


    ''' <summary>
    ''' Writes changed cells of gridTABLE and reports through the caller's ByRef message and count.
    ''' A Tag of "WriteAll", "writeall" or "all" sends the whole table through WriteAllTable and
    ''' leaves NumErrors untouched. Otherwise each cell is compared with TableValuesNow and written
    ''' one at a time.
    ''' </summary>
    Private Sub applyTotable(ByRef AllErrors As String, ByRef NumErrors As Int16)

        Dim ErrCode As classModBUSV2.ErrCode
        Dim WriteValue As String = ""
        Dim ParamRef As String
        Dim DisplayValue As String = ""
        Dim AllWritesOk As Boolean
        Dim row As Integer, lastrow As Integer, col As UInt16, LastCol As UInt16

        Select Case gridTABLE.Tag

            Case "WriteAll", "writeall", "all"

                AllWritesOk = WriteAllTable()

                ' Only the message is set here, so a failed multi-write is not reflected in
                ' NumErrors.
                If AllWritesOk = False Then AllErrors = "Table multi-write error"

            Case Else

                '   go through every table line and compare contents of each cell with current values.
                '   If values differ, writes value in cell.

                lastrow = gridTABLE.Rows.Count - 1
                ' Grid row r maps to TableValuesNow row r-1, while col is used unchanged. For
                ' example, grid cell (row 1, col 2) is compared with
                ' TableValuesNow.Rows(0).Item(2).
                For row = 1 To lastrow
                    LastCol = gridTABLE.ColumnCount - 1
                    For col = 1 To LastCol

                        DisplayValue = MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).TableValuesNow.Rows(row - 1).Item(col)

                        WriteValue = GetCell(col, row, gridTABLE)

                        ' This is a string comparison, so "12.0" against "12" counts as changed
                        ' and is written.
                        If WriteValue <> DisplayValue Then

                            '   if param to write is not a number (e.g. text) increment error count and ignore
                            If Not IsNumeric(WriteValue) Then

                                ' Non-numeric text is counted as an error and never sent to the
                                ' device.
                                NumErrors += 1

                            Else

                                ' if easidew softwarecorf calibration and temperature is degF, get value in degC before writing

                                If LCase(MyDeviceInterface.MyDeviceDescription.SpecialFunction) = "softwarecorf" And InStr(LCase(MyDeviceInterface.MyDeviceDescription.DeviceName), "easidew") > 0 And InStr(LCase(lblTITLE.Text), "calibration") > 0 And AmIDefG() Then WriteValue = FormatNumber(DegFtoC(CSng(WriteValue)), 1, TriState.True, TriState.False, TriState.False)

                                ' write value now...

                                ParamRef = gridTABLE.Rows(row).Cells(col).Tag

                                ' ParamRef comes from the cell's Tag and selects the parameter to
                                ' write. For softwarecorf calibration pages on Easidew devices,
                                ' when AmIDefG is true, WriteValue has already been converted to
                                ' degC and formatted to one decimal place.
                                ErrCode = WriteTableValue(WriteValue, ParamRef)

                                If ErrCode <> 0 Then

                                    NumErrors += 1

                                Else

                                    ' Each successful write turns the cell black and refreshes the
                                    ' grid so progress is visible cell by cell.
                                    gridTABLE.Rows(row).Cells(col).Style.ForeColor = Color.Black

                                    gridTABLE.Refresh()

                                End If

                                Application.DoEvents()

                            End If

                        End If

                    Next
                Next

                ' NumErrors is shared with the caller, so on a mixed page this also counts errors
                ' from the ToolPanel rows.
                If NumErrors > 0 Then AllErrors = "Write error(s)"
        End Select

    End Sub
    '   table top row is headers and first col is line numbers. Actual values in other fields

    Private Function anyNoncopyparams(params() As String, paramlbl As String) As Boolean

        ' Case-insensitive substring match that returns True if any entry of params occurs in the
        ' label. For example, "Serial number" matches "serial". An empty array returns False.
        paramlbl = LCase(paramlbl)

        For Each par As String In params

            If InStr(paramlbl, LCase(par)) > 0 Then Return True

        Next

        Return False

    End Function
    Private Sub ApplyValues()


        Dim ErrCode As classModBUSV2.ErrCode
        Dim row As UInt16
        Dim ReadValue As String = ""
        Dim WriteValue As String = ""
        Dim NumErrors As UInt16 = 0
        Dim ErrMsg As String = ""

        Application.DoEvents()

        Dim cbo As ComboBox
        Dim txt As TextBox
        Dim isButton As Boolean
        Dim ctrl As Control
        Dim Title As String
        ' Params starts empty, so UBound is -1 and the final loop does nothing when no affecting
        ' parameter was written. ReDim Preserve grows it by one per entry.
        Dim Params() As String = {}, NumAffect As Byte = 0, worden As String


        Try


            If PageType = UASInterface.SetupPageType.Table Then

                applyTotable(ErrMsg, NumErrors)

            ElseIf PageType = UASInterface.SetupPageType.Normal Or PageType = UASInterface.SetupPageType.Mixed Then


                ' Normal and mixed pages may embed a table, which is written before the rows.
                If IsTablePresent() Then

                    applyTotable(ErrMsg, NumErrors)

                End If


                '  Current and new values are compared in the row's "description" column between each control
                '  in "value" column and value in "now" column. Differences are written.

                For row = 1 To ToolPanel.RowCount - 1

                    ' Resetting per row stops an editor found on an earlier row from being written
                    ' for this one.
                    cbo = Nothing
                    txt = Nothing
                    isButton = False
                    ctrl = ToolPanel.GetControlFromPosition(1, row)
                    ' Rows without a control in column 1 are skipped.
                    If ctrl Is Nothing Then
                    Else
                        If Not IsCategoryRow(row) Then
                            '  here within the rows of the current page...
                            ReadValue = ToolPanel.GetControlFromPosition(1, row).Text  '  read value

                            ' The editor type in column 2 decides where WriteValue comes from.
                            ' Button rows are never written.
                            If TypeOf (ToolPanel.GetControlFromPosition(2, row)) Is ComboBox Then
                                cbo = ToolPanel.GetControlFromPosition(2, row)
                                WriteValue = cbo.SelectedItem
                            ElseIf TypeOf (ToolPanel.GetControlFromPosition(2, row)) Is TextBox Then
                                txt = ToolPanel.GetControlFromPosition(2, row)
                                WriteValue = txt.Text
                            ElseIf TypeOf (ToolPanel.GetControlFromPosition(2, row)) Is Button Then
                                isButton = True
                            End If


                            '   only write if it differs from "now" value.
                            '   if differs, only write if not read-only
                            If WriteValue <> ReadValue And isButton = False And Not IsReadOnly(row) And Not (ReadValue.ToLower = "not applicable") Then

                                If cbo IsNot Nothing Then

                                    Title = cbo.Tag
                                    ' The combo Tag holds one write string per item, separated by
                                    ' '|'. For example, Tag "A|B:C" with item 1 selected gives
                                    ' "B:C". That contains ':', so WriteComboValue writes "B",
                                    ' waits 1 s, then writes "C", stopping at the first failure.
                                    Title = Title.Split("|")(cbo.SelectedIndex)

                                    If InStr(LCase(Title), ":") > 0 Then

                                        For i As Integer = 0 To Title.Split(":").Count - 1

                                            ErrCode = WriteComboValue(Title.Split(":")(i), Regs, row)
                                            If ErrCode <> 0 Then Exit For

                                            ' The one-second pause only falls between parts, never
                                            ' after the last one.
                                            If i < Title.Split(":").Count - 1 Then System.Threading.Thread.Sleep(1000)

                                        Next

                                    Else
                                        ErrCode = WriteComboValue(Title, Regs, row)

                                    End If


                                    ' A failed combo write adds one error. A successful write on
                                    ' an affecting row records its column-0 caption for processing
                                    ' at the end.
                                    If ErrCode <> 0 Then
                                        NumErrors += 1
                                    Else

                                        If IsThisAffectingParam(row) Then

                                            ReDim Preserve Params(NumAffect)
                                            Params(NumAffect) = ToolPanel.GetControlFromPosition(0, row).Text

                                            NumAffect += 1

                                        End If

                                    End If

                                    ' When AmIOldOptidew returns true, a successful write copies
                                    ' the editor text into the now column.
                                    If ErrCode = 0 And AmIOldOptidew() Then

                                        ToolPanel.GetControlFromPosition(1, row).Text = ToolPanel.GetControlFromPosition(2, row).Text

                                    End If

                                ElseIf txt IsNot Nothing Then

                                    ' Text writes send the entered text, then '|', then the
                                    ' TextBox Tag.
                                    Title = txt.Text + "|" & txt.Tag


                                    ' On configuration pages of Easidew 2-wire service versions,
                                    ' unless the checkbox is ticked, rows whose caption contains
                                    ' batch, serial or calibration are not written. They get
                                    ' status text, INVALID_WRITE_VALUE and an 800 ms pause, but
                                    ' are not added to NumErrors.
                                    If LCase(Me.Tag) = "configuration" And AmIEasidew2Wire() And AmIServiceVersion() And Not chkDONTCOPYSERORCAL.Checked Then

                                        worden = ToolPanel.GetControlFromPosition(0, row).Text
                                        If anyNoncopyparams({"batch", "serial", "calibration"}, worden) Then

                                            Status(worden & " will not be applied", Color.Purple)
                                            ErrCode = classModBUSV2.ErrCode.INVALID_WRITE_VALUE
                                            System.Threading.Thread.Sleep(800)

                                        Else

                                            ErrCode = WriteTextValue(Title, Regs, row)

                                            ' INVALID_WRITE_VALUE ends the whole apply
                                            ' immediately. Remaining rows, the mixed-page table
                                            ' pass, read-back, MessageAfterWrite and affecting
                                            ' parameters are all skipped.
                                            If ErrCode = classModBUSV2.ErrCode.INVALID_WRITE_VALUE Then

                                                Status("Correct value(s) and try again", Color.Purple)
                                                Exit Sub

                                            Else
                                                If ErrCode <> 0 Then NumErrors += 1

                                            End If

                                        End If

                                    Else


                                        ErrCode = WriteTextValue(Title, Regs, row)


                                        If ErrCode = classModBUSV2.ErrCode.INVALID_WRITE_VALUE Then

                                            Status("Correct value(s) and try again", Color.Purple)
                                            Exit Sub

                                        Else
                                            If ErrCode <> 0 Then NumErrors += 1

                                        End If
                                    End If

                                    If ErrCode = 0 And AmIOldOptidew() Then

                                        ToolPanel.GetControlFromPosition(1, row).Text = ToolPanel.GetControlFromPosition(2, row).Text

                                    End If


                                End If

                                ' A red editor marks a pending change, and it is reset only after
                                ' a successful write.
                                If ErrCode = 0 Then

                                    If ToolPanel.GetControlFromPosition(2, row).ForeColor = Color.Red Then
                                        ToolPanel.GetControlFromPosition(2, row).ForeColor = Color.Black

                                    End If

                                End If

                            End If


                        End If

                    End If

                Next row

                If PageType = UASInterface.SetupPageType.Mixed Then

                    ' now process table values of the mixed page

                    applyTotable(ErrMsg, NumErrors)

                End If

                ' This replaces any message already set by a table pass.
                If NumErrors > 0 Then ErrMsg = "Write error(s)"

            End If


            ' Read-back runs only for pages flagged ReadAfterWrite and only while no error message
            ' exists.
            If MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).ReadAfterWrite = True And ErrMsg.Length = 0 Then

                Dim isError As Boolean = False

                Status("Reading back...")

                ' RefreshProperties reports failure through the ByRef isError flag.
                RefreshProperties(True, 0, isError, False)

                If isError Then

                    If ErrMsg = "" Then

                        ErrMsg = "Read-back errors"

                    Else

                        ErrMsg += ". Read-back errors"

                    End If

                End If


            Else
            End If


            If ErrMsg.Length > 0 Then

                Status(ErrMsg, Color.Red)

            Else

                If MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).ReadAfterWrite Then

                    Status("Values applied and read back OK", Color.Black)

                Else

                    Status("Values applied OK", Color.Black)

                End If

            End If


            ' MessageAfterWrite is shown whether or not the writes succeeded.
            If MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).MessageAfterWrite IsNot Nothing Then

                MsgBox(MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).MessageAfterWrite, vbExclamation, MYTITLE)

            End If


            ' process any affecting params that were written

            Application.DoEvents()

            ' Affecting parameters are processed in the order they were written.
            For n As Integer = 0 To UBound(Params)

                ProcessAffectingParam(Params(n).ToString)

            Next

            Return


        Catch ex As Exception

            If PageType = UASInterface.SetupPageType.Normal Or PageType = UASInterface.SetupPageType.Mixed Then

                ' row holds the last row reached, so the caption names the row being processed
                ' when the exception arose. The ?. operator keeps an empty cell from throwing
                ' again.
                Dim cap As String = ToolPanel.GetControlFromPosition(0, row)?.Text
                Status("")
                MsgBox("An error occured when attempting to write" & vbCr & "'" & WriteValue & "' to '" & cap & "'" & vbCr & vbCr & "Please check the validity of value " & WriteValue, vbCritical + vbOKOnly, MYTITLE)

            ElseIf PageType = UASInterface.SetupPageType.Table Then

                Status("")
                ' WriteValue is whatever was last assigned, possibly from an earlier row or cell.
                MsgBox("An error occured when attempting to write value " & WriteValue & vbCr & vbCr & "Please check the validity of value " & WriteValue, vbCritical + vbOKOnly, MYTITLE)

            End If

        End Try

    End Sub

    Private Function IsEDOutputDpOrTemp(regs() As UInt16) As Boolean
        ' The mask 61440 keeps bits 12 to 15 of regs(4). Only masked values 0 or 4096 return True.
        ' For example, regs(4) = &H2005 masks to 8192 and returns False. The array needs at least
        ' five elements.
        If (regs(4) And 61440) > 4096 Then Return False
        Return True

    End Function

    Private Function IsDegF(ByVal Regs() As UInt16) As Boolean
        '   this function should not be used.

    End Function

    Private Function checkOpt2TCalCode(ByVal calstring As String) As Boolean

        ' Accepts exactly one character in A to Z except N (code 78). For example, "B" passes,
        ' while "N" and "b" fail.
        If calstring.Length <> 1 Then Return False

        ' must be uppercase text
        If AscW(calstring) < 65 Or AscW(calstring) > 90 Or AscW(calstring) = 78 Then Return False

        Return True

    End Function

    Private Function checkOpt2CalString(ByVal calstring As String) As Boolean

        Dim i As Integer

        ' A valid string has exactly 12 characters, starts with '1' or '2', and has uppercase
        ' letters other than N at indices 2 to 11. Index 1 is not checked, so "1xABCDEFGHIJ"
        ' passes.
        If calstring.Length <> 12 Then Return False

        If calstring(0) <> "1" And calstring(0) <> "2" Then Return False

        For i = 2 To calstring.Length - 1

            If calstring(i) < "A"c Or calstring(i) > "Z"c Or calstring(i) = "N"c Then Return False

        Next

        Return True

    End Function


End Class
