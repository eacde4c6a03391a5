' Validates a setup form's table grid against per-column rules and writes edited values to the
' device over Modbus. The apply button picks one of three paths by device and page. On the general
' path it counts changed values, checks the grid with checkTable when the page carries table rules
' or with IsTableNumeric when it doesn't, asks the user to confirm, and then runs ApplyValues with
' the buttons disabled and Applying set. WriteTableValue turns a cell string and its register rule
' into one or two 16-bit words and writes them at a register offset by the current block, either
' through the TCP master or word by word through modBUS. GetCellValueIntS supplies the words for
' the TCP path.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports UASInterface
Partial Public Class SetupForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rules are a |-separated list, each like
    ''' col2(rows=1-5,max=100,min=0,order=ascending,dif=10,mindif=0.5). Fields are read by comma
    ''' position, so their order matters: the fourth is only searched for ascending or descending,
    ''' and the closing bracket is cut from the last. A cell that fails a rule turns yellow and gets
    ''' the reason appended to its tooltip and to Msgs. Msgs may already hold entries, so the result
    ''' is True only when this call added none.
    ''' </summary>
    Private Function checkTable(rules As String, ByRef Msgs As List(Of String)) As Boolean
        Dim lineRules() As String
        Dim CountMessages As Integer
        Dim TempMsgs As New List(Of String)
        ' Lowercasing lets the col, rows= and order keywords match whatever case the page
        ' description uses.
        rules = LCase(rules)

        lineRules = rules.Split("|")

        ' Taken before any checks, so only messages added by this call decide the result.
        CountMessages = Msgs.Count
        ' Resets every editable cell outside row 0 and column 0, so marks from an earlier check
        ' don't linger; read-only rows keep their styling.
        For col As Integer = 1 To gridTABLE.ColumnCount - 1
            For row As Integer = 1 To gridTABLE.RowCount - 1
                If Not gridTABLE.Rows(row).ReadOnly Then
                    gridTABLE(col, row).ToolTipText = ""
                    gridTABLE(col, row).Style.BackColor = Color.Empty
                End If
            Next
        Next

        For Each r As String In lineRules
            ' The column index is the text before ( with col removed, converted implicitly to
            ' Integer, so col2 gives 2.
            Dim c As Integer = r.Split("(")(0).Replace("col", "")
            Dim rowDetails As String = PickStringBetween("(", ")", r)
            Dim rowDetailsString As String = rowDetails.Split(",")(0)
            ' rows=1-5 gives startRow 1 and endRow 5, both inclusive in the loop below.
            Dim startRow As Integer = rowDetailsString.Replace("rows=", "").Split("-")(0)
            Dim endRow As Integer = rowDetailsString.Replace("rows=", "").Split("-")(1)
            ' en-GB parsing fixes the decimal separator as a point whatever the PC's regional
            ' settings, so max=2.5 reads as 2.5.
            Dim maxVal As Double = Double.Parse(r.Split(",")(1).Split("=")(1), New Globalization.CultureInfo("en-GB"))
            Dim minVal As Double = Double.Parse(r.Split(",")(2).Split("=")(1), New Globalization.CultureInfo("en-GB"))
            Dim Order As String = ""
            If InStr(r, "ascending") > 0 Then
                Order = "ascending"
            ElseIf InStr(r, "descending") > 0 Then
                Order = "descending"
            End If
            ' Field 4 is the largest allowed step between neighbouring rows, and field 5 the
            ' smallest once its trailing bracket is removed.
            Dim Dif As Double = Double.Parse(r.Split(",")(4).Split("=")(1), New Globalization.CultureInfo("en-GB"))
            Dim DifS As String = r.Split(",")(5).Split("=")(1)
            Dim MinDif As Double = Double.Parse(DifS.Substring(0, DifS.Length - 1), New Globalization.CultureInfo("en-GB"))
            Dim Msg As String = ""
            For row As Integer = startRow To endRow
                ' A non-numeric cell gets only this message. Its Double conversion further down
                ' throws, and the empty Catch swallows it, so the range check is skipped for that
                ' row. The row above it also skips its pair check, because IsNumeric fails for
                ' this row.
                If Not IsNumeric(gridTABLE(c, row).Value) Then
                    gridTABLE(c, row).Style.BackColor = Color.Yellow
                    Msg = gridTABLE(c, row).Value & " is non-numeric"
                    Msgs.Add(Msg)
                    gridTABLE(c, row).ToolTipText += Msg & vbCrLf
                End If
                Try
                    ' Each row is compared with the next grid row within the range, when that row
                    ' is numeric. With rows=1-5, row 5 is not compared with row 6. Faults are
                    ' marked on the upper cell of the pair.
                    If row < endRow AndAlso row < gridTABLE.RowCount - 1 AndAlso IsNumeric(gridTABLE(c, row + 1).Value) Then
                        Dim cr0, cr1 As Double
                        cr0 = gridTABLE(c, row).Value
                        cr1 = gridTABLE(c, row + 1).Value

                        ' Worked example with dif=10 and mindif=0.5: 5 then 20 fails the maximum
                        ' (step 15), 5 then 5.2 fails the minimum (step 0.2), and 5 then 8 passes
                        ' both.
                        If Math.Abs(cr1 - cr0) > Dif Then
                            gridTABLE(c, row).Style.BackColor = Color.Yellow
                            Msg = "Difference issue: " & cr0 & " & " & cr1 & " difference is greater than maximum of " & Dif
                            Msgs.Add(Msg)
                            gridTABLE(c, row).ToolTipText += Msg & vbCrLf

                        End If
                        If Math.Abs(cr1 - cr0) < MinDif Then
                            gridTABLE(c, row).Style.BackColor = Color.Yellow
                            Msg = "Difference issue: " & cr0 & " & " & cr1 & " difference is less than minimum of " & MinDif
                            Msgs.Add(Msg)
                            gridTABLE(c, row).ToolTipText += Msg & vbCrLf

                        End If
                        ' With ascending order, 8 followed by 7 is flagged; equal neighbours pass
                        ' this test, as only a strict drop counts, though they can still fail
                        ' mindif.
                        If Order = "ascending" Then
                            If cr1 < cr0 Then
                                gridTABLE(c, row).Style.BackColor = Color.Yellow
                                Msg = "Order issue (should be ascending): " & cr1 & " should be greater than " & cr0
                                Msgs.Add(Msg)
                                gridTABLE(c, row).ToolTipText += Msg & vbCrLf

                            End If
                        ElseIf Order = "descending" Then
                            If cr1 > cr0 Then
                                gridTABLE(c, row).Style.BackColor = Color.Yellow
                                Msg = "Order issue (should be descending): " & cr1 & " should be less than " & cr0
                                Msgs.Add(Msg)
                                gridTABLE(c, row).ToolTipText += Msg & vbCrLf

                            End If
                        End If
                    End If
                    ' Range check for every numeric row in the range, endRow included. With
                    ' max=100 and min=0, 120 gets a maximum message and -1 a minimum one; the
                    ' ElseIf means a value never gets both.
                    Dim cr As Double = gridTABLE(c, row).Value
                    If cr > maxVal Then
                        gridTABLE(c, row).Style.BackColor = Color.Yellow
                        Msg = "Maximum issue: " & cr & " greater than maximum of " & maxVal
                        Msgs.Add(Msg)
                        gridTABLE(c, row).ToolTipText += Msg & vbCrLf

                    ElseIf cr < minVal Then
                        gridTABLE(c, row).Style.BackColor = Color.Yellow
                        Msg = "Minimum issue: " & cr & " less than minimum of " & minVal
                        Msgs.Add(Msg)
                        gridTABLE(c, row).ToolTipText += Msg & vbCrLf

                    End If


                Catch ex As Exception
                End Try
            Next
        Next

        If Msgs.Count > CountMessages Then
            Return False
        Else
            Return True
        End If


    End Function
    ''' <summary>
    ''' Old Optidew correction-table pages and QMA calibration-history pages hand off to their own
    ''' writers and return at once. All other pages go through change counting, optional validation
    ''' and confirmation before ApplyValues.
    ''' </summary>
    Private Sub btnAPPLY_Click(sender As Object, e As EventArgs) Handles btnAPPLY.Click
        'Stringent checks for data integrity
        If AmIOldOptidew() And LCase(MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).PageName) = "correction table" Then
            ' The correction settings are stored before the table goes to the instrument, using
            ' the checkbox state and saveFile's current file name.
            MyUserSettings.UpdateOptidewCorrectionFileSettings("optidew", chkUSECORRECTION.Checked, saveFile.FileName)
            ' The success message appears only when applyTable returns True; on False nothing more
            ' is shown here.
            If OldOptidew.applyTable(gridTABLE) Then MsgBox("Correction table applied to Optidew.", MsgBoxStyle.Information, MYTITLE)
            Exit Sub
        ElseIf AmIQMA() And InStr(LCase(Me.Tag), "calibration history") <> 0 Then 'Catch for RH Calib History rows apply
            ' Calibration-history rows skip change counting, validation and the confirmation
            ' prompt.
            ApplyQMARowValues()
            Exit Sub
        Else
            ' When no value differs nothing is sent, so the prompt and the UI lockout are skipped
            ' as well.
            Dim NoValuesChanged As UInt16 = GetNumberOfValuesChanged()
            If NoValuesChanged = 0 Then
                Status("Nothing to apply")
                Exit Sub
            ElseIf (PageType = UASInterface.SetupPageType.Table Or PageType = UASInterface.SetupPageType.Mixed Or (PageType = UASInterface.SetupPageType.Normal And IsTablePresent())) Then
                Dim Msgs As New List(Of String)
                If Not String.IsNullOrEmpty(MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).TableRules) Then
                    'we have table rules
                    Dim pass As Boolean = checkTable(MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).TableRules, Msgs)
                    ' Clearing the selection and the current cell keeps the selection colour from
                    ' covering a yellow cell the user needs to see.
                    gridTABLE.ClearSelection()
                    gridTABLE.CurrentCell = Nothing
                    If Not pass Then
                        MsgBox("Erroneous table values are highlighted yellow." & vbCr & "Hover the mouse over cell to see error details." & vbCr & vbCr & "Table write aborted.", MsgBoxStyle.Exclamation, MYTITLE)
                        Exit Sub
                    End If
                Else
                    ' Pages without rules still refuse to write unless every table cell is
                    ' numeric.
                    Dim NoError = IsTableNumeric(Msgs)
                    gridTABLE.ClearSelection()
                    gridTABLE.CurrentCell = Nothing
                    If Not NoError Then
                        MsgBox("Non-numeric value(s) detected and highlighted yellow in table." & vbCr & vbCr & "Table write aborted.", MsgBoxStyle.Exclamation, MYTITLE)
                        Exit Sub
                    End If
                End If
                ' Answering No aborts before any write, leaving the grid as edited.
                Dim response As MsgBoxResult = MsgBox("PRECAUTION: " & "Save table data before uploading new values." & vbCr & vbCr & "Do you want to continue uploading table data?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, MYTITLE)
                If response = Microsoft.VisualBasic.MsgBoxResult.No Then
                    Exit Sub
                End If
            End If

            ' Disabling the buttons and repainting before ApplyValues lets the wait cursor and
            ' status text show while the writes block the UI thread.
            Buttons(False)
            Me.Cursor = Cursors.WaitCursor
            Me.Refresh()
            Application.DoEvents()

            Status("Applying values...")

            ' Applying brackets the ApplyValues call.
            Applying = True
            ApplyValues()
            Applying = False

            Me.Cursor = Cursors.Default
            Buttons(True)
            Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Encodes Value into the words its register type needs, taking the type from the second
    ''' dot-separated field of Rules. RWDIGITS and the three float types take the converter's
    ''' returned array as is, while the other seven listed types fill a single word. Unlisted types
    ''' return Nothing, which WriteTableValue treats as nothing to write.
    ''' </summary>
    Private Function GetCellValueIntS(Value As String, Rules As String) As UInt16()
        Dim RType As UASInterface.RegType
        RType = classXMLReader.GetRegType(Rules.Split(".")(1))
        Dim mywords(0) As UInt16 ';  //One register

        Select Case RType
            Case UASInterface.RegType.RWALL
                mywords(0) = REGA0(Value)
                Return mywords
            Case UASInterface.RegType.RWALLDP
                mywords(0) = REGA1(Value)
                Return mywords
            Case UASInterface.RegType.RWALLSDP
                mywords(0) = REGA2(Value)
                Return mywords
            Case UASInterface.RegType.RWALLSP
                mywords(0) = REGA3(Value)
                Return mywords
            Case UASInterface.RegType.RWALLTP
                mywords(0) = REGA4(Value)
                Return mywords
            Case UASInterface.RegType.RWBIT
                mywords(0) = REGB1(Value)
                Return mywords
            Case UASInterface.RegType.RWDIGITS
                ReDim mywords(1)
                mywords = REGC1(Value)
                Return mywords
            Case UASInterface.RegType.RWENUMS
                mywords(0) = REGG1(Value)
                Return mywords
            Case UASInterface.RegType.RWFLOATHI
                ReDim mywords(1)
                mywords = FLOAT_HI_WORD_FIRST(Value)
                Return mywords
            Case UASInterface.RegType.RWFLOATLO
                ReDim mywords(1)
                mywords = FLOAT_LO_WORD_FIRST(Value)
                Return mywords
            Case UASInterface.RegType.RWFLOATTP
                ReDim mywords(1)
                mywords = FLOAT(Value)
                Return mywords
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Writes one cell's value to the device and reports OK or OTHER. The register number is
    ''' shifted by whole blocks: with BlockLength 16 and BlockReaderIndex 2, a rule for register 100
    ''' writes to 132.
    ''' </summary>
    Private Function WriteTableValue(Value As String, Rules As String) As classModBUSV2.ErrCode

        Dim ErrorFound As Boolean = False
        Dim ThisErrorCode As classModBUSV2.ErrCode

        ' The page names the first block's registers; the block shown is read that far on.
        Dim RegN As UInt16 = GetRegNumber(Rules) + MyBlockReader.BlockReaderIndex * MyBlockReader.BlockLength
        Dim regT As UASInterface.RegType = classXMLReader.GetRegType(Rules.Split(".")(1))  'S8MF.Rxxx.RxxRWALL    note last "." and the number are reg type

        Dim myword As UInt16
        Dim myBigWords() As UInt16

        ' Over TCP the same words (GetCellValueIntS encodes them alike) go from RegN on through the
        ' TCP master, as every other write on this form does.
        If MySerialMethod = SerialMethod.TCPIP Then
            myBigWords = GetCellValueIntS(Value, Rules)
            ' An unlisted register type writes nothing and counts as success.
            If myBigWords Is Nothing Then Return classModBUSV2.ErrCode.OK
            ' Words go to consecutive registers, so a two-word value fills RegN and RegN+1. A
            ' failed word makes the call return OTHER, but the remaining words are still
            ' attempted.
            For w As Integer = 0 To UBound(myBigWords)
                If winTECHForm.WriteRegisterSyncRetry(MyDeviceInterface.NodeAddress, RegN + w, myBigWords(w), 2) <> classModBUSV2.ErrCode.OK Then ErrorFound = True
            Next
            If ErrorFound Then Return classModBUSV2.ErrCode.OTHER
            Return classModBUSV2.ErrCode.OK
        End If

        ' On the serial link each word is its own write, and two-word types wait
        ' InterPacketDelaymS between the two writes.
        Select Case regT
            Case UASInterface.RegType.RWALL
                myword = REGA0(Value)
                ThisErrorCode = modBUS.WriteSyncRetry(moduleGLOBAL.MyDeviceInterface.NodeAddress, RegN, myword, False, 2, 200, Nothing)
            Case UASInterface.RegType.RWALLDP
                myword = REGA1(Value)
                ThisErrorCode = modBUS.WriteSyncRetry(moduleGLOBAL.MyDeviceInterface.NodeAddress, RegN, myword, False, 2, 200, Nothing)
            Case UASInterface.RegType.RWALLSDP
                myword = REGA2(Value)
                ThisErrorCode = modBUS.WriteSyncRetry(moduleGLOBAL.MyDeviceInterface.NodeAddress, RegN, myword, False, 2, 200, Nothing)
            Case UASInterface.RegType.RWALLSP
                myword = REGA3(Value)
                ThisErrorCode = modBUS.WriteSyncRetry(moduleGLOBAL.MyDeviceInterface.NodeAddress, RegN, myword, False, 2, 200, Nothing)
            Case UASInterface.RegType.RWALLTP
                myword = REGA4(Value)
                ThisErrorCode = modBUS.WriteSyncRetry(moduleGLOBAL.MyDeviceInterface.NodeAddress, RegN, myword, False, 2, 200, Nothing)
            Case UASInterface.RegType.RWBIT
                myword = REGB1(Value)
                ThisErrorCode = modBUS.WriteSyncRetry(moduleGLOBAL.MyDeviceInterface.NodeAddress, RegN, myword, False, 2, 200, Nothing)
            Case UASInterface.RegType.RWDIGITS
                myBigWords = REGC1(Value)
                ' Both halves are written even if the first fails. ErrorFound keeps the first
                ' failure, because the second write overwrites ThisErrorCode.
                ThisErrorCode = modBUS.WriteSyncRetry(moduleGLOBAL.MyDeviceInterface.NodeAddress, RegN, myBigWords(0), False, 2, 200, Nothing)
                If Not ThisErrorCode = classModBUSV2.ErrCode.OK Then ErrorFound = True
                System.Threading.Thread.Sleep(MyDeviceInterface.MyDeviceDescription.InterPacketDelaymS)
                ThisErrorCode = modBUS.WriteSyncRetry(moduleGLOBAL.MyDeviceInterface.NodeAddress, RegN + 1, myBigWords(1), False, 2, 200, Nothing)
                If Not ThisErrorCode = classModBUSV2.ErrCode.OK Then ErrorFound = True
            Case UASInterface.RegType.RWENUMS
                myword = REGG1(Value)
                ThisErrorCode = modBUS.WriteSyncRetry(moduleGLOBAL.MyDeviceInterface.NodeAddress, RegN, myword, False, 2, 200, Nothing)
            Case UASInterface.RegType.RWFLOATTP
                myBigWords = FLOAT(Value)
                ThisErrorCode = modBUS.WriteSyncRetry(moduleGLOBAL.MyDeviceInterface.NodeAddress, RegN, myBigWords(0), False, 2, 200, Nothing)
                If Not ThisErrorCode = classModBUSV2.ErrCode.OK Then ErrorFound = True
                System.Threading.Thread.Sleep(MyDeviceInterface.MyDeviceDescription.InterPacketDelaymS)
                ThisErrorCode = modBUS.WriteSyncRetry(moduleGLOBAL.MyDeviceInterface.NodeAddress, RegN + 1, myBigWords(1), False, 2, 200, Nothing)
                If Not ThisErrorCode = classModBUSV2.ErrCode.OK Then ErrorFound = True
            Case UASInterface.RegType.RWFLOATHI
                myBigWords = FLOAT_HI_WORD_FIRST(Value)
                ThisErrorCode = modBUS.WriteSyncRetry(moduleGLOBAL.MyDeviceInterface.NodeAddress, RegN, myBigWords(0), False, 2, 200, Nothing)
                If Not ThisErrorCode = classModBUSV2.ErrCode.OK Then ErrorFound = True
                System.Threading.Thread.Sleep(MyDeviceInterface.MyDeviceDescription.InterPacketDelaymS)
                ThisErrorCode = modBUS.WriteSyncRetry(moduleGLOBAL.MyDeviceInterface.NodeAddress, RegN + 1, myBigWords(1), False, 2, 200, Nothing)
                If Not ThisErrorCode = classModBUSV2.ErrCode.OK Then ErrorFound = True
            Case UASInterface.RegType.RWFLOATLO
                ' Low-word-first order comes from the high-word-first array written in reverse:
                ' word 1 goes to RegN and word 0 to RegN+1.
                myBigWords = FLOAT_HI_WORD_FIRST(Value)
                ThisErrorCode = modBUS.WriteSyncRetry(moduleGLOBAL.MyDeviceInterface.NodeAddress, RegN, myBigWords(1), False, 2, 200, Nothing)
                If Not ThisErrorCode = classModBUSV2.ErrCode.OK Then ErrorFound = True
                System.Threading.Thread.Sleep(MyDeviceInterface.MyDeviceDescription.InterPacketDelaymS)
                ThisErrorCode = modBUS.WriteSyncRetry(moduleGLOBAL.MyDeviceInterface.NodeAddress, RegN + 1, myBigWords(0), False, 2, 200, Nothing)
                If Not ThisErrorCode = classModBUSV2.ErrCode.OK Then ErrorFound = True
        End Select

        ' Single-word types are judged by ThisErrorCode alone, while two-word types also fail on a
        ' first-word error held in ErrorFound.
        If ErrorFound Or Not ThisErrorCode = classModBUSV2.ErrCode.OK Then Return classModBUSV2.ErrCode.OTHER
        Return classModBUSV2.ErrCode.OK


    End Function

End Class
