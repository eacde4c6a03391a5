' Drives a Modbus TCP master control (modBUSTCP) to connect to a device, read holding registers
' and write one or many registers, and builds calibration writes on top of those calls. Each
' synchronous call stores slave, command, address and length in shared fields, sends the request,
' sets RESULT to BUSY, then pumps the message loop until an event handler changes RESULT or
' modBUSTCP.TimeOut milliseconds pass. The handlers read those same fields to collect the reply,
' so a new request must not start before the previous one has finished waiting. Callers pass
' zero-based register addresses, and each call adds one before handing the address to the control.
' The Retry wrappers repeat a call with a delay between attempts.
Imports System.Threading
Imports System.Net.Sockets

Public Class frmWINTECH
    ''' <summary>
    ''' Handle returned by ConnectModbusTCP; Connect treats any value above 0 as opened, and
    ''' Disconnect sets it to -1.
    ''' </summary>
    Private MyHandle As Long
    Private MyStatus As Integer
    ''' <summary>
    ''' Slave and Cmd, together with Address and Length below, hold the last request's parameters so
    ''' the response handlers can fetch its results.
    ''' </summary>
    Private Slave, Cmd As Integer
    Private Address As Long
    Private Length As Integer
    ''' <summary>
    ''' Filled by SlaveReadResponse and indexed by register address rather than from 0: a zero-based
    ''' read at 10 for 2 registers sets Address to 11, sizes the array to 15 and stores the values
    ''' at indices 10 and 11.
    ''' </summary>
    Public TCPRegisters() As UShort
    Public Connected As Boolean = False
    ''' <summary>
    ''' Handshake flag: the wait loops set it to BUSY and the event handlers set it to OK or ERR.
    ''' </summary>
    Public RESULT As CommsResponse = CommsResponse.IDLE
    Public Status As String = ""
    Private MyInterface As Long
    Private Data1, Data2 As Long
    Dim Port As Integer
    Public SlaveConnected As Boolean = False
    Const MaxRegs As Integer = 4000
    Private MyData1(MaxRegs) As Integer
    Private Sub frmWINTECH_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Public Enum CommsResponse
        BUSY = 1
        OK
        ERR
        IDLE
        NOT_CONNECTED
    End Enum
    ''' <summary>
    ''' Values are the standard Modbus function codes for read holding registers, write single
    ''' register and write multiple registers.
    ''' </summary>
    Public Enum CMDType
        READ_HOLDING_REGS = 3
        WRITE_SINGLE_HOLDING_REG = 6
        WRITE_MULTIPLE_REGS = 16
    End Enum

    ''' <summary>
    ''' Passes straight through to the control; every wait loop compares it with
    ''' Stopwatch.ElapsedMilliseconds.
    ''' </summary>
    Public Property TCPTimeOut As Short
        Get
            Return Me.modBUSTCP.TimeOut
        End Get
        Set(value As Short)
            Me.modBUSTCP.TimeOut = value
        End Set
    End Property

    ''' <summary>
    ''' calstring(0) is the channel digit, calstring(1) codes T1, and calstring(2) to calstring(11)
    ''' code ten offsets, so the string needs at least 12 characters. The channel goes to register
    ''' 136, T1 goes to 4210–4211, and then a 40-register table goes to 4001. A failure in either of
    ''' the first two writes becomes INVALID_WRITE_VALUE; the table write's code is returned as it
    ''' comes.
    ''' </summary>
    Public Function writeOpt2CalString(calstring As String) As classModBUSV2.ErrCode

        Dim chan As Integer = Integer.Parse(calstring(0))
        Dim T1 As Single = SetupForm.codetovalue(calstring(1)) / 10
        Dim data(1) As UShort

        ' Splits the float into two words; the word delivered into data(0) is written to the lower
        ' register.
        MyDeviceInterface.floattoints(T1, data(1), data(0))
        Dim T As Single() = {-40, -30, -20, -10, 0, 20, 40, 60, 80, 90}
        Dim D As Single() = New Single(9) {}
        Dim ret As classModBUSV2.ErrCode

        'set T1
        ret = Me.WriteRegisterSyncRetry(MyDeviceInterface.NodeAddress, 136, chan, 3)
        If ret <> classModBUSV2.ErrCode.OK Then
            Return classModBUSV2.ErrCode.INVALID_WRITE_VALUE
        End If
        ret = Me.WriteMultipleSyncRetry(MyDeviceInterface.NodeAddress, 4210, 2, data, 3, 200)
        If ret <> classModBUSV2.ErrCode.OK Then
            Return classModBUSV2.ErrCode.INVALID_WRITE_VALUE
        End If

        '***************************************************************
        'Write the 10 points in one go
        Dim Points1(39) As UShort
        ' Each of the ten points uses four registers: the fixed temperature as two words, then
        ' that temperature plus its decoded offset as two words. For example, x=3 gives index 8,
        ' T=-20, and an offset taken from calstring(4).
        For x As Integer = 1 To 10
            Dim index As Integer = (x - 1) * 4

            MyDeviceInterface.floattoints(T(x - 1), data(1), data(0))
            Points1(index) = data(0)
            Points1(index + 1) = data(1)
            D(x - 1) = T(x - 1) + SetupForm.codetovalue(calstring(x + 1)) / 10
            MyDeviceInterface.floattoints(D(x - 1), data(1), data(0))
            Points1(index + 2) = data(0)
            Points1(index + 3) = data(1)
        Next

        ' 40 registers = 10 points × 4 words each.
        Return Me.WriteMultipleSyncRetry(MyDeviceInterface.NodeAddress, 4001, 40, Points1, 3, 200)


    End Function

    ''' <summary>
    ''' Decodes one code, divides it by 10 and writes the resulting float to registers 4212–4213.
    ''' </summary>
    Public Function writeOpt2TcalCode(calcode As String) As classModBUSV2.ErrCode

        Dim T1 As Single = SetupForm.codetovalue(calcode) / 10
        Dim data(1) As UShort

        MyDeviceInterface.floattoints(T1, data(1), data(0))
        Return Me.WriteMultipleSyncRetry(MyDeviceInterface.NodeAddress, 4212, 2, data, 3, 200)

    End Function

    Public Function GetError(Code As Short) As String
        ' Select Case takes the first match, so 0 gives OK, while every other value up to 254,
        ' negatives included, reports a slave exception; codes not listed, such as 255 or 262,
        ' give Unknown.
        Select Case Code
            Case 0
                Return "OK"
            Case <= 254
                Return "Slave Device Exception Response"

            Case 256
                Return "Invalid Connection Handle"
            Case 257
                Return "Message Overrun"
            Case 258
                Return "Invalid Point Address"
            Case 259
                Return "Invalid Slave Node Address"
            Case 260
                Return "Invalid Length"
            Case 261
                Return "Unsupported Modbus Command"
            Case 263
                Return "Slave Device Time-Out"
            Case 264
                Return "Invalid Transmission Mode"
            Case 265
                Return "Invalid CRC In Slave Response"
            Case 266
                Return "Connection Not Established"
            Case 267
                Return "Invalid Slave Response"
            Case 271
                Return "Demo Time Expired"
            Case 272
                Return "Invalid Modbus/TCP Command"

            Case Else
                Return "Unknown"
        End Select
    End Function

    ''' <summary>
    ''' Only clears Connected; RESULT is left alone, so a wait already in progress runs until the
    ''' timeout.
    ''' </summary>
    Private Sub modBUSTCP_ConnectionDropped(sender As Object, e As AxMBMASTERV7Lib._DMbMasterV7Events_ConnectionDroppedEvent) Handles modBUSTCP.ConnectionDropped
        Connected = False
    End Sub

    Private Sub modBUSTCP_ConnectionEstablished(sender As Object, e As AxMBMASTERV7Lib._DMbMasterV7Events_ConnectionEstablishedEvent) Handles modBUSTCP.ConnectionEstablished
        ' Setting OK is what ends Connect's wait loop.
        RESULT = CommsResponse.OK
        Connected = True
    End Sub

    ''' <summary>
    ''' Makes up to Retries attempts, sleeping the device's inter-packet delay after each failure;
    ''' every failure is reported as READERROR, and Retries = 0 makes no attempt at all.
    ''' </summary>
    Public Function ReadRegistersSyncRetry(mSlave As Integer, mAddress As Long, mLength As Integer, Optional ByRef Regs() As UShort = Nothing, Optional Retries As Byte = 3) As classModBUSV2.ErrCode
        Dim ret As classModBUSV2.ErrCode
        For x As Byte = 1 To Retries
            ret = ReadRegistersSync(mSlave, mAddress, mLength, Regs)
            If ret = classModBUSV2.ErrCode.OK Then Return classModBUSV2.ErrCode.OK
            Thread.Sleep(MyDeviceInterface.MyDeviceDescription.InterPacketDelaymS)
        Next
        Return classModBUSV2.ErrCode.READERROR
    End Function

    Public Function ReadRegistersSync(mSlave As Integer, mAddress As Long, mLength As Integer, Optional ByRef Regs() As UShort = Nothing) As classModBUSV2.ErrCode
        ' Converts the caller's zero-based address to the control's one-based address.
        mAddress = mAddress + 1
        Slave = mSlave
        Cmd = CMDType.READ_HOLDING_REGS
        Address = mAddress
        Length = mLength
        ' A status of 0 only means the request was sent; the data arrives later through
        ' SlaveReadResponse.
        Dim mbStatus As Short = modBUSTCP.PollModbus(MyHandle, mSlave, Cmd, mAddress, mLength) 'poll the modbus event and read the registers from address mAddress for mLength registers

        If mbStatus = 0 Then 'OK
            RESULT = CommsResponse.BUSY 'assume a "BUSY" result
            Dim sw As Stopwatch = New Stopwatch
            Dim dly As Integer
            sw.Restart()
            ' DoEvents lets the control raise its events on this thread; without it RESULT could
            ' not change until the timeout ran out.
            Do Until RESULT <> CommsResponse.BUSY Or sw.ElapsedMilliseconds > modBUSTCP.TimeOut
                For dly = 1 To 10000
                Next
                System.Windows.Forms.Application.DoEvents()
            Loop
            If RESULT = CommsResponse.OK Then
                ' Regs receives the whole address-indexed TCPRegisters array; an ERR result or a
                ' timeout falls through to OTHER.
                Regs = TCPRegisters
                Return classModBUSV2.ErrCode.OK
            End If
        Else
            ' A send failure shows a modal message box on every attempt, so a retrying caller can
            ' show it several times.
            MsgBox("Modbus TCP reported the following error:" + vbCr + vbCr + GetError(mbStatus), MsgBoxStyle.Critical, MYTITLE)
            Return classModBUSV2.ErrCode.READERROR
        End If

        Return classModBUSV2.ErrCode.OTHER  'only get to this or then previous line ;if>0; or else from the do loop 

    End Function

    ''' <summary>
    ''' Same retry pattern as the read wrapper; a failed write is also reported as READERROR.
    ''' </summary>
    Public Function WriteRegisterSyncRetry(mSlave As Integer, mAddress As Long, Value As Integer, Optional Retries As Byte = 3) As classModBUSV2.ErrCode
        Dim ret As classModBUSV2.ErrCode
        For x As Byte = 1 To Retries
            ret = WriteRegisterSync(mSlave, mAddress, Value)
            If ret = classModBUSV2.ErrCode.OK Then Return classModBUSV2.ErrCode.OK
            Thread.Sleep(MyDeviceInterface.MyDeviceDescription.InterPacketDelaymS)
        Next
        Return classModBUSV2.ErrCode.READERROR
    End Function

    ''' <summary>
    ''' Unlike the other wrappers, it returns the last attempt's own code and passes back that
    ''' attempt's error text through Err.
    ''' </summary>
    Public Function WriteMultipleSyncRetry(mSlave As Integer, mStartAddress As Long, mLength As Integer, mValues() As UShort, Optional NumRetries As UShort = 3, Optional RetryDelay As UShort = 500, Optional ByRef Err As String = "") As classModBUSV2.ErrCode
        Dim ret As classModBUSV2.ErrCode
        Dim ErrMsg As String = ""
        For x As UShort = 1 To NumRetries
            ErrMsg = ""
            ret = WriteMultipleSync(mSlave, mStartAddress, mLength, mValues, ErrMsg)
            If ret = classModBUSV2.ErrCode.OK Then Exit For
            Thread.Sleep(RetryDelay)
        Next
        Err = ErrMsg
        Return ret
    End Function

    Public Function WriteMultipleSync(mSlave As Integer, mStartAddress As Long, mLength As Integer, mValues() As UShort, Optional ByRef Err As String = "") As classModBUSV2.ErrCode
        Err = ""
        mStartAddress = mStartAddress + 1
        Slave = mSlave
        Cmd = CMDType.WRITE_MULTIPLE_REGS
        Address = mStartAddress
        Length = mLength
        Dim j As Integer
        ' Stages each value at buffer positions 0 to Length-1 before WriteModbus sends them, so
        ' mValues needs at least mLength items.
        For x As UShort = 0 To Length - 1
            j = modBUSTCP.FillWriteBuffer(MyHandle, x, mValues(x))
        Next
        Dim mbStatus As Short = modBUSTCP.WriteModbus(MyHandle, mSlave, Cmd, mStartAddress, Length) 'write the holding registers from address mStartAddress for mLenth registers
        If mbStatus = 0 Then  'ok
            RESULT = CommsResponse.BUSY  'now we wait for the response ERR = no response from device
            Dim sw As Stopwatch = New Stopwatch
            sw.Restart()
            Do Until RESULT <> CommsResponse.BUSY Or sw.ElapsedMilliseconds > modBUSTCP.TimeOut
                ' Sleeps 50 ms between checks instead of spinning like the other wait loops.
                Thread.Sleep(50)
                System.Windows.Forms.Application.DoEvents()
            Loop
            sw.Stop()
            sw = Nothing
            If RESULT = CommsResponse.OK Then Return classModBUSV2.ErrCode.OK
        Else
            ' Unlike the read path, a send failure is returned as text in Err with no message box.
            Err = GetError(mbStatus)
            Return classModBUSV2.ErrCode.READERROR
        End If
        Return classModBUSV2.ErrCode.OTHER
    End Function

    Public Function WriteRegisterSync(mSlave As Integer, mAddress As Long, Value As Integer, Optional ByRef Err As String = "") As classModBUSV2.ErrCode
        Err = ""
        mAddress = mAddress + 1
        Slave = mSlave
        Cmd = CMDType.WRITE_SINGLE_HOLDING_REG
        Address = mAddress
        Length = 1
        ' A single write stages its value at buffer position 0.
        Dim j As Integer = modBUSTCP.FillWriteBuffer(MyHandle, 0, Value)
        Dim mbStatus As Short = modBUSTCP.WriteModbus(MyHandle, mSlave, Cmd, mAddress, Length) 'write the holding register at address mAddress
        If mbStatus = 0 Then  'ok
            RESULT = CommsResponse.BUSY  'now we wait for the response ERR = no response from device
            Dim sw As Stopwatch = New Stopwatch
            Dim i As Integer
            sw.Restart()
            Do Until RESULT <> CommsResponse.BUSY Or sw.ElapsedMilliseconds > modBUSTCP.TimeOut
                For i = 1 To 10000
                Next
                System.Windows.Forms.Application.DoEvents()
            Loop
            sw.Stop()
            sw = Nothing
            If RESULT = CommsResponse.OK Then Return classModBUSV2.ErrCode.OK
        Else
            Err = GetError(mbStatus)
            Return classModBUSV2.ErrCode.READERROR
        End If
        Return classModBUSV2.ErrCode.OTHER
    End Function

    Public Function Disconnect() As classModBUSV2.ErrCode
        ' If the control throws, the method returns OTHER before MyHandle and Connected are reset.
        Try
            MyStatus = modBUSTCP.Disconnect(MyHandle)
            MyHandle = -1
            Connected = False
            Return classModBUSV2.ErrCode.OK
        Catch ex As Exception
            Return classModBUSV2.ErrCode.OTHER
        End Try
    End Function

    ''' <summary>
    ''' Makes up to five attempts 500 ms apart and returns the last attempt's code.
    ''' </summary>
    Public Function ConnectTCP(SlaveNode As Integer, IPorName As String, Port As Short) As classModBUSV2.ErrCode
        Dim ret As classModBUSV2.ErrCode

        For x As Integer = 1 To 5
            ret = Connect(SlaveNode, IPorName, Port)
            If ret = classModBUSV2.ErrCode.OK Then Return classModBUSV2.ErrCode.OK
            Thread.Sleep(500)
            Windows.Forms.Application.DoEvents()
        Next

        Return ret
    End Function
    Public Function Connect(SlaveNode As Integer, IPorName As String, Port As Short) As classModBUSV2.ErrCode

        ' An open connection is closed first, so the new handle replaces it.
        If Connected Then Disconnect()
        Slave = SlaveNode
        modBUSTCP.TCPDevice = IPorName
        MyHandle = modBUSTCP.ConnectModbusTCP(Port)
        If MyHandle > 0 Then
            ' The new handle is only usable once ConnectionEstablished sets RESULT to OK; this
            ' loop waits for that or for the timeout.
            RESULT = CommsResponse.BUSY
            Dim sw As Stopwatch = New Stopwatch
            Dim i As Integer
            sw.Restart()
            Do
                For i = 1 To 10000
                Next
                System.Windows.Forms.Application.DoEvents()
            Loop Until sw.ElapsedMilliseconds > modBUSTCP.TimeOut Or RESULT <> CommsResponse.BUSY
            sw = Nothing
            If RESULT = CommsResponse.OK Then
                Return classModBUSV2.ErrCode.OK
            Else
                ' Releases the handle that was opened but never confirmed before reporting
                ' NOT_CONNECTED.
                Disconnect()
                Return classModBUSV2.ErrCode.NOT_CONNECTED
            End If
        Else
            RESULT = CommsResponse.NOT_CONNECTED
            Return classModBUSV2.ErrCode.NOT_CONNECTED
        End If
    End Function

    ''' <summary>
    ''' Reads each register by its one-based address, Address + i. RESULT becomes OK after each
    ''' success, and the first failing read sets ERR and stops the loop.
    ''' </summary>
    Private Sub modBUSTCP_SlaveReadResponse(sender As Object, e As AxMBMASTERV7Lib._DMbMasterV7Events_SlaveReadResponseEvent) Handles modBUSTCP.SlaveReadResponse
        Dim RegValue As Long
        ReDim TCPRegisters(Address + Length + 1)
        For i As Integer = 0 To Length - 1
            MyStatus = modBUSTCP.ReadResults(e.hConnect, Slave, Cmd, Address + i, RegValue)
            If MyStatus = 0 Then  'OK
                TCPRegisters(i + Address - 1) = RegValue
                RESULT = CommsResponse.OK
            Else
                RESULT = CommsResponse.ERR
                Exit For
            End If
        Next
    End Sub

    Private Sub modBUSTCP_SlaveWriteResponse(sender As Object, e As AxMBMASTERV7Lib._DMbMasterV7Events_SlaveWriteResponseEvent) Handles modBUSTCP.SlaveWriteResponse
        ' Uses the stored request fields to collect the write result; a status of 0 counts as
        ' success.
        MyStatus = modBUSTCP.WriteResults(e.hConnect, Slave, Cmd, Address, Length)
        If MyStatus = 0 Then RESULT = CommsResponse.OK Else RESULT = CommsResponse.ERR
    End Sub


    ''' <summary>
    ''' The slave-side control's events are handled with empty bodies, so they have no effect.
    ''' </summary>
    Private Sub modBUSTCPSLAVE_DataWrittenFromMaster(sender As Object, e As AxMBSLAVEV7Lib._DMbSlaveV7Events_DataWrittenFromMasterEvent) Handles modBUSTCPSLAVE.DataWrittenFromMaster

    End Sub

    Private Sub modBUSTCPSLAVE_MessageTransaction(sender As Object, e As EventArgs) Handles modBUSTCPSLAVE.MessageTransaction

    End Sub

    Private Sub modBUSTCPSLAVE_TCPConnectionFailed(sender As Object, e As EventArgs) Handles modBUSTCPSLAVE.TCPConnectionFailed

    End Sub
End Class
