' Checks and writes the values of a setup page's register grid and keeps related parameters on the
' tool panel consistent. Limits for each grid cell come from bracketed strings in the device
' description, and any cell outside them is marked purple. WriteAllTable packs the editable grid
' rows into one register image indexed by register number and sends it over serial Modbus or TCP,
' one block at a time with at most 60 registers per block. The ToolPanel helpers read label, value
' and limit text from fixed columns (0, 2 and 3). ProcessAffectingParam uses an input's PostWrite
' string either to show a message or to pull dependent parameters back inside their limits.
Imports UASInterface
Imports MccDaq
Imports System.ComponentModel

Partial Public Class SetupForm
    Inherits Form

#Region "Mixed Page Methods"

    ''' <summary>
    ''' Returns True when at least one grid cell is out of range, so True means bad data. Returns
    ''' False when neither limit string is set. Regs is passed on to resolve limits that depend on
    ''' other registers.
    ''' </summary>
    Private Function CheckMinMaxOfCells(Optional LowestReg As UInt16 = 0, Optional HighestReg As UInt16 = 0, Optional Regs() As UInt16 = Nothing) As Boolean

        Dim sERRS As String = ""
        Dim BadData As Boolean = False
        Dim sLims() As String
        Dim sLimits As String = ""
        Dim sLim() As String = Nothing
        Dim CellReg As UInt16
        Dim i, j, hdrColumn, k, m As UInt16
        Dim blocks() As RegBlocksAndValue
        Const ErrMsg As String = "Aborting write. One or more cell values were out of range and are marked purple:" & vbCr & vbCr

        Dim sLoLoY, sLowY As String

        ' Mixed pages keep their limit strings on Input(12), and other page types keep them on
        ' Input(0).
        If PageType = SetupPageType.Mixed Then
            sLoLoY = MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Category(0).Input(12).MaxValue
            sLowY = MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Category(0).Input(12).MinValue
        Else
            sLoLoY = MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Category(0).Input(0).MaxValue
            sLowY = MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Category(0).Input(0).MinValue
        End If

        ' The method gives up only when both strings are empty. If just one is empty, the
        ' index-by-index pairing below still expects it to have as many blocks as the other.
        If sLoLoY.Length = 0 And sLowY.Length = 0 Then Return False
        ' Each block has the form "[regs|limit]". Splitting "[10,11|500][12|80]" on "]" leaves a
        ' trailing empty piece, which is dropped, so two blocks remain.
        sLims = sLoLoY.Split("]")
        If sLims(UBound(sLims)).Length = 0 Then ReDim Preserve sLims(0 To UBound(sLims) - 1)
        sLim = sLowY.Split("]")
        If sLim(UBound(sLim)).Length = 0 Then ReDim Preserve sLim(0 To UBound(sLim) - 1)
        ' Max and min blocks are paired by index, so both strings must list their blocks in the
        ' same order.
        ReDim blocks(0 To UBound(sLims))
        For i = 0 To UBound(sLims)
            sLims(i) = sLims(i).Substring(1, sLims(i).Length - 1)
            sLim(i) = sLim(i).Substring(1, sLim(i).Length - 1)
            ' After the leading "[" is removed, "10,11|500" gives registers 10 and 11 with limit
            ' 500. The min string's own register list is ignored and only its limit is used.
            blocks(i).Regs = sLims(i).Split("|").ElementAt(0).Split(",")   'We only want the registers
            blocks(i).MaxValue = sLims(i).Split("|").ElementAt(1)
            blocks(i).MinValue = sLim(i).Split("|").ElementAt(1)
            ' A "$" marks a limit that depends on other values. GetInnerDependent resolves it
            ' using Regs and the lookup table.
            If InStr(blocks(i).MaxValue, "$") Then
                blocks(i).MaxValue = MyDeviceInterface.GetInnerDependent(blocks(i).MaxValue, Regs, MyDeviceInterface.MyDeviceDescription.LookupValues)
            End If
            If InStr(blocks(i).MinValue, "$") Then
                blocks(i).MinValue = MyDeviceInterface.GetInnerDependent(blocks(i).MinValue, Regs, MyDeviceInterface.MyDeviceDescription.LookupValues)
            End If
        Next
        'Compare the regs in TABLE with those in all blocks
        For j = 1 To gridTABLE.Rows.Count - 1
            ' Row 0 and column 0 are skipped, so only data cells are checked. Each cell's Tag
            ' carries its register number.
            For hdrColumn = 1 To gridTABLE.ColumnCount - 1
                sERRS = gridTABLE.Rows(j).Cells(hdrColumn).Tag
                CellReg = GetRegNumber(sERRS)
                For k = 0 To UBound(blocks)
                    For m = 0 To UBound(blocks(k).Regs)
                        ' Exit For stops searching the current block once the register is found,
                        ' but later blocks are still searched. A register listed in several blocks
                        ' is checked against each of them.
                        If CUInt(blocks(k).Regs(m)) = CellReg Then
                            ' Example: a cell at row 3, column 2 holding 600 with max 500 turns
                            ' purple and adds "Row 3, Col 2 max = 500" to the report.
                            If CSng(gridTABLE.Rows(j).Cells(hdrColumn).Value) > CSng(blocks(k).MaxValue) Then
                                gridTABLE.Rows(j).Cells(hdrColumn).Style.ForeColor = Color.Purple
                                sLimits &= "Row " & j & ", Col " & hdrColumn & " max = " & blocks(k).MaxValue & vbCr
                                BadData = True
                            End If
                            If CSng(gridTABLE.Rows(j).Cells(hdrColumn).Value) < CSng(blocks(k).MinValue) Then
                                gridTABLE.Rows(j).Cells(hdrColumn).Style.ForeColor = Color.Purple
                                sLimits &= "Row " & j & ", Col " & hdrColumn & " min = " & blocks(k).MinValue & vbCr
                                BadData = True
                            End If
                            Exit For
                        End If
                    Next 'm
                Next 'k
            Next 'hdrColumn
        Next 'j

        ' Every violation is collected first and then reported in one critical message box.
        If BadData Then MsgBox(ErrMsg & sLimits, MsgBoxStyle.Critical, MYTITLE)

        Return BadData

    End Function

    ''' <summary>
    ''' Returns True only when the last write reports OK. A failed block returns False at once, so
    ''' earlier blocks stay written and the status text is not cleared.
    ''' </summary>
    Private Function WriteAllTable() As Boolean

        Dim sERRS As String = ""
        Dim err As classModBUSV2.ErrCode
        Dim i, j, hdrColumn, r As UInt16
        Dim StartReg, LowestReg, HighestReg, ReadOnlyStartRow, MaxRegs, iPAGE As UInt16
        Dim Values16() As UInt16
        Dim RegValues() As UInt16
        Dim Blocks() As UInt16
        Dim clr As Color
        Dim PageBLOCKINFO() As WriteMulti
        Dim sFORMATTED As String
        Dim iPAGECOMPLETE As Single
        '
        Status("Writing values...", clr)
        ReDim Values16(-1)
        ReadOnlyStartRow = 0
        ' Finds the first read-only row. Only rows above it are written, because read-only rows
        ' are expected to come after all editable rows.
        For rowNum As Integer = 1 To gridTABLE.Rows.Count - 1
            If gridTABLE.Rows(rowNum).ReadOnly Then
                ReadOnlyStartRow = rowNum - 1
                Exit For
            End If
        Next
        ' When no row is read-only, every data row is written.
        If ReadOnlyStartRow = 0 Then ReadOnlyStartRow = gridTABLE.Rows.Count - 1
        For j = 1 To ReadOnlyStartRow
            For hdrColumn = 1 To gridTABLE.ColumnCount - 1
                sERRS = gridTABLE.Rows(j).Cells(hdrColumn).Tag
                StartReg = GetRegNumber(sERRS)

                ' Values16 is indexed by absolute register number and grows to the highest
                ' register seen. ReDim Preserve keeps values already stored and fills new slots
                ' with 0.
                If StartReg > HighestReg Then
                    ReDim Preserve Values16(0 To StartReg)
                    HighestReg = StartReg
                End If
                'Set the LowestReg
                If j = 1 And hdrColumn = 1 Then LowestReg = StartReg
                ' LowestReg starts at the first cell's register and then drops to any lower
                ' register found.
                If StartReg < LowestReg Then LowestReg = StartReg

                'Set value

                Blocks = GetCellValueIntS(gridTABLE.Rows(j).Cells(hdrColumn).Value, sERRS)
                ' GetCellValueIntS returns one 16-bit word, or two words for a value that needs
                ' two registers. The second word goes into StartReg + 1.
                If Blocks.Length = 1 Then
                    Values16(StartReg) = Blocks(0)
                ElseIf Blocks.Length = 2 Then
                    Values16(StartReg) = Blocks(0)
                    If StartReg > HighestReg Then ReDim Preserve Values16(0 To StartReg)
                    ' The second word can lie one past the highest register recorded, so the array
                    ' is grown again. HighestReg itself is only reset from the array bound after
                    ' the loop.
                    If StartReg + 1 > HighestReg Then ReDim Preserve Values16(0 To StartReg + 1)
                    Values16(StartReg + 1) = Blocks(1)
                End If

            Next
        Next
        'Setting HighestReg to the index of the last populated element
        HighestReg = UBound(Values16)

        ' RegValues is a zero-based copy from LowestReg up. Registers inside that range with no
        ' grid cell are sent as 0.
        ReDim RegValues(0 To HighestReg - LowestReg)
        For r = LowestReg To HighestReg
            RegValues(r - LowestReg) = Values16(r)
        Next

        'added in the section to break this huge write into smaller ones
        MaxRegs = 60 'max 60 registers for each write operation

        'Need to decide how many groups of 60 in the total registers
        iPAGE = CUInt(Math.Ceiling((HighestReg - LowestReg + 1) / MaxRegs))

        'Broken down into pages with a known number of registers per page

        ReDim Blocks(-1)

        ' Pages are ceiling((HighestReg - LowestReg + 1) / 60); e.g. 100 to 250 gives 151 / 60,
        ' so 3 pages: 100-159, 160-219 and 220-250.
        If iPAGE = 1 Then
            ' The whole span fits in one write, so it is sent in a single request. Both the serial
            ' and TCP calls use a timeout argument of 500.
            If MySerialMethod = SerialMethod.SERIAL Then
                err = modBUS.WriteMultipleSyncRetry(MyDeviceInterface.NodeAddress, LowestReg, HighestReg - LowestReg + 1, RegValues, 8, False, 500)
            ElseIf MySerialMethod = SerialMethod.TCPIP Then
                Dim tcperr As String = ""
                err = winTECHForm.WriteMultipleSyncRetry(MyDeviceInterface.NodeAddress, LowestReg, HighestReg - LowestReg + 1, RegValues, 8, 500, tcperr)
            End If
        Else
            '
            'Calculate Page BLOCK size.
            ReDim PageBLOCKINFO(0 To iPAGE - 1)
            ' Each block starts 60 registers after the previous one. Only the last block is cut
            ' short, ending at HighestReg.
            For i = 0 To iPAGE - 1
                '
                PageBLOCKINFO(i).StartAddr = LowestReg + i * MaxRegs
                If i < iPAGE - 1 Then
                    PageBLOCKINFO(i).EndAddr = PageBLOCKINFO(i).StartAddr + (MaxRegs - 1)
                Else
                    PageBLOCKINFO(i).EndAddr = HighestReg
                End If
                'set Blocks to be of Size PageBlockInfo
                ReDim Blocks(0 To PageBLOCKINFO(i).EndAddr - PageBLOCKINFO(i).StartAddr)
                'fill in Blocks 
                For r = PageBLOCKINFO(i).StartAddr To PageBLOCKINFO(i).EndAddr
                    ' Blocks is reused as the buffer for one page of the register image.
                    Blocks(r - PageBLOCKINFO(i).StartAddr) = Values16(r)
                Next
                '
                If MySerialMethod = SerialMethod.SERIAL Then
                    err = modBUS.WriteMultipleSyncRetry(MyDeviceInterface.NodeAddress, PageBLOCKINFO(i).StartAddr, PageBLOCKINFO(i).EndAddr - PageBLOCKINFO(i).StartAddr + 1, Blocks, 8, False, 200)
                ElseIf MySerialMethod = SerialMethod.TCPIP Then
                    Dim tcperr As String = ""
                    err = winTECHForm.WriteMultipleSyncRetry(MyDeviceInterface.NodeAddress, PageBLOCKINFO(i).StartAddr, PageBLOCKINFO(i).EndAddr - PageBLOCKINFO(i).StartAddr + 1, Blocks, 8, 500, tcperr)
                End If
                ' Stops at the first failed block, so later blocks are never sent.
                If err <> classModBUSV2.ErrCode.OK Then
                    Return False
                End If
                ' The progress is the share of blocks sent. For example, 2 of 3 blocks shows
                ' "66.7% done...".
                iPAGECOMPLETE = (((i + 1) / iPAGE) * 100)
                If iPAGECOMPLETE > 100 Then iPAGECOMPLETE = 100
                sFORMATTED = FormatNumber(iPAGECOMPLETE, 1, TriState.True, Nothing, Nothing)

                Status(sFORMATTED & "% done...", clr)

                ' The device gets a 3 second pause between blocks and a 500 ms pause after the
                ' last one.
                If i < iPAGE - 1 Then
                    Threading.Thread.Sleep(3000) ' three second delay
                Else
                    Threading.Thread.Sleep(500)
                End If

            Next
        End If 'End of write operation

        Status("", clr)
        ' In the single-write path, this reports the result of that one write.
        If err = classModBUSV2.ErrCode.OK Then
            '
            Return True
        Else
            Return False
        End If
        '

    End Function

    ''' <summary>
    ''' A row counts as read-only when its column 3 text contains "read only", in any letter case.
    ''' </summary>
    Private Function IsReadOnly(RowNum As Integer) As Boolean

        If InStr(LCase(ToolPanel.GetControlFromPosition(3, RowNum).Text), "read only") Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' A row counts as a category or help row when its column 0 Tag contains "category" or "help",
    ''' in any letter case.
    ''' </summary>
    Private Function IsCategoryRow(RowNum As UInt16) As Boolean

        Dim sHelp As String = LCase(ToolPanel.GetControlFromPosition(0, RowNum).Tag)
        If InStr(sHelp, "category") = 0 And InStr(sHelp, "help") = 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Searches the page's inputs for PostWrite strings. For the input whose Description matches
    ''' ParentParam, the string is read as "changed name|related1=...|related2=...", and each
    ''' related entry contains "high" or "low".
    ''' </summary>
    Private Sub ProcessAffectingParam(ParentParam As String)

        Dim LIMS() As String
        Dim sMSG As String = ""
        Dim Changed As Boolean = False
        Dim affects() As String = {}

        For k As UInt16 = 0 To UBound(MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Category(0).Input)
            sMSG = MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Category(0).Input(k).PostWrite
            If sMSG Is Nothing Then Continue For
            ' When any input's PostWrite contains "[msg]", its text is shown and the method
            ' returns at once. The first five characters are dropped, and each "|" becomes a line
            ' break. This can happen before the matching input is reached.
            If InStr(sMSG.ToLower(), "[msg]") > 0 Then
                sMSG = sMSG.Substring(5, sMSG.Length - 5)
                sMSG = sMSG.Replace("|", vbCrLf)
                MsgBox(sMSG, MsgBoxStyle.Exclamation, MYTITLE)
                Return
            End If
            If LCase(ParentParam) = LCase(MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Category(0).Input(k).Description) Then
                'DO affecting parameter checks
                affects = sMSG.Split("|")

                For rwx As UInt16 = 0 To ToolPanel.RowCount - 1
                    ' A panel row matches when its column 0 label appears in the part before "=".
                    ' The row's column 3 text is split on spaces, with element 0 as the low limit
                    ' and element 2 as the high limit.
                    If InStr(LCase(affects(1).Split("=").ElementAt(0)), LCase(ToolPanel.GetControlFromPosition(0, rwx).Text)) Then
                        Dim sVALS As String = ToolPanel.GetControlFromPosition(3, rwx).Text
                        Dim limits() As String = sVALS.Split(" ")
                        Dim gRW As UInt16 = rwx
                        ' A value outside the limits is replaced with the high or low limit,
                        ' depending on the entry. For the first related entry, Changed is set on
                        ' any match. For the second, it is set only when a value is replaced.
                        If InStr(LCase(affects(1)), "high") Then
                            'check the new high limit
                            If CheckRowInLimits(gRW, limits) = False Then
                                ToolPanel.GetControlFromPosition(2, rwx).Text = limits(2)
                            End If
                            Changed = True
                        ElseIf InStr(LCase(affects(1)), "low") Then
                            If CheckRowInLimits(gRW, limits) = False Then
                                ToolPanel.GetControlFromPosition(2, rwx).Text = limits(0)
                            End If
                            Changed = True
                        End If
                    End If
                    '
                    If InStr(LCase(affects(2).Split("=").ElementAt(0)), LCase(ToolPanel.GetControlFromPosition(0, rwx).Text)) Then
                        Dim sVALS As String = ToolPanel.GetControlFromPosition(3, rwx).Text
                        Dim limits() As String = sVALS.Split(" ")
                        Dim gRW As UInt16 = rwx
                        If InStr(LCase(affects(2)), "high") Then
                            'check the new high limit
                            If CheckRowInLimits(gRW, limits) = False Then
                                ToolPanel.GetControlFromPosition(2, rwx).Text = limits(2)
                                Changed = True
                            End If
                        ElseIf InStr(LCase(affects(2)), "low") Then
                            If CheckRowInLimits(gRW, limits) = False Then
                                ToolPanel.GetControlFromPosition(2, rwx).Text = limits(0)
                                Changed = True
                            End If
                        End If
                    End If
                Next
            End If


        Next
        'Get the names of the affected parameters from TABLE

        LIMS = {affects(1).Split("=").ElementAt(0).Trim(" "), affects(2).Split("=").ElementAt(0).Trim(" ")}

        ' Changed decides which message is shown. Both messages expect affects to hold at least
        ' three pipe-separated parts.
        If Changed And Not affects Is Nothing Then
            sMSG = affects(0) & " has changed and, where necessary, new limits have" & vbCr & _
                "been automatically applied to the following related parameters:" & vbCr & vbCr & _
                LIMS(0) & " and " & LIMS(1) & vbCr & vbCr & _
                "Any automatic changes are shown in red text." & vbCr & vbCr & _
                "Please check and if necessary adjust the limits to your requirements."
            MsgBox("IMPORTANT!" & vbCr & vbCr & sMSG, MsgBoxStyle.Exclamation, MYTITLE)
        Else
            sMSG = affects(0) & " has changed and although the following related parameters:" & vbCr & vbCr & _
                LIMS(0) & " & " & LIMS(1) & " are within limits," & vbCr & vbCr & _
                "please check and if necessary adjust to your requirements."
            MsgBox("IMPORTANT! " & vbCr & vbCr & sMSG, MsgBoxStyle.Exclamation, MYTITLE)
        End If

    End Sub

    ''' <summary>
    ''' Reads the value from column 2 and compares it with Lims(0) and Lims(2), converting those
    ''' strings to numbers. For example, with limits 0 and 100, a value of 120 returns False.
    ''' </summary>
    Private Function CheckRowInLimits(Rw As UInt16, Lims() As String, Optional ByRef Errs As String = "") As Boolean
        Errs = ""
        Try
            Dim val As Single
            ' Text that is not a number returns False and sets Errs to "Value error".
            If Single.TryParse(ToolPanel.GetControlFromPosition(2, Rw).Text, val) Then
                If val < Lims(0) Or val > Lims(2) Then Return False
            Else
                Errs = "Value error"
                Return False
            End If
            Return True

        Catch ex As Exception
            ' An exception also sets "Value error", for example when Lims has fewer than three
            ' elements or a limit is not numeric. The function then ends without an explicit
            ' Return, so it gives False.
            Errs = "Value error"
        End Try

    End Function

    ''' <summary>
    ''' A row is an affecting parameter when its column 0 label equals, in any letter case, the
    ''' Description of an input that has a PostWrite string.
    ''' </summary>
    Private Function IsThisAffectingParam(RowNum As Integer) As Boolean

        Dim PostWrite As String = ""
        Dim Test As String = LCase(ToolPanel.GetControlFromPosition(0, RowNum).Text)

        For j = 0 To UBound(MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Category(0).Input)
            PostWrite = MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Category(0).Input(j).PostWrite
            If Not PostWrite Is Nothing Then
                If LCase(MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Category(0).Input(j).Description) = Test Then
                    Return True
                End If
            End If
        Next
        Return False

    End Function

#End Region

End Class
