Imports System.ComponentModel
Imports System.Threading
Imports AxMBSLAVEV7Lib

''' <summary>
''' Presents the device's registers to other Modbus TCP masters by copying them into a Modbus slave
''' control that this form hosts. ConnectSlave opens the slave and zeroes its registers. While
''' chkREADREGS is ticked, BackGroundSlave polls the device over serial or TCP and writes each value
''' into the slave, reporting back to the UI thread through numeric progress codes.
''' MessageTransaction logs each request a master makes. It forwards a single-register write to the
''' device, either at once or, while polling runs, through the shared WritePending record that the
''' worker picks up between reads. Registers 3000 and 3001 are never sent to the device: they set
''' the start and length of the user-defined block.
''' </summary>
Public Class frmmodBUSSLAVE

    'Disable close button on system menu and the X top right of the form
    Private Const CP_NOCLOSE_BUTTON As Integer = &H200
    ''' <summary>
    ''' CP_NOCLOSE_BUTTON is added to the window class style, which removes the close box and the
    ''' system-menu Close item. The only way out is btnCLOSE, and it stops polling before hiding the
    ''' form.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim myCp As CreateParams = MyBase.CreateParams
            myCp.ClassStyle = myCp.ClassStyle Or CP_NOCLOSE_BUTTON
            Return myCp
        End Get
    End Property

    Friend MySlaveInfo As SlaveInfo
    Private LedFlashCounter As Byte = 0
    Private LedAppFlashCounter As Byte = 0
    ''' <summary>
    ''' The worker reads this field, so chkREADREGS_CheckedChanged locks the two radio buttons that
    ''' set it for as long as polling runs.
    ''' </summary>
    Private MyUpdateType As UpdateType = UpdateType.MAINREGS
    ''' <summary>
    ''' This record is shared between the UI thread (MessageTransaction, ProgressChanged) and the
    ''' worker thread. The Pending flag hands a master's write to the worker to send between block
    ''' reads.
    ''' </summary>
    Private WritePending As WriteRegPending
    ''' <summary>
    ''' MainRegsFrom and MainRegsTo are filled by refreshregsInfo with one inclusive range per
    ''' main-page block, indexed in step with each other.
    ''' </summary>
    Private MainRegsFrom() As Integer
    Private MainRegsTo() As Integer
    ''' <summary>
    ''' UserRegsStart and UserRegsLength are set only when UpdateReg3000 or UpdateReg3001 succeeds.
    ''' They are the device range copied in USERDEFINEDREGS mode.
    ''' </summary>
    Private UserRegsStart As Integer
    Private UserRegsLength As Integer
    ''' <summary>
    ''' While this is True, the TextChanged handlers leave the register boxes alone. Text written by
    ''' code therefore does not turn them red or enable Apply the way a user edit does.
    ''' </summary>
    Private FromMaster As Boolean = True
    Public SlaveNode As Integer = 1
    ''' <summary>
    ''' MyInterface holds the handle from ConnectTCP and Data1 holds the one from CreateModbusData.
    ''' DisconnectSlave releases both.
    ''' </summary>
    Private MyInterface As Long
    Private Data1 As Long
    Private Port As Integer
    Public SlaveConnected As Boolean = False

    Structure SlaveInfo
        Dim RegFrom As Integer
        Dim RegTo As Integer
    End Structure
    Enum UpdateType
        USERDEFINEDREGS = 1
        MAINREGS = 2
    End Enum

    Private Sub modBUSSLAVE_DataWrittenFromMaster(sender As Object, e As _DMbSlaveV7Events_DataWrittenFromMasterEvent) Handles modBUSSLAVE.DataWrittenFromMaster
    End Sub
    ''' <summary>
    ''' Makes up to three attempts, and each attempt is itself a retrying call to the serial or TCP
    ''' driver, chosen by MySerialMethod. The loop leaves on the first OK, sleeping the device's
    ''' inter-packet delay after each failed attempt, and returns the last error code.
    ''' </summary>
    Private Function WriteRegister(ByVal Wp As WriteRegPending) As classModBUSV2.ErrCode
        Dim i As Byte
        Dim Err As classModBUSV2.ErrCode
        For i = 1 To 3
            If MySerialMethod = SerialMethod.SERIAL Then
                Err = UASInterface.modBUS.WriteSyncRetry(MyDeviceInterface.NodeAddress, Wp.Address, CUShort(Wp.Value), False, 2, 200, Nothing)
            ElseIf MySerialMethod = SerialMethod.TCPIP Then
                Err = winTECHForm.WriteRegisterSyncRetry(MyDeviceInterface.NodeAddress, Wp.Address, Wp.Value, 2)
            End If
            If Err = classModBUSV2.ErrCode.OK Then Exit For
            Thread.Sleep(CInt(MyDeviceInterface.MyDeviceDescription.InterPacketDelaymS))
        Next
        Return Err
    End Function
    Private Sub modBUSSLAVE_MessageTransaction(sender As Object, e As EventArgs) Handles modBUSSLAVE.MessageTransaction
        Dim InstructionSet As Integer
        Dim MsgLength As Integer
        Dim LastOffset As Integer
        Dim WriteValue As Integer
        Dim Msg As String = ""

        ' LedFlashCounter is reset so that every request restarts the green flash of four ticks,
        ' even if a flash is already running.
        MsgLength = modBUSSLAVE.GetReceiveMsgLength
        LedFlashCounter = 0
        tmrFLASHLED.Start()
        ' The offsets follow the Modbus TCP frame: the 7-byte header ends with the unit ID at byte
        ' 6, the function code is byte 7, and bytes 8 and 9 are the big-endian start address.
        Dim UnitID As Integer = modBUSSLAVE.GetReceiveByte(6)
        InstructionSet = modBUSSLAVE.GetReceiveByte(7)
        Dim StartRegister As Integer = modBUSSLAVE.GetReceiveByte(8) * 256 + modBUSSLAVE.GetReceiveByte(9)

        Select Case InstructionSet
            Case 3  'Read holding registers
                ' Only the low byte of the quantity is taken, which covers the 125-register limit
                ' of a read. A read of 10 registers from 100 gives LastOffset 9 and the text "100
                ' to 109".
                LastOffset = modBUSSLAVE.GetReceiveByte(11) - 1
                Msg = "Read hold'reg's " & StartRegister & " to " & StartRegister + LastOffset
                Call UpdateMasterMsg(Msg)

            Case 6    'Write holding register
                ' For function 6, bytes 10 and 11 hold the value, high byte first. For example, 1
                ' and 44 give 1*256+44 = 300.
                WriteValue = modBUSSLAVE.GetReceiveByte(10) * 256 + modBUSSLAVE.GetReceiveByte(11)
                Msg = "Write hold'reg. " & StartRegister & " with " & WriteValue
                Call UpdateMasterMsg(Msg)

                WritePending.Address = StartRegister
                WritePending.Value = WriteValue
                WritePending.NumberTries = 0
                ' With no polling running, nothing else is on the device bus, so the write is made
                ' here on the UI thread. Otherwise the record is marked pending and the worker
                ' sends it after its current block.
                If Not BackGroundSlave.IsBusy Then  'Do it myself to avoid race conditions
                    WritePending.Pending = False
                    ' Writes to 3000 or 3001 only reconfigure the user-defined block in the slave
                    ' itself. All other addresses go to the device.
                    If WritePending.Address <> 3000 And WritePending.Address <> 3001 Then
                        'Update AWS
                        Dim Err As classModBUSV2.ErrCode
                        Err = WriteRegister(WritePending)
                        If Err = classModBUSV2.ErrCode.OK Then
                            Call UpdateMasterMsg(" - DONE", True)
                        Else
                            Call UpdateMasterMsg(" - FAILED", True)
                        End If
                    End If

                    'Update the User Defined Registers to reflect what's been updated
                    'here
                    If WritePending.Address = 3000 Then
                        ' FromMaster stays True around the update, so the master's value can go
                        ' into the text box without looking like an unapplied user edit.
                        FromMaster = True
                        If UpdateReg3000(WritePending.Value) Then
                            txtREG3000.ForeColor = Color.Black 'Reset to black for comms OK
                            Call UpdateMasterMsg(" - DONE", True)
                        Else
                            Call UpdateMasterMsg(" - FAILED", True)
                        End If
                        FromMaster = False
                    ElseIf WritePending.Address = 3001 Then
                        FromMaster = True
                        If UpdateReg3001(WritePending.Value) Then
                            txtREG3001.ForeColor = Color.Black 'Reset to black for comms OK
                            Call UpdateMasterMsg(" - DONE", True)
                        Else
                            Call UpdateMasterMsg(" - FAILED", True)
                        End If
                        FromMaster = False
                    End If
                Else
                    WritePending.Pending = True
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Refresh forces an immediate repaint. The caller may block next on device writes, and the
    ''' message would otherwise not show until they finish.
    ''' </summary>
    Private Sub UpdateMasterMsg(ByVal Msg As String, Optional ByVal Append As Boolean = False)
        If Append Then
            MasterMsg.Text = MasterMsg.Text + Msg
        Else
            MasterMsg.Text = Msg
        End If
        Me.Refresh()
    End Sub
    Private Sub modBUSSLAVE_TCPConnectionFailed(sender As Object, e As EventArgs) Handles modBUSSLAVE.TCPConnectionFailed
        SlaveConnected = False
        MsgBox("Could not connect Modbus slave to port " & Port, MsgBoxStyle.Critical, MYTITLE)
    End Sub
    ''' <summary>
    ''' The function keeps its default False when the slave is not connected. The slave's register
    ''' index is one above the device register, so 3000 is stored at 3001, as the worker also does.
    ''' Setting the text before the colour matters: the TextChanged handler may paint it red, and
    ''' the next line resets it to black.
    ''' </summary>
    Private Function UpdateReg3000(ByVal Reg3000Val As Integer) As Boolean
        If SlaveConnected Then
            UpdateReg3000 = modBUSSLAVE.WriteModbusRegister(CShort(SlaveNode), CShort(3), 3000 + 1, Reg3000Val)
            If Not UpdateReg3000 Then
                txtREG3000.ForeColor = Color.Red
            Else
                txtREG3000.Text = Reg3000Val.ToString
                UserRegsStart = Reg3000Val
                txtREG3000.ForeColor = Color.Black 'Reset to black for comms OK
            End If
        End If
        ' Apply is switched off once both boxes are black, meaning neither holds an unsent edit.
        ' This happens whether or not the write ran.
        If (txtREG3000.ForeColor = Color.Black) And (txtREG3001.ForeColor = Color.Black) Then btnAPPLY.Enabled = False
    End Function
    ''' <summary>
    ''' Mirrors UpdateReg3000 for the block length: it stores it in UserRegsLength and places it at
    ''' slave index 3002.
    ''' </summary>
    Private Function UpdateReg3001(ByVal Reg3001Val As Integer) As Boolean
        If SlaveConnected Then
            UpdateReg3001 = modBUSSLAVE.WriteModbusRegister(CShort(SlaveNode), CShort(3), 3001 + 1, Reg3001Val)
            If Not UpdateReg3001 Then
                txtREG3001.ForeColor = Color.Red
            Else
                UserRegsLength = Reg3001Val
                txtREG3001.Text = Reg3001Val.ToString
                txtREG3001.ForeColor = Color.Black 'Reset to black for comms OK
            End If
        End If
        If (txtREG3000.ForeColor = Color.Black) And (txtREG3001.ForeColor = Color.Black) Then btnAPPLY.Enabled = False
    End Function

    ''' <summary>
    ''' Builds one inclusive range per main-page block read and lists them in lblUPDATEMAINREGS. A
    ''' blockTo that is a number is used as it is. A blockTo containing "$" is worked out by
    ''' GetInnerDependent from the registers read for the block before it (index i-1).
    ''' </summary>
    Public Sub refreshregsInfo()
        Dim blockinfo As String = ""
        Dim i As Integer = 0
        Dim strAllBlocks As String

        Dim uBoundC As Integer = UBound(MyDeviceInterface.MyDeviceDescription.MainPage.BlockReads)
        ReDim MainRegsFrom(uBoundC)
        ReDim MainRegsTo(uBoundC)
        strAllBlocks = ""
        For i = 0 To uBoundC
            MainRegsFrom(i) = CInt(MyDeviceInterface.MyDeviceDescription.MainPage.BlockReads(i).blockFrom)
            If InStr(MyDeviceInterface.MyDeviceDescription.MainPage.BlockReads(i).blockTo.ToLower, "$") > 0 Then
                Dim j As Integer
                Dim RegArray() As UShort
                Dim result As Integer
                ' For block 0 this loop does not run, so a "$" end stays 0. That block is then
                ' left out of the label unless it starts at 0.
                For j = 0 To i - 1
                    'Only allow one level of indirection to avoid loops
                    RegArray = MyDeviceInterface.ReadRegs(MyDeviceInterface.MyDeviceDescription.MainPage.BlockReads, i - 1)
                    result = CInt(MyDeviceInterface.GetInnerDependent(MyDeviceInterface.MyDeviceDescription.MainPage.BlockReads(i).blockTo.ToLower, RegArray, MyDeviceInterface.MyDeviceDescription.LookupValues))
                    MainRegsTo(i) = result
                Next
            ElseIf IsNumeric(MyDeviceInterface.MyDeviceDescription.MainPage.BlockReads(i).blockTo) Then
                MainRegsTo(i) = CInt(MyDeviceInterface.MyDeviceDescription.MainPage.BlockReads(i).blockTo)
            End If
            ' A range whose end is below its start is left out of the text. The " and " joiner is
            ' added whenever this is not the last block.
            If MainRegsTo(i) >= MainRegsFrom(i) Then
                blockinfo = MainRegsFrom(i) & " to " & MainRegsTo(i)
                If i < uBoundC Then blockinfo = blockinfo & " and "
                strAllBlocks = strAllBlocks & blockinfo
            End If
        Next i
        lblUPDATEMAINREGS.Text = "Main registers are: " & strAllBlocks
    End Sub

    ''' <summary>
    ''' The slave is not connected yet, so the two Update calls write nothing and change no text.
    ''' They only decide whether Apply starts enabled, and MyData1 holds zeros at this point.
    ''' </summary>
    Private Sub frmmodBUSSLAVE_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = MyTheme.mainapp.title
        Call EnableControls(False)
        WritePending.Pending = False
        WritePending.NumberTries = 0
        comboBAUD.SelectedItem = "9600"
        comboPARITY.SelectedItem = "None"
        comboDATABITS.SelectedItem = "8"
        comboSTOPBITS.SelectedItem = "1"
        FromMaster = True
        Call UpdateReg3000(MyData1(3000))
        Call UpdateReg3001(MyData1(3001))
        FromMaster = False
    End Sub

    Private Sub btnCLOSE_Click(sender As Object, e As EventArgs) Handles btnCLOSE.Click
        ' Unticking chkREADREGS cancels the worker through its handler. tmrCHECKSLAVESTOPPED then
        ' waits for the worker to finish before handing back to OptionsForm, while frmWAIT shows
        ' the progress.
        If BackGroundSlave.IsBusy Then
            chkREADREGS.Checked = False
            frmWAIT.lblMSG.Text = "Stopping Modbus slave..."
            frmWAIT.Show()
            frmWAIT.BringToFront()
            Application.DoEvents()
            tmrCHECKSLAVESTOPPED.Start()
            Exit Sub
        End If
        OptionsForm.Show()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Runs on the worker thread until cancelled. It reads each configured block from the device
    ''' and copies it into the slave, then handles at most one pending master write per block.
    ''' Progress codes tell the UI what to do: 100 flashes the blue LED, 0 turns the LED red, 30 and
    ''' 31 apply 3000 and 3001 on the UI thread, and 2 and 3 append DONE or FAILED.
    ''' </summary>
    Private Sub BackGroundSlave_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackGroundSlave.DoWork
        Dim Start As Integer
        Dim Length As Integer
        Dim RegArray As UShort() = New UShort(-1) {}
        Dim Err As classModBUSV2.ErrCode
        Dim b As Integer
        Dim i As Integer
        Dim StopEx As Integer
        Dim WriteOk As Boolean
        Dim AllValid As Boolean = False

        Do While Not BackGroundSlave.CancellationPending = True

            If MyUpdateType = UpdateType.MAINREGS Then
                For b = 0 To UBound(MainRegsFrom)
                    Start = MainRegsFrom(b)
                    StopEx = MainRegsTo(b)
                    ' The main ranges are inclusive. For example, a block from 100 to 109 gives
                    ' Length 10.
                    Length = StopEx - Start + 1
                    If MySerialMethod = SerialMethod.SERIAL Then
                        Err = UASInterface.modBUS.ReadSyncRetry(MyDeviceInterface.NodeAddress, Start, Length, RegArray, 3, 200)
                    ElseIf MySerialMethod = SerialMethod.TCPIP Then
                        Err = winTECHForm.ReadRegistersSyncRetry(MyDeviceInterface.NodeAddress, Start, Length, RegArray, 3)
                    End If
                    If Err = classModBUSV2.ErrCode.OK And SlaveConnected = True Then
                        ' AllValid becomes True as soon as any slave write fails, and that failure
                        ' reports 0, the red LED. When every write succeeds, LedAppFlashCounter is
                        ' reset before code 100, so each good pass restarts the blue flash.
                        AllValid = False
                        For i = Start To StopEx
                            WriteOk = modBUSSLAVE.WriteModbusRegister(CShort(SlaveNode), CShort(3), i + 1, RegArray(i))
                            If Not WriteOk Then
                                AllValid = True
                            End If
                        Next
                        If AllValid = True Then
                            BackGroundSlave.ReportProgress(0)
                        Else
                            LedAppFlashCounter = 0
                            BackGroundSlave.ReportProgress(100)
                        End If
                    ElseIf Err = classModBUSV2.ErrCode.OK And SlaveConnected = False Then
                        LedAppFlashCounter = 0
                        BackGroundSlave.ReportProgress(100)
                    ElseIf Err <> classModBUSV2.ErrCode.OK And SlaveConnected = False Then
                        BackGroundSlave.ReportProgress(0)
                    End If
                    ' Checking here, after every block, limits how long a master's write waits to
                    ' about one block read. Registers 3000 and 3001 are passed back as 30 and 31,
                    ' because their updates change text boxes, which only the UI thread may do.
                    If WritePending.Pending Then
                        WritePending.Pending = False
                        If WritePending.Address = 3000 Then
                            BackGroundSlave.ReportProgress(30)
                        ElseIf WritePending.Address = 3001 Then
                            BackGroundSlave.ReportProgress(31)
                        Else
                            ' The pause keeps the device's inter-packet spacing between the read
                            ' just made and this write.
                            Thread.Sleep(CInt(MyDeviceInterface.MyDeviceDescription.InterPacketDelaymS))
                            Err = WriteRegister(WritePending)
                            If Err = classModBUSV2.ErrCode.OK Then
                                BackGroundSlave.ReportProgress(2)
                            Else
                                BackGroundSlave.ReportProgress(3)
                            End If
                        End If
                    End If
                    Thread.Sleep(CInt(MyDeviceInterface.MyDeviceDescription.InterPacketDelaymS))
                Next b
            ElseIf MyUpdateType = UpdateType.USERDEFINEDREGS Then
                Start = UserRegsStart
                Length = UserRegsLength
                ' StopEx here is exclusive. For example, start 100 with length 10 reads 100 and
                ' copies indexes 100 to 109, which is why the loop below stops at StopEx - 1.
                StopEx = Start + Length
                If MySerialMethod = SerialMethod.SERIAL Then
                    Err = UASInterface.modBUS.ReadSyncRetry(MyDeviceInterface.NodeAddress, Start, Length, RegArray, 3, 200)
                ElseIf MySerialMethod = SerialMethod.TCPIP Then
                    Err = winTECHForm.ReadRegistersSyncRetry(MyDeviceInterface.NodeAddress, Start, Length, RegArray, 3)
                End If
                If Err = classModBUSV2.ErrCode.OK And SlaveConnected = True Then
                    AllValid = False
                    For i = Start To StopEx - 1
                        WriteOk = modBUSSLAVE.WriteModbusRegister(CShort(SlaveNode), CShort(3), i + 1, RegArray(i))
                        If WriteOk = False Then
                            AllValid = True
                        End If
                    Next
                    If AllValid = True Then
                        BackGroundSlave.ReportProgress(0)
                    Else
                        LedAppFlashCounter = 0
                        BackGroundSlave.ReportProgress(100)
                    End If
                ElseIf Err = classModBUSV2.ErrCode.OK And SlaveConnected = False Then
                    LedAppFlashCounter = 0
                    BackGroundSlave.ReportProgress(100)
                ElseIf Err <> classModBUSV2.ErrCode.OK And SlaveConnected = False Then
                    BackGroundSlave.ReportProgress(0)
                End If
                If WritePending.Pending Then
                    WritePending.Pending = False
                    If WritePending.Address = 3000 Then
                        BackGroundSlave.ReportProgress(30)
                    ElseIf WritePending.Address = 3001 Then
                        BackGroundSlave.ReportProgress(31)
                    Else
                        Thread.Sleep(CInt(MyDeviceInterface.MyDeviceDescription.InterPacketDelaymS))
                        Err = WriteRegister(WritePending)
                        If Err = classModBUSV2.ErrCode.OK Then
                            BackGroundSlave.ReportProgress(2)
                        Else
                            BackGroundSlave.ReportProgress(3)
                        End If
                    End If
                End If
                Thread.Sleep(CInt(MyDeviceInterface.MyDeviceDescription.InterPacketDelaymS))
            End If

        Loop
        ' Marking the result cancelled is what RunWorkerCompleted would see. The loop ends only
        ' when CancellationPending is set.
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Runs on the UI thread, so this is where the worker's codes can touch controls. Codes 30 and
    ''' 31 read WritePending.Value, which the worker left as set by MessageTransaction.
    ''' </summary>
    Private Sub BackGroundSlave_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackGroundSlave.ProgressChanged
        Dim ret As Boolean
        If e.ProgressPercentage = 100 Then
            tmrFLASHAPPLED.Start()
        ElseIf e.ProgressPercentage = 0 Then
            LED.Image = My.Resources.red_circle
        ElseIf e.ProgressPercentage = 30 Then
            ret = UpdateReg3000(WritePending.Value)
            If ret Then
                txtREG3000.ForeColor = Color.Black
                Call UpdateMasterMsg(" - DONE", True)
            Else
                Call UpdateMasterMsg(" - FAILED", True)
            End If

        ElseIf e.ProgressPercentage = 31 Then
            ret = UpdateReg3001(WritePending.Value)
            If ret Then
                txtREG3001.ForeColor = Color.Black
                Call UpdateMasterMsg(" - DONE", True)
            Else
                Call UpdateMasterMsg(" - FAILED", True)
            End If
        ElseIf e.ProgressPercentage = 2 Then
            Call UpdateMasterMsg(" - DONE", True)
        ElseIf e.ProgressPercentage = 3 Then
            Call UpdateMasterMsg(" - FAILED", True)
        End If
    End Sub

    Private Sub BackGroundSlave_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackGroundSlave.RunWorkerCompleted
        ' Called when RunWorkerAsync terminates.
    End Sub
    ''' <summary>
    ''' Baud, parity, data bits and stop bits are set on the slave control before ConnectTCP. A
    ''' returned handle of 0 means the listen on MyPort failed, and the function returns False
    ''' without creating register storage.
    ''' </summary>
    Public Function ConnectSlave(ByVal Baud As Integer, ByVal Parity As Integer, ByVal DataBits As Integer, ByVal StopBits As Integer, ByVal Node As Integer,
                             ByVal Mode As Integer, ByVal MyPort As Integer) As Boolean

        Dim ResultB As Boolean
        Dim i As Integer
        Try
            SlaveNode = Node
            Port = MyPort
            With modBUSSLAVE
                .BaudRate = Baud
                .Parity = CShort(Parity)
                .StopBits = CShort(StopBits)
                .DataBits = CShort(DataBits)
            End With 'Set the port for the modbus slave accordingly to what we've configured on the screen
            MyInterface = modBUSSLAVE.ConnectTCP(CShort(MyPort))

            If MyInterface = 0 Then
                SlaveConnected = False
                ConnectSlave = False
                Exit Function
            End If
            SlaveConnected = True
            ' The ranges are rebuilt on every connect, so a change in the device's description is
            ' picked up before polling starts.
            refreshregsInfo()

            'Set up the registers for userdefined registers and mainregisters to allow master to update each register at a time
            Data1 = modBUSSLAVE.CreateModbusData(CShort(SlaveNode), CShort(3), 0, CShort(MaxRegs))
            'Write all 0's so the connecting device can poll all the registers one time
            For i = 0 To MaxRegs
                ' All MaxRegs + 1 registers (0 to 4000) start at zero. A master that connects
                ' before polling then reads zeros rather than an error.
                ResultB = modBUSSLAVE.WriteModbusRegister(CShort(SlaveNode), CShort(3), i, 0)
            Next

            ConnectSlave = True
            Exit Function
        Catch ex As Exception
            ConnectSlave = False
        End Try

    End Function
    ''' <summary>
    ''' MyData1 runs from 0 to 4000 inclusive. Only indexes 3000 and 3001 are used, as the applied
    ''' start and length of the user block.
    ''' </summary>
    Const MaxRegs As Integer = 4000
    Dim MyData1(MaxRegs) As Integer
    Dim WaitCounter As Integer = 0
    ''' <summary>
    ''' Returns True only when both the register storage and the connection are released, or when
    ''' the slave was already disconnected. In that case ErrMsg says so.
    ''' </summary>
    Public Function DisconnectSlave(Optional ByRef ErrMsg As String = "") As Boolean
        Dim ret1 As Boolean
        Dim ret2 As Boolean
        'Disconnect the modbus slave interface

        If SlaveConnected Then
            Try

                'Stop any background activity if running
                If BackGroundSlave.IsBusy = True Then
                    chkREADREGS.Checked = False
                    BackGroundSlave.CancelAsync()
                    ' DoEvents keeps the message loop running while waiting, so the worker's
                    ' pending ReportProgress calls can be delivered and it can finish.
                    While BackGroundSlave.IsBusy = True
                        System.Threading.Thread.Sleep(10)
                        Application.DoEvents()
                    End While
                End If

                ret1 = modBUSSLAVE.DeleteModbusData(CInt(Data1))
                ret2 = modBUSSLAVE.CloseModbusConnection(CInt(MyInterface))

                If ret1 And ret2 Then
                    SlaveConnected = False
                    Return True
                End If
                Return False
            Catch ex As Exception
                ErrMsg = "Unknown error"
            End Try
        Else
            ErrMsg = "Already disconnected"
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' One flag drives both states: the connect button is enabled only while the other controls are
    ''' disabled, and the reverse.
    ''' </summary>
    Private Sub EnableControls(ByVal Ret As Boolean)
        btnCONNECTSLAVE.Enabled = Not Ret
        btnDISCONNECTSLAVE.Enabled = Ret
        txtREG3000.Enabled = Ret
        txtREG3001.Enabled = Ret
        chkREADREGS.Enabled = Ret
        radUPDATEMAINREGS.Enabled = Ret
        radUPDATEUSERDEFINEDREGS.Enabled = Ret
    End Sub

    Private Sub btnCONNECTSLAVE_Click(sender As Object, e As EventArgs) Handles btnCONNECTSLAVE.Click
        Dim ret As Boolean
        Try
            ' Parity and stop bits are passed as list positions, while the other settings are
            ' parsed from the selected text. CInt on a non-numeric node or port throws, and that
            ' lands in the Catch below.
            ret = ConnectSlave(CInt(comboBAUD.SelectedItem), comboPARITY.SelectedIndex, CInt(comboDATABITS.SelectedItem), comboSTOPBITS.SelectedIndex, CInt(txtSLAVENODE.Text), 1, CInt(txtPORTSLAVE.Text))
        Catch ex As Exception
            MsgBox("Invalid node or port", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MYTITLE)
            ret = False
        End Try
        EnableControls(ret)
    End Sub

    Private Sub btnAPPLY_Click(sender As Object, e As EventArgs) Handles btnAPPLY.Click
        Dim Reg As Integer
        Dim Len As Integer
        Dim ErrMsg As String = ""
        Dim ret As Boolean

        btnAPPLY.Enabled = False
        ' The length must be between 1 and 125, the largest count one holding-register read
        ' allows. For example, "200" is rejected before anything is written.
        If Not IsNumeric(txtREG3000.Text) Or Not IsNumeric(txtREG3001.Text) Then
            ErrMsg = "Non numeric input detected"
        Else
            Reg = CInt(txtREG3000.Text)
            Len = CInt(txtREG3001.Text)
            If Len <= 0 Then
                ErrMsg = "Length must be greater than zero"
            ElseIf Len > 125 Then
                ErrMsg = "Cannot have a length greater than 125"
            End If

            If ErrMsg = "" Then
                MyData1(3000) = Reg
                MyData1(3001) = Len

                ret = UpdateReg3000(MyData1(3000))
                If ret Then txtREG3000.ForeColor = Color.Black
                ret = UpdateReg3001(MyData1(3001))
                If ret Then txtREG3001.ForeColor = Color.Black
            End If
        End If
        If ErrMsg <> "" Then MsgBox(ErrMsg, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, MYTITLE)

    End Sub

    ''' <summary>
    ''' Ticks 1 and 3 show green and ticks 2 and 4 show grey. The timer stops on tick 4, so the LED
    ''' ends grey.
    ''' </summary>
    Private Sub tmrFLASHLED_Tick(sender As Object, e As EventArgs) Handles tmrFLASHLED.Tick
        LedFlashCounter = CByte(LedFlashCounter + 1)
        If LedFlashCounter Mod 2 = 0 Then
            LED.Image = My.Resources.grey_circle
        Else
            LED.Image = My.Resources.green_circle
        End If
        If LedFlashCounter = 4 Then tmrFLASHLED.Stop()
    End Sub


    ''' <summary>
    ''' Each radio handler sets the other one, which keeps exactly one checked. The chain stops
    ''' because setting Checked to the value it already has raises no further CheckedChanged.
    ''' </summary>
    Private Sub radUPDATEMAINREGS_CheckedChanged(sender As Object, e As EventArgs) Handles radUPDATEMAINREGS.CheckedChanged
        If radUPDATEMAINREGS.Checked Then
            MyUpdateType = UpdateType.MAINREGS
            radUPDATEUSERDEFINEDREGS.Checked = False
        Else
            radUPDATEUSERDEFINEDREGS.Checked = True
        End If
    End Sub

    Private Sub radUPDATEUSERDEFINEDREGS_CheckedChanged(sender As Object, e As EventArgs) Handles radUPDATEUSERDEFINEDREGS.CheckedChanged
        If radUPDATEUSERDEFINEDREGS.Checked Then
            MyUpdateType = UpdateType.USERDEFINEDREGS
            radUPDATEMAINREGS.Checked = False
        Else
            radUPDATEMAINREGS.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' RunWorkerAsync is called only when the worker is idle, since starting a busy
    ''' BackgroundWorker throws. The radio buttons are locked while polling because the worker reads
    ''' MyUpdateType.
    ''' </summary>
    Private Sub chkREADREGS_CheckedChanged(sender As Object, e As EventArgs) Handles chkREADREGS.CheckedChanged
        If chkREADREGS.Checked Then
            If Not BackGroundSlave.IsBusy Then
                BackGroundSlave.RunWorkerAsync()
            End If
        Else
            If BackGroundSlave.IsBusy Then
                BackGroundSlave.CancelAsync()
            End If
        End If
        radUPDATEMAINREGS.Enabled = Not chkREADREGS.Checked
        radUPDATEUSERDEFINEDREGS.Enabled = Not chkREADREGS.Checked

    End Sub

    ''' <summary>
    ''' Works like tmrFLASHLED, but shows blue on odd ticks. Refresh repaints at once, because the
    ''' worker's reports can keep the UI busy.
    ''' </summary>
    Private Sub tmrFLASHAPPLED_Tick(sender As Object, e As EventArgs) Handles tmrFLASHAPPLED.Tick
        LedAppFlashCounter = CByte(LedAppFlashCounter + 1)
        If LedAppFlashCounter Mod 2 = 0 Then
            picMAINACQUISITION.Image = My.Resources.grey_circle
        Else
            picMAINACQUISITION.Image = My.Resources.blue_circle
        End If
        picMAINACQUISITION.Refresh()
        If LedAppFlashCounter = 4 Then tmrFLASHAPPLED.Stop()
    End Sub

    Private Sub btnDISCONNECTSLAVE_Click(sender As Object, e As EventArgs) Handles btnDISCONNECTSLAVE.Click
        Dim result As Boolean

        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        result = DisconnectSlave()
        If result = True Then EnableControls(False)

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' A user edit turns the box red and enables Apply, marking a value not yet sent to the slave.
    ''' Changes made by code while FromMaster is True are ignored.
    ''' </summary>
    Private Sub txtREG3000_TextChanged(sender As Object, e As EventArgs) Handles txtREG3000.TextChanged
        If Not FromMaster Then
            btnAPPLY.Enabled = True
            txtREG3000.ForeColor = Color.Red
        End If
    End Sub

    Private Sub txtREG3000_Validated(sender As Object, e As EventArgs) Handles txtREG3000.Validated
    End Sub

    Private Sub txtREG3001_TextChanged(sender As Object, e As EventArgs) Handles txtREG3001.TextChanged
        If Not FromMaster Then
            btnAPPLY.Enabled = True
            txtREG3001.ForeColor = Color.Red
        End If
    End Sub

    Private Sub txtREG3001_Validated(sender As Object, e As EventArgs) Handles txtREG3001.Validated
    End Sub

    Private Sub txtREG3001_Validating(sender As Object, e As CancelEventArgs) Handles txtREG3001.Validating
    End Sub

    Private Sub txtREG3000_Validating(sender As Object, e As CancelEventArgs) Handles txtREG3000.Validating
    End Sub

    Private Sub btnHELP_SLAVE_Click(sender As Object, e As EventArgs) Handles btnHELP_SLAVE.Click
        EWriterHelp("560") 'MODBUS slave console
    End Sub

    ''' <summary>
    ''' The timer stops itself and restarts only while the worker is still busy. After 50 further
    ''' ticks, close goes ahead anyway with an error message.
    ''' </summary>
    Private Sub tmrCHECKSLAVESTOPPED_Tick(sender As Object, e As EventArgs) Handles tmrCHECKSLAVESTOPPED.Tick
        tmrCHECKSLAVESTOPPED.Stop()
        If BackGroundSlave.IsBusy = False Then
            frmWAIT.lblMSG.Text = "Modbus slave stopped"
            Application.DoEvents()
            Threading.Thread.Sleep(500)
            frmWAIT.Close()
            Me.Hide()
            OptionsForm.Show()
            OptionsForm.BringToFront()
        Else
            tmrCHECKSLAVESTOPPED.Start()
            WaitCounter = WaitCounter + 1
            If WaitCounter = 50 Then
                frmWAIT.Close()
                MsgBox("Error: Could not stop Modbus slave communications.", MsgBoxStyle.Critical, MYTITLE)
                WaitCounter = 0
                Me.Hide()
                OptionsForm.Show()
                OptionsForm.BringToFront()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The user's 3000/3001 writes and the master's writes both pass through this single record, so
    ''' a second master write made before the worker picks up the first replaces it.
    ''' </summary>
    Public Structure WriteRegPending
        Dim Pending As Boolean
        Dim Address As Integer
        Dim Value As Integer
        Dim NumberTries As Integer
    End Structure


End Class
