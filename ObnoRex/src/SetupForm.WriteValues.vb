' Validates a new value entered for one device register, encodes it according to the register's
' type, and writes it to the device over serial Modbus or TCP/IP. WriteTextValue drives the path:
' it parses a pipe-delimited description, checks the value against its limits, and picks an
' encoder. The encoder can be a REG* helper, GetFormatValue, GetValueToWrite, compiled code or a
' float split into two words, after which WriteTextValue dispatches the write. The two calibration
' types skip the single-register path and go through writeOpt2TcalCode and writeOpt2CalString.
' Those use codetovalue to turn letter codes into tenths and write float pairs to fixed register
' blocks. The Regs array passed in is read for partial-register merges and updated after a
' successful write.
Imports System.Data.OleDb
Imports System.Guid
Imports MQTTnet
Imports ObnoRex.UASInterface
Imports ObnoRex.clsWATTS7302NF
Imports ObnoRex.classModBUSV2
Imports Newtonsoft.Json
Imports System.Management
Partial Public Class SetupForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Expression holds pipe-separated fields: field 0 is the new value, 1 the device register, 2
    ''' the register type text, 3 and 4 the minimum and maximum, and 6 an optional Regs index that
    ''' overrides field 1 when non-empty. Returns the write's ErrCode, or INVALID_WRITE_VALUE after
    ''' showing a message when validation fails.
    ''' </summary>
    Private Function WriteTextValue(ByVal Expression As String, ByVal Regs() As UInt16, Optional ByVal RowChanged As Integer = 0) As classModBUSV2.ErrCode
        Dim sp() As String = Expression.Split("|")
        Dim valueToWrite As String
        Dim minval As String
        Dim maxval As String
        Dim regnum As UInt16
        Dim RegAdd As UInt16, RegDataL As UInt16
        Dim Result As classModBUSV2.ErrCode
        Dim Regt As UASInterface.RegType
        Dim newvaltowrite As String
        Dim newModvaltowrite As UInt16
        Dim newOpt2TValtowrite As String
        Dim newOpt2CalValtowrite As String
        Dim ValueModLoaded As Boolean
        Dim Value2B0Loaded As Boolean
        Dim ValueOpt2TLoaded As Boolean
        Dim ValueOpt2CalLoaded As Boolean
        Dim NewValueIb As UInt16
        Dim IOBtype As UInt16
        Dim DevP As DeviceProperty
        Dim Regtype As UASInterface.RegType
        Dim FloatInts() As UInt16
        Dim DecompoundFU() As UInt16
        Dim DecompoundFUH As UInt16
        Dim DecompoundFUL As UInt16
        Dim RegistersToRead As Integer
        Dim TotalRegistersToRead As Integer
        Dim dat As UInt16
        Dim MaskedDat As UInt16
        Dim FormatString() As String
        Dim DevProp As DeviceProperty
        Dim VarType As UASInterface.RegType
        Dim ResultDec As classModBUSV2.ErrCode()
        Dim ResultOct As classModBUSV2.ErrCode()
        Dim ResultHex As classModBUSV2.ErrCode()
        Dim ResultDual As classModBUSV2.ErrCode()
        Dim ResultHold As classModBUSV2.ErrCode()
        Dim CodeToEval As String
        Dim paramToEval() As String

        ValueModLoaded = False
        ' Throws if field 1 is not a number in 0..65535. Field 6 is read in the final update
        ' whenever the write succeeds, so the expression needs at least seven fields even when
        ' field 6 is empty.
        regnum = CType(sp(1), UInt16)    'this is the register to be written
        'we need to find the data to be written to the device
        'it can be in the format of A0 A1 A2 A3 A4 or AH or AL or string or the RegType or OPT2TCALCODE
        valueToWrite = ""

        ' Any type text containing "format", in any case, becomes FORMAT before the XML lookup.
        ' Text carrying the "<code>" tag becomes CODE, and everything else is resolved by
        ' classXMLReader.GetRegType.
        If InStr(LCase(sp(2)), "format") Then
            Regt = UASInterface.RegType.FORMAT
        Else
            'we need to set the spcific memory loc value to the value
            If InStr(sp(2), "<code>") = 0 Then
                Regt = classXMLReader.GetRegType(sp(2))
            Else
                Regt = RegType.CODE
            End If
        End If
        minval = ""
        maxval = ""
        NewValueIb = 0
        newModvaltowrite = 0
        FloatInts = New UInt16(1) {}
        Select Case Regt
            ' Both calibration types get a dummy value of 0 inside a -1..2 range, so the generic
            ' range check below always passes for them. Their real validation is the check
            ' function applied to the upper-cased entry.
            Case RegType.OPT2TCALCODE
                valueToWrite = CStr(0)
                minval = CStr(-1)
                maxval = CStr(2)
                ValueOpt2TLoaded = checkOpt2TCalCode(sp(0).ToUpper)
                If Not ValueOpt2TLoaded Then
                    MsgBox("New value of " & sp(0) & " is invalid" & vbCr & vbCr & "Aborting write operation", MsgBoxStyle.Exclamation, MYTITLE)
                    Return classModBUSV2.ErrCode.INVALID_WRITE_VALUE
                End If
            Case RegType.OPT2CALSTRING
                valueToWrite = CStr(0)
                minval = CStr(-1)
                maxval = CStr(2)
                ValueOpt2CalLoaded = checkOpt2CalString(sp(0).ToUpper)
                If Not ValueOpt2CalLoaded Then
                    MsgBox("New value of " & sp(0) & " is invalid" & vbCr & vbCr & "Aborting write operation", MsgBoxStyle.Exclamation, MYTITLE)
                    Return classModBUSV2.ErrCode.INVALID_WRITE_VALUE
                End If
            ' For H0, the value and both limits go through REGH0, so the range check compares
            ' converted numbers.
            Case RegType.H0
                valueToWrite = REGH0(sp(0))
                minval = REGH0(sp(3))
                maxval = REGH0(sp(4))
            Case Else
                ' A non-numeric entry becomes Nothing, which the check below rejects. Each limit
                ' is either a number, a "$" reference resolved by GetMinMaxValue against the
                ' current Regs, or, when blank, a ±9999999999 bound that effectively lifts that
                ' side. Example: entry "150" with limits "" and "100" fails the maximum check.
                If IsNumeric(sp(0)) Then
                    valueToWrite = sp(0)
                Else
                    valueToWrite = Nothing
                End If
                If IsNumeric(sp(3)) Then
                    minval = sp(3)
                Else
                    If InStr(sp(3), "$") Then
                        minval = GetMinMaxValue(sp(3), Regs)
                    Else
                        If sp(3) = "" Then
                            minval = "-9999999999"
                        Else
                            minval = Nothing
                        End If

                    End If

                End If
                If IsNumeric(sp(4)) Then
                    maxval = sp(4)
                Else
                    If InStr(sp(4), "$") Then
                        maxval = GetMinMaxValue(sp(4), Regs)
                    Else
                        If sp(4) = "" Then
                            maxval = "9999999999"
                        Else
                            maxval = Nothing
                        End If

                    End If

                End If


        End Select

        ' Values and limits are compared as Single, so "12.5" against "100" is a numeric
        ' comparison, not a text one.
        If valueToWrite Is Nothing Then
            MsgBox("New value of " & sp(0) & " is invalid" & vbCr & vbCr & "Aborting write operation", MsgBoxStyle.Exclamation, MYTITLE)
            Return classModBUSV2.ErrCode.INVALID_WRITE_VALUE
        ElseIf CSng(valueToWrite) < CSng(minval) Then
            MsgBox("New value of " & valueToWrite & " is less than the minimum of " & minval & vbCr & vbCr & "Aborting write operation", MsgBoxStyle.Exclamation, MYTITLE)
            Return classModBUSV2.ErrCode.INVALID_WRITE_VALUE
        ElseIf CSng(valueToWrite) > CSng(maxval) Then
            MsgBox("New value of " & valueToWrite & " is more than the maximum of " & maxval & vbCr & vbCr & "Aborting write operation", MsgBoxStyle.Exclamation, MYTITLE)
            Return classModBUSV2.ErrCode.INVALID_WRITE_VALUE
        End If

        ' On softwarecorf devices, a Fahrenheit entry for register 10 or 11 is converted to
        ' Celsius when IsEDOutputDpOrTemp holds. This happens after range checking, so the limits
        ' apply to the Fahrenheit number. Only branches that encode valueToWrite see the converted
        ' value; the float, SHIFTLEFT and CODE branches read field 0 directly.
        If LCase(MyDeviceInterface.MyDeviceDescription.SpecialFunction) = "softwarecorf" Then
            Select Case regnum
                Case 10, 11
                    If IsEDOutputDpOrTemp(Regs) Then
                        If IsNumeric(sp(0)) And My.Settings.CorF = "°F" Then
                            valueToWrite = DegFtoC(Convert.ToSingle(sp(0)))
                        End If
                    End If
            End Select
        End If

        ' Encodes the validated value into the 16-bit word NewValueIb, or into FloatInts for the
        ' float types. H0 and the two calibration types encode nothing here.
        Select Case Regt
            Case RegType.L0
                NewValueIb = REGB0(valueToWrite)
            Case RegType.L1
                NewValueIb = REGB1(valueToWrite)
            Case RegType.L2
                NewValueIb = REGB2(valueToWrite)
            Case RegType.A0
                NewValueIb = REGA0(valueToWrite)

            Case RegType.A1
                NewValueIb = REGA1(valueToWrite)


            Case RegType.A2
                NewValueIb = REGA2(valueToWrite)

            Case RegType.A3
                NewValueIb = REGA3(valueToWrite)

            Case RegType.A4
                NewValueIb = REGA4(valueToWrite)


            ' AH and AL merge the new byte with the current word, read at field 6 when given, else
            ' at the device register number.
            Case RegType.AH
                If sp(6).Length > 0 Then
                    NewValueIb = REGAH(valueToWrite, Regs, CType(sp(6), UInt16))
                Else
                    NewValueIb = REGAH(valueToWrite, Regs, CType(sp(1), UInt16))
                End If

            Case RegType.AL
                If sp(6).Length > 0 Then
                    NewValueIb = REGAL(valueToWrite, Regs, CType(sp(6), UInt16))
                Else
                    NewValueIb = REGAL(valueToWrite, Regs, CType(sp(1), UInt16))
                End If
            ' FORMAT takes the entered number as the whole register value, with no bit
            ' manipulation.
            Case RegType.FORMAT
                'set the value to be written 
                NewValueIb = CType(valueToWrite, UInt16)
            ' These helpers always read the existing word at the device register number (field 1),
            ' never at field 6.
            Case RegType.H3
                NewValueIb = CType(REGH3(valueToWrite, Regs, CType(sp(1), UInt16)), UInt16)
            Case RegType.H3H
                NewValueIb = CType(REGH3H(valueToWrite, Regs, CType(sp(1), UInt16)), UInt16)
            Case RegType.H4L
                NewValueIb = REGH4L(valueToWrite, Regs, CType(sp(1), UInt16))
            Case RegType.H4H
                NewValueIb = REGH4H(valueToWrite, Regs, CType(sp(1), UInt16))
            Case RegType.H0
            Case RegType.G1
                NewValueIb = REGG1(valueToWrite)
            Case RegType.OPT2CALSTRING
            Case RegType.OPT2TCALCODE
            ' Asks the device interface which concrete type applies given the current Regs, then
            ' encodes through GetValueToWrite; its string result is converted to the UInt16 word.
            Case RegType.VARIABLELETTER
                DevP = New DeviceProperty
                DevP.VariableRegTypeName = sp(2)
                VarType = MyDeviceInterface.GetVariableRegType(DevP, Regs, MyDeviceInterface.MyDeviceDescription)
                NewValueIb = GetValueToWrite(VarType, valueToWrite, Regs, If(sp(6).Length > 0, sp(6), sp(1)))
            ' DAC_PropINT stores the value offset by 200, e.g. 5 becomes 205.
            ' DAC_ANALOGOUTPUT5VOLT stores tenths, e.g. 2.5 becomes 25.
            Case RegType.DAC_PropINT
                NewValueIb = CType(valueToWrite + 200, UInt16)
            Case RegType.DAC_ANALOGOUTPUT5VOLT
                NewValueIb = CType(valueToWrite * 10, UInt16)
            ' TotalRegistersToRead here only holds the Regs index (field 6, else field 1). The
            ' current word is passed so that GetFormatValue replaces just the addressed bit field.
            Case RegType.FORMATTD
                'set the value to be written 
                If sp(6).Length > 0 Then
                    TotalRegistersToRead = CType(sp(6), UInt16)
                Else
                    TotalRegistersToRead = CType(sp(1), UInt16)
                End If
                NewValueIb = CType(GetFormatValue(sp(2), sp(0), CType(Regs(TotalRegistersToRead), UInt32).ToString), UInt16)

            ' Keeps bits 12 to 15 of the current word (61440 is &HF000) and adds the entry times
            ' 1000. Example: current &H3005 and entry 2.5 give 2500 + 12288 = 14788.
            Case RegType.SHIFTLEFT
                MaskedDat = Regs(CType(sp(1), Integer)) And 61440
                NewValueIb = Convert.ToUInt16(sp(0) * 1000)
                NewValueIb = NewValueIb + MaskedDat
            ' Field 2, minus its "<code>" tag, is compiled and run with field 0 as its only
            ' argument; the returned value becomes the register word.
            Case RegType.CODE
                paramToEval = Split(Expression, "|")
                CodeToEval = Replace(paramToEval(2), "<code>", "")
                Dim params(0) As String
                params(0) = sp(0)
                NewValueIb = CompileAndRunCode(CodeToEval, Nothing, params)
            ' FLOATB0B1 follows the device's register order. The INCR variants always pass the
            ' output words in the HIFIRST order and the DECR variants in the opposite order, which
            ' fixes which FloatInts element holds which half.
            Case RegType.FLOATB0B1
                If MyDeviceInterface.MyDeviceDescription.RegisterOrder = RegOrder.HIFIRST Then
                    MyDeviceInterface.floattoints(sp(0), FloatInts(1), FloatInts(0))
                Else
                    MyDeviceInterface.floattoints(sp(0), FloatInts(0), FloatInts(1))
                End If
            Case RegType.FLOATB0B1_ENDINCR
                MyDeviceInterface.floattoints(sp(0), FloatInts(1), FloatInts(0))
            Case RegType.FLOATB0B1_ENDDECR
                MyDeviceInterface.floattoints(sp(0), FloatInts(0), FloatInts(1))
            Case RegType.FLOATB0B1_STARTINCR
                MyDeviceInterface.floattoints(sp(0), FloatInts(1), FloatInts(0))
            Case RegType.FLOATB0B1_STARTDECR
                MyDeviceInterface.floattoints(sp(0), FloatInts(0), FloatInts(1))
        End Select


        ' FLOATB0B1 and the END variants go out as one two-register write. The START variants use
        ' two single writes at Regnum and Regnum+1, and the second is tried only if the first
        ' returned OK. INCR sends FloatInts(0) first and DECR sends FloatInts(1) first. Result
        ' comes from the last write tried.
        If MySerialMethod = SerialMethod.SERIAL Then
            Select Case Regt
                Case RegType.FLOATB0B1
                    Result = UASInterface.modBUS.WriteMultipleSyncRetry(MyDeviceInterface.NodeAddress, Regnum, CUShort(2), FloatInts, 3)
                Case RegType.FLOATB0B1_ENDINCR, RegType.FLOATB0B1_ENDDECR
                    Result = UASInterface.modBUS.WriteMultipleSyncRetry(MyDeviceInterface.NodeAddress, Regnum, CUShort(2), FloatInts, 3)
                Case RegType.FLOATB0B1_STARTINCR
                    ReDim ResultDec(1)
                    ResultDec(0) = UASInterface.modBUS.WriteSyncRetry(MyDeviceInterface.NodeAddress, Regnum, FloatInts(0))
                    If ResultDec(0) = classModBUSV2.ErrCode.OK Then
                        ResultDec(1) = UASInterface.modBUS.WriteSyncRetry(MyDeviceInterface.NodeAddress, Regnum + 1, FloatInts(1))
                        Result = ResultDec(1)
                    Else
                        Result = ResultDec(0)
                    End If
                Case RegType.FLOATB0B1_STARTDECR
                    ReDim ResultDec(1)
                    ResultDec(0) = UASInterface.modBUS.WriteSyncRetry(MyDeviceInterface.NodeAddress, Regnum, FloatInts(1))
                    If ResultDec(0) = classModBUSV2.ErrCode.OK Then
                        ResultDec(1) = UASInterface.modBUS.WriteSyncRetry(MyDeviceInterface.NodeAddress, Regnum + 1, FloatInts(0))
                        Result = ResultDec(1)
                    Else
                        Result = ResultDec(0)
                    End If
                Case RegType.H0
                Case RegType.OPT2CALSTRING
                    ' The calibration writers send their own register blocks; the register number
                    ' from field 1 is not used for them.
                    Result = writeOpt2CalString(sp(0).ToUpper)
                Case RegType.OPT2TCALCODE
                    Result = writeOpt2TcalCode(sp(0).ToUpper)
                Case Else
                    Result = UASInterface.modBUS.WriteSyncRetry(MyDeviceInterface.NodeAddress, Regnum, NewValueIb)
            End Select
        ElseIf MySerialMethod = SerialMethod.TCPIP Then
            ' Same dispatch over TCP/IP through winTECHForm, which takes an explicit count of 3 on
            ' every write. Multi-register writes also get a trailing 200 or 500 depending on the
            ' float variant.
            Select Case Regt
                Case RegType.FLOATB0B1
                    Result = winTECHForm.WriteMultipleSyncRetry(MyDeviceInterface.NodeAddress, Regnum, CUShort(2), FloatInts, 3, 200)
                Case RegType.FLOATB0B1_ENDINCR, RegType.FLOATB0B1_ENDDECR
                    Result = winTECHForm.WriteMultipleSyncRetry(MyDeviceInterface.NodeAddress, Regnum, CUShort(2), FloatInts, 3, 500)
                Case RegType.FLOATB0B1_STARTINCR
                    ReDim ResultHex(1)
                    ResultHex(0) = winTECHForm.WriteRegisterSyncRetry(MyDeviceInterface.NodeAddress, Regnum, FloatInts(0), 3)
                    If ResultHex(0) = classModBUSV2.ErrCode.OK Then
                        ResultHex(1) = winTECHForm.WriteRegisterSyncRetry(MyDeviceInterface.NodeAddress, Regnum + 1, FloatInts(1), 3)
                        Result = ResultHex(1)
                    Else
                        Result = ResultHex(0)
                    End If
                Case RegType.FLOATB0B1_STARTDECR
                    ReDim ResultHex(1)
                    ResultHex(0) = winTECHForm.WriteRegisterSyncRetry(MyDeviceInterface.NodeAddress, Regnum, FloatInts(1), 3)
                    If ResultHex(0) = classModBUSV2.ErrCode.OK Then
                        ResultHex(1) = winTECHForm.WriteRegisterSyncRetry(MyDeviceInterface.NodeAddress, Regnum + 1, FloatInts(0), 3)
                        Result = ResultHex(1)
                    Else
                        Result = ResultHex(0)
                    End If
                Case RegType.H0
                Case RegType.OPT2CALSTRING
                    Result = winTECHForm.writeOpt2CalString(sp(0).ToUpper)
                Case RegType.OPT2TCALCODE
                    Result = winTECHForm.writeOpt2TcalCode(sp(0).ToUpper)
                Case Else
                    Result = winTECHForm.WriteRegisterSyncRetry(MyDeviceInterface.NodeAddress, Regnum, NewValueIb, 3)
            End Select

        End If

        ' On success, the encoded word is stored in Regs at the same index used for lookups (field
        ' 6, else the register number), so later partial-register merges start from it.
        If Result = classModBUSV2.ErrCode.OK Then
            If sp(6).Length > 0 Then
                Regs(Convert.ToUInt16(sp(6))) = NewValueIb
            Else
                Regs(Regnum) = NewValueIb
            End If

        End If
        Return Result

    End Function
    ''' <summary>
    ''' Reads only the first character of calcode as a code in tenths, splits the float into two
    ''' words, and writes them to registers 4212 and 4213 through the serial Modbus object. Example:
    ''' "C" gives 2, so 0.2 is written.
    ''' </summary>
    Private Function writeOpt2TcalCode(ByVal calcode As String) As classModBUSV2.ErrCode
        Dim tcal As Single
        Dim Result As classModBUSV2.ErrCode

        Dim dat(1) As UInt16
        tcal = codetovalue(calcode) / 10
        MyDeviceInterface.floattoints(CStr(tcal), dat(1), dat(0))

        Result = UASInterface.modBUS.WriteMultipleSyncRetry(MyDeviceInterface.NodeAddress, CUShort(4212), CUShort(2), dat, 3, True)

        Return Result

    End Function
    ''' <summary>
    ''' calstring needs at least 12 characters. Character 0 is a digit selecting the probe node,
    ''' character 1 is a trim code, and characters 2 to 11 are offset codes for ten reference
    ''' temperatures. Steps run in order: node select to register 136, the trim float to 4210 and
    ''' 4211, then the table. A failure in either of the first two stops the sequence and reports
    ''' INVALID_WRITE_VALUE instead of the transport error.
    ''' </summary>
    Private Function writeOpt2CalString(ByVal calstring As String) As classModBUSV2.ErrCode
        ' dim calstring write codes
        Dim i As Integer
        Dim StartReg As Integer
        Dim probelist As Single
        Dim result As classModBUSV2.ErrCode
        Dim probeNode As Integer
        Dim tempProbe() As Single
        Dim NewCalCode() As Single
        Dim customRegs() As UInt16
        Dim tcal As Single
        Dim dataToWrite(1) As UInt16

        ' Integer.Parse throws FormatException if the first character is not a digit.
        probeNode = Integer.Parse(calstring(0))
        tcal = codetovalue(calstring(1)) / 10
        MyDeviceInterface.floattoints(CStr(tcal), dataToWrite(1), dataToWrite(0))
        ' Ten fixed reference temperatures, paired by position with offset characters 2 to 11.
        tempProbe = New Single() {-40, -30, -20, -10, 0, 20, 40, 60, 80, 90}
        NewCalCode = New Single(9) {}


        result = UASInterface.modBUS.WriteSyncRetry(MyDeviceInterface.NodeAddress, 136, CUShort(probeNode))
        If result <> ErrCode.OK Then
            Return ErrCode.INVALID_WRITE_VALUE
        End If

        result = UASInterface.modBUS.WriteMultipleSyncRetry(MyDeviceInterface.NodeAddress, CUShort(4210), CUShort(2), dataToWrite, 3, True)
        If result <> ErrCode.OK Then
            Return ErrCode.INVALID_WRITE_VALUE
        End If


        ' Forty registers, four per reference point: the reference as a float (two words), then
        ' the corrected value as a float (two words).
        customRegs = New UInt16(39) {}

        For i = 1 To 10
            StartReg = 0 + ((i - 1) * 4)
            ' floattoints fills dataToWrite(1) then dataToWrite(0), and the table stores element 0
            ' first, the same word order used for the trim write above.
            MyDeviceInterface.floattoints(CStr(tempProbe(i - 1)), dataToWrite(1), dataToWrite(0))
            customRegs(StartReg) = dataToWrite(0)
            customRegs(StartReg + 1) = dataToWrite(1)

            ' The corrected value is the reference plus the code's tenths. Example: i = 3 uses
            ' StartReg 8, reference -20 and character 4; a 'B' (1) gives -19.9.
            NewCalCode(i - 1) = tempProbe(i - 1) + codetovalue(calstring(i + 1)) / 10

            MyDeviceInterface.floattoints(CStr(NewCalCode(i - 1)), dataToWrite(1), dataToWrite(0))
            customRegs(StartReg + 2) = dataToWrite(0)
            customRegs(StartReg + 3) = dataToWrite(1)

        Next


        ' The whole table goes out in one 40-register write starting at 4001, and its ErrCode is
        ' returned unchanged.
        result = UASInterface.modBUS.WriteMultipleSyncRetry(MyDeviceInterface.NodeAddress, CUShort(4001), CUShort(40), customRegs, 3, True)
        Return result
    End Function
    ''' <summary>
    ''' Maps the first character to a signed step. Characters below 79 count up from 'A', so 'A' to
    ''' 'N' give 0 to 13; characters from 79 count down to -1 at 'Z' (90), so 'O' gives -12. Callers
    ''' upper-case their input because a lowercase letter lands in the negative branch. An empty
    ''' string makes AscW throw.
    ''' </summary>
    Function codetovalue(ByVal code As String) As Integer
        Dim a As Integer
        Dim acv As Integer
        a = AscW(code)
        acv = 0
        If a >= 79 Then
            acv = (91 - a) * -1
        Else
            acv = a - 65
        End If

        Return acv
    End Function

    ''' <summary>
    ''' Sums 2^i for each bit from BitFrom to ToBit inclusive; e.g. 4 to 7 gives 240 (&amp;HF0). If
    ''' BitFrom exceeds ToBit, the loop is empty and the mask is 0.
    ''' </summary>
    Private Function GetMaskVal(ByVal BitFrom As UInt16, ByVal ToBit As UInt16) As UInt16
        Dim BitIndex As Integer
        Dim MaskVal As UInt16 = 0
        For BitIndex = BitFrom To ToBit
            MaskVal = MaskVal + 2 ^ BitIndex
        Next
        Return MaskVal
    End Function

    ''' <summary>
    ''' Returns the new register word as text for a "bits" spec, the shifted value for a "shiftleft"
    ''' spec, or Nothing otherwise; "bits" is tested first.
    ''' </summary>
    Private Function GetFormatValue(ByVal FormatSt As String, ByVal NewVal As String, Optional ByVal CurrentRegVal As String = Nothing) As String
        'double check if it has "format" word
        Dim ValBits() As String
        Dim StBits As Integer
        Dim EndBits As Integer
        Dim FinalString As String
        Dim FinalNumVal As UInt16
        Dim ShiftLeftSt As String
        Dim ParentIndex As UInt16
        Dim ParentEndIndex As UInt16
        Dim ParamToShift As String
        Dim ShiftLeftValue() As Char = {" "c}
        Dim MaskVal As UInt16

        ' The second space-separated token, minus its last character, must read start-end; e.g.
        ' "4-7)" gives 4 and 7. Those bits are cleared in the current word and the new value,
        ' shifted to the start bit, is ORed in. Example: current 4660 (&H1234), bits 4-7, new 9:
        ' clearing gives 4612, 9<<4 is 144, and the result is 4756 (&H1294).
        If InStr(LCase(FormatSt), "bits") Then
            FinalString = Split(FormatSt, " ").ElementAt(1)
            FinalString = FinalString.Substring(0, FinalString.Length - 1)
            StBits = CInt(Split(FinalString, "-").ElementAt(0))
            EndBits = CInt(Split(FinalString, "-").ElementAt(1))
            MaskVal = Convert.ToUInt16(CurrentRegVal) And (Not GetMaskVal(CType(StBits, UInt16), CType(EndBits, UInt16)))
            CurrentRegVal = MaskVal.ToString

            FinalNumVal = CInt(NewVal) << (StBits)
            FinalNumVal = FinalNumVal Or Convert.ToUInt16(CurrentRegVal)
            FinalString = CStr(FinalNumVal)
            Return FinalString
        Else
            ' The shift count is the second space-separated token between the first "(" and ")",
            ' so the parentheses must contain a space. Example: a body of "x 4" with NewVal 3
            ' returns 48.
            If InStr(LCase(FormatSt), "shiftleft") Then
                'deviceclass is shiftleft
                'the format should be shiftleft(16)
                'this will shift everything to the left
                'value vs value * 10^16
                'the value should not be going beyound the 16 bits
                'First we should get the index of open and close parentheses
                ParentIndex = FormatSt.IndexOf("(")
                ParentEndIndex = FormatSt.IndexOf(")")
                'ParamToShift = shiftleft(X)
                ParamToShift = FormatSt.Substring(ParentIndex + 1, (ParentEndIndex - ParentIndex) - 1)
                'shift the newvalue by X
                NewVal = CLng(NewVal) << (CInt(ParamToShift.Split(ShiftLeftValue).ElementAt(1)))
                Return NewVal
            Else
                Return Nothing


            End If
        End If



    End Function
    ''' <summary>
    ''' Encodes a value for a register type resolved at run time. AL and AH keep the other byte of
    ''' Regs(RegNum). Types not listed return an empty string.
    ''' </summary>
    Private Function GetValueToWrite(ByVal Rt As UASInterface.RegType, ByVal NewValue As String, ByVal Regs() As UInt16, ByVal RegNum As UInt16) As String
        Dim vw As String = ""
        ' The A and L encoders widen their word to UInt32 before formatting. FORMAT returns the
        ' entry unchanged, so the caller's conversion treats it as the whole word, and G1's result
        ' is used as returned.
        Select Case Rt
            Case RegType.A0
                vw = CType(REGA0(NewValue), UInt32).ToString
            Case RegType.A1
                vw = CType(REGA1(NewValue), UInt32).ToString
            Case RegType.A2
                vw = CType(REGA2(NewValue), UInt32).ToString
            Case RegType.A3
                vw = CType(REGA3(NewValue), UInt32).ToString
            Case RegType.A4
                vw = CType(REGA4(NewValue), UInt32).ToString
            Case RegType.AL
                vw = REGAL(NewValue, Regs, RegNum).ToString
            Case RegType.L0
                vw = CType(REGB0(NewValue), UInt32).ToString
            Case RegType.L1
                vw = CType(REGB1(NewValue), UInt32).ToString
            Case RegType.L2
                vw = CType(REGB2(NewValue), UInt32).ToString
            Case RegType.AH
                vw = REGAH(NewValue, Regs, RegNum).ToString
            Case RegType.FORMAT
                vw = NewValue
            Case RegType.G1
                vw = REGG1(NewValue)
        End Select
        Return vw
    End Function

End Class
