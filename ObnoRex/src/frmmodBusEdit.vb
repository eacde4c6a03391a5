' Provides a form for reading and writing one Modbus register as a 16-bit, 32-bit, float or hex
' value. The read and write clicks do not talk to the device themselves. They fill the shared
' MainForm.WritePending request, raise its ReadPending or WritePending flag and disable the
' buttons. Results come back through the GotData event, whose handler decodes the returned
' register array using the form's type, sign, divisor and word-order choices and shows the text in
' txtVAL. The type radio handler enables only the option groups that apply to the chosen type.
Imports System.Text


Public Class frmmodBusEdit

    ''' <summary>
    ''' Register number parsed from txtREG by both button handlers; TryParse leaves it 0 when the
    ''' text is not a valid UInt16.
    ''' </summary>
    Private Reg As UInt16
    Private WriteVal As UInt16

    Public Event GotData(mData As Object)

    ''' <summary>
    ''' Expects mData to be an array with an error code at index 0, the start register at index 2
    ''' and the register array at index 3. The start register also serves as the index into that
    ''' array, so the array must cover that position, and the next one for two-word types. If no
    ''' sign or word-order option matches, txtVAL keeps the "--.--" placeholder.
    ''' </summary>
    Public Sub DataReceived(mData As Object) Handles Me.GotData

        Dim mErr As classModBUSV2.ErrCode
        Dim mReg() As UInt16
        Dim mStartReg As UInt16
        Dim mSt As String = "--.--"
        Dim i, val As UInt16
        Dim mValRegs(1) As UInt16
        Dim mcModbus As New classModBUSV2
        Dim NumberOffFloatDPs As Byte


        mErr = CInt(mData(0))
        mReg = mData(3)
        mStartReg = CUInt(mData(2))

        ' The list position, not the item text, gives the number of decimal places used for float
        ' display.
        NumberOffFloatDPs = comboDPS.SelectedIndex


        If radbtn16Bit.Checked Then

            'get a value for register passed
            val = mReg(mStartReg)

            If radbtnUnsigned.Checked Then
                ' Both the divisor's value and its list position are passed, so the order of the
                ' divide list matters to GetValue.
                mSt = mcModbus.GetValue(val, classModBUSV2.SignedUnsigned.UNSIGNED, CUShort(comboDIVIDE.SelectedItem), CByte(comboDIVIDE.SelectedIndex), False, 1)
            ElseIf radbtnSigned.Checked Then
                mSt = mcModbus.GetValue(val, classModBUSV2.SignedUnsigned.SIGNED, CUShort(comboDIVIDE.SelectedItem), CByte(comboDIVIDE.SelectedIndex), False, 1)
            End If

        ElseIf radbtn32Bit.Checked Then
            'get both 32 bit register values and pass 

            If radLOFIRST.Checked Then
                ' mValRegs(0) always ends up as the low word and mValRegs(1) as the high word;
                ' with HI first, the register at the start address is the high word.
                mValRegs(0) = mReg(mStartReg)
                mValRegs(1) = mReg(mStartReg + 1)
            ElseIf radHIFIRST.Checked Then
                mValRegs(1) = mReg(mStartReg)
                mValRegs(0) = mReg(mStartReg + 1)
            End If

            If radbtnUnsigned.Checked Then
                mSt = mcModbus.Get32BitValue(mValRegs(1), mValRegs(0), classModBUSV2.SignedUnsigned.UNSIGNED, CUShort(comboDIVIDE.SelectedItem), CByte(comboDIVIDE.SelectedIndex))
            ElseIf radbtnSigned.Checked Then
                mSt = mcModbus.Get32BitValue(mValRegs(1), mValRegs(0), classModBUSV2.SignedUnsigned.SIGNED, CUShort(comboDIVIDE.SelectedItem), CByte(comboDIVIDE.SelectedIndex))
            End If


        ElseIf radbtnFloat.Checked Then
            'send the two register values in the order LO HI and it returns the float

            If radLOFIRST.Checked Then
                mSt = MyDeviceInterface.REGFLOAT_LO_WORD_FIRST(mStartReg, mReg, NumberOffFloatDPs)
            ElseIf radHIFIRST.Checked Then
                mSt = MyDeviceInterface.REGFLOAT_HI_WORD_FIRST(mStartReg, mReg, NumberOffFloatDPs)
            End If

        ElseIf radbtnHex.Checked Then
            'get a value for register passed
            mSt = Hex(mReg(mStartReg))

        End If

        txtVAL.Text = mSt

    End Sub

    ''' <summary>
    ''' Enables or disables the read and write buttons together; both handlers turn them off when
    ''' they queue a request.
    ''' </summary>
    Public Sub Buttons(ByVal Enable As Boolean)
        btnWRITE.Enabled = Enable
        btnREAD.Enabled = Enable
    End Sub
    Private Sub btnWRITE_Click(sender As Object, e As EventArgs) Handles btnWRITE.Click

        'Writes the selected register with a value
        'write based on 16-bit, 32-bit, float value
        Dim AddressError As Boolean = False
        Dim WriteStringHI As String = ""
        Dim WriteStringLO As String = ""
        Dim WriteStringMidway As String = ""
        Dim answer As UASInterface
        Dim TmpReg As UInt16
        Dim FloatHI As UInt16
        Dim FloatLO As UInt16

        'checks register and value
        If Not UInt16.TryParse(txtREG.Text, Reg) Or Not IsNumeric(txtVAL.Text) Then
            AddressError = True
        Else
            Try
                ' Only a failed write calls Buttons(True) here; otherwise the buttons stay off
                ' until the caller re-enables them.
                Call Buttons(False)
                Call Status("Writing...")
                If radbtn16Bit.Checked Then
                    MainForm.WritePending.NumRegs = 1
                    ' Scales the typed value up by the divisor, the inverse of the read path. A
                    ' negative result is stored as 16-bit two's complement: -5 with divisor 10
                    ' gives -50, then 65536 - 50 = 65486.
                    WriteStringLO = (txtVAL.Text * comboDIVIDE.SelectedItem)

                    If CDbl(txtVAL.Text) < 0 Then
                        WriteStringLO = CInt(65536 + CDbl(WriteStringLO))
                    End If

                ElseIf radbtn32Bit.Checked Then
                    MainForm.WritePending.NumRegs = 2
                    WriteStringMidway = (txtVAL.Text * comboDIVIDE.SelectedItem)

                    ' A negative result wraps to 32-bit two's complement, so -1 becomes
                    ' 4294967295, which splits into 65535 and 65535.
                    If CDbl(WriteStringMidway) < 0 Then
                        WriteStringMidway = CLng(4294967296 + CDbl(WriteStringMidway))
                    End If

                    ' Splits the value into words by integer division by 65536: 100000 gives a
                    ' high word of 1 and a low word of 100000 - 65536 = 34464.
                    WriteStringHI = CLng(WriteStringMidway) \ 65536
                    WriteStringLO = CDbl(WriteStringMidway) - (CDbl(WriteStringHI) * 65536)

                ElseIf radbtnFloat.Checked Then
                    MainForm.WritePending.NumRegs = 2

                    WriteStringMidway = txtVAL.Text
                    answer = New UASInterface
                    ' The float's two words come back through FloatLO and FloatHI and are sent as
                    ' text; the divisor is not applied on this path.
                    answer.floattoints(WriteStringMidway, FloatLO, FloatHI)
                    WriteStringLO = CStr(FloatLO)
                    WriteStringHI = CStr(FloatHI)

                    answer = Nothing

                ElseIf radbtnHex.Checked Then
                    MainForm.WritePending.NumRegs = 1
                    ' Hex text is parsed in base 16 straight into one register; a value above FFFF
                    ' throws and lands in the Catch.
                    WriteStringLO = CStr(System.Convert.ToUInt16(txtVAL.Text, 16))
                End If

                If MainForm.WritePending.NumRegs = 2 Then
                    If radLOFIRST.Checked Then
                        MainForm.WritePending.LoValue = WriteStringLO
                        If Not String.IsNullOrEmpty(WriteStringHI) Then
                            MainForm.WritePending.HiValue = WriteStringHI
                        End If
                    ElseIf radHIFIRST.Checked Then
                        ' With the high word first, the words are swapped, so the high word
                        ' travels in LoValue and the low word in HiValue.
                        TmpReg = WriteStringLO
                        MainForm.WritePending.LoValue = WriteStringHI
                        MainForm.WritePending.HiValue = TmpReg
                    End If
                Else
                    MainForm.WritePending.LoValue = WriteStringLO
                End If

                ' The pending flag is set last, after the sender, register and values are filled
                ' in, so a raised flag always marks a complete request.
                MainForm.WritePending.Sender = Me
                MainForm.WritePending.WriteReg = Reg
                MainForm.WritePending.Absolute = True
                MainForm.WritePending.WritePending = True


            Catch ex As Exception
                ' Any conversion failure above lands here, such as an overflowing CInt/CLng or
                ' unparsable hex text.
                AddressError = True
                Call Buttons(True)
            End Try
        End If

        If AddressError Then MsgBox("Error detected with register/value. Ignoring write.", MsgBoxStyle.Exclamation, MYTITLE)

    End Sub

    Private Sub btnREAD_Click(sender As Object, e As EventArgs) Handles btnREAD.Click

        Dim AddressError As Boolean = False


        If UInt16.TryParse(txtREG.Text, Reg) Then
            Call Buttons(False)
            txtVAL.Text = "--.--"
            Call Status("Reading...")
            MainForm.WritePending.Sender = Me
            MainForm.WritePending.ReadReg = Convert.ToUInt16(txtREG.Text)

            ' Two-word types request two registers so that DataReceived can read mStartReg + 1.
            If radbtn32Bit.Checked Or radbtnFloat.Checked Then
                MainForm.WritePending.ReadLength = 2
            Else
                MainForm.WritePending.ReadLength = 1
            End If

            MainForm.WritePending.ReadPending = True

        Else

            ' Unlike the write path, a bad register here is reported in red on the status label
            ' instead of in a message box.
            AddressError = True

        End If


        If AddressError Then Call Status("Error with register or value", Color.Red)


    End Sub

    Public Sub Status(Txt As String, Optional Col As Color = Nothing)
        ' Color is a structure, so an omitted colour arrives as its default value, and that
        ' default is turned into black.
        If Col = Nothing Then Col = Color.Black
        lblSTATUS.ForeColor = Col
        lblSTATUS.Text = Txt
    End Sub

    Private Sub frmmodBusEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Call Status("Idle")
        ' Selects the first divisor and decimal-place entries so that SelectedItem and
        ' SelectedIndex are set before any read or write.
        comboDIVIDE.SelectedIndex = 0
        comboDPS.SelectedIndex = 0

    End Sub

    Private Sub btnCLOSE_Click(sender As Object, e As EventArgs) Handles btnCLOSE.Click

    End Sub

    ''' <summary>
    ''' Runs both for the radio being unchecked and for the one being checked; because it reads the
    ''' current Checked states, each of these events sets the same groups. Float disables sign and
    ''' divisor because its words are written without scaling, and hex disables every option group.
    ''' </summary>
    Private Sub BaseTypeRadButtonCheckChanged(sender As Object, e As EventArgs) Handles radbtnHex.CheckedChanged, radbtn16Bit.CheckedChanged, radbtn32Bit.CheckedChanged, radbtnFloat.CheckedChanged


        'find which has been pressed and update the UI.
        If radbtn16Bit.Checked Then

            groupFloatDPs.Enabled = False
            groupWORDORDER.Enabled = False
            groupSIGN.Enabled = True
            groupDIV.Enabled = True

        ElseIf radbtn32Bit.Checked Then

            groupFloatDPs.Enabled = False
            groupWORDORDER.Enabled = True
            groupSIGN.Enabled = True
            groupDIV.Enabled = True

        ElseIf radbtnFloat.Checked Then

            groupFloatDPs.Enabled = True
            groupWORDORDER.Enabled = True
            groupSIGN.Enabled = False
            groupDIV.Enabled = False

        ElseIf radbtnHex.Checked Then

            groupFloatDPs.Enabled = False
            groupWORDORDER.Enabled = False
            groupSIGN.Enabled = False
            groupDIV.Enabled = False

        End If

    End Sub
End Class
