''' <summary>
''' Wraps a Modbus/TCP master ActiveX control. Connect stores the slave node, opens the device at an
''' IP address and port, and keeps the returned handle that each later poll and write passes to the
''' control. Reads and writes hand the request to the control and report BUSY when it was accepted
''' or ERR when it was refused. The reply is tracked through the shared RESULT field and the
''' TCPRegisters array. The inline and Sync variants then spin, yielding to Application.DoEvents,
''' until RESULT leaves BUSY or the control's timeout elapses. Slave, Cmd, Address and Length
''' remember the last request so the parameterless ReadRegisters can repeat it.
''' </summary>
Public Class classModBUSTCP
    Private MyHandle As Long
    Private MyStatus As Integer
    ''' <summary>
    ''' Slave, Cmd, Address and Length hold the last request; the write methods store Address one
    ''' higher than the caller's value.
    ''' </summary>
    Private Slave As Integer
    Private Cmd As Integer
    Private Address As Long
    Private Length As Integer
    ''' <summary>
    ''' ReadRegistersSync hands this same array to its caller when RESULT becomes OK, sharing the
    ''' array rather than copying it.
    ''' </summary>
    Public TCPRegisters As Integer()
    Public Connected As Boolean = False
    Public RESULT As CommsResponse = CommsResponse.IDLE
    Public WithEvents modBUSTCP As New AxMBMASTERV7Lib.AxMbMasterV7
    ''' <summary>
    ''' Reads and writes the control's TimeOut directly; the wait loops compare it with elapsed
    ''' milliseconds, so a value of 1000 gives a one-second wait.
    ''' </summary>
    Property TCPTimeOut As Short
        Get
            Return modBUSTCP.TimeOut
        End Get
        Set(ByVal value As Short)
            modBUSTCP.TimeOut = value
        End Set
    End Property
    Public Enum CMDType As Integer
        READ_HOLDING_REGS = 3
        WRITE_SINGLE_HOLDING_REG = 6
        WRITE_MULTIPLE_REGS = 16
    End Enum
    Public Enum CommsResponse As Integer
        BUSY = 1
        OK = 2
        ERR = 3
        IDLE = 4
        NOT_CONNECTED = 5
    End Enum
    Public Status As String = ""
    ''' <summary>
    ''' Maps a control status code to text. Any code below 255, negatives included, reads as a slave
    ''' exception, so 2 gives that text; 255, 262, 268 to 270 and codes above 272 fall through to
    ''' Unknown.
    ''' </summary>
    Public Function GetError(Code As Short) As String
        Select Case Code
            Case 0 : Return "OK"
            Case < 255 : Return "Slave Device Exception Response"
            Case 256 : Return "Invalid Connection Handle"
            Case 257 : Return "Message Overrun"
            Case 258 : Return "Invalid Point Address"
            Case 259 : Return "Invalid Slave Node Address"
            Case 260 : Return "Invalid Length"
            Case 261 : Return "Unsupported Modbus Command"
            Case 263 : Return "Slave Device Time-Out"
            Case 264 : Return "Invalid Transmission Mode"
            Case 265 : Return "Invalid CRC In Slave Response"
            Case 266 : Return "Connection Not Established"
            Case 267 : Return "Invalid Slave Response"
            Case 271 : Return "Demo Time Expired"
            Case 272 : Return "Invalid modBUS/TCP Command"
            Case Else : Return "Unknown"
        End Select
    End Function
    Public Function Connect(SlaveNode As Integer, IPaddr As String, Port As Short) As classModBUSV2.ErrCode
        Slave = SlaveNode
        modBUSTCP.TCPDevice = IPaddr
        ' A handle above zero means the connection opened; RESULT becomes BUSY rather than OK, and
        ' the handle is kept for every later call.
        MyHandle = modBUSTCP.ConnectModbusTCP(Port)
        If MyHandle > 0 Then
            RESULT = CommsResponse.BUSY
            Return classModBUSV2.ErrCode.BUSY
        Else
            RESULT = CommsResponse.NOT_CONNECTED
            Return classModBUSV2.ErrCode.NOT_CONNECTED
        End If
    End Function
    Public Function ReadRegisters(mSlave As Integer, mAddress As Long, mLength As Integer, InLine As Boolean, Optional WaitTime As Integer = 1500) As CommsResponse
        Slave = mSlave
        Cmd = CMDType.READ_HOLDING_REGS
        Address = mAddress
        Length = mLength
        Dim mvarStat As Short
        ' Tries the poll up to five times; mvarStat is then reused as a flag, 1 when an attempt
        ' was accepted and 3 when all five were refused. If the third attempt returns 0, the loop
        ' stops there.
        For index As Integer = 1 To 5
            mvarStat = modBUSTCP.PollModbus(MyHandle, mSlave, Cmd, mAddress, mLength)
            If mvarStat = 0 Then
                mvarStat = 1
                RESULT = CommsResponse.BUSY
                Exit For
            Else
                mvarStat = 3 ' An Error occured
            End If
        Next
        ' On success RESULT is set to BUSY; an inline call waits for the response before returning
        ' RESULT.
        If mvarStat = 1 Then
            If InLine Then WaitForResponse()
            Return RESULT
        ElseIf mvarStat = 3 Then
            Return CommsResponse.ERR
        Else
            Return CommsResponse.ERR

        End If
    End Function

    Public Function ReadRegistersSync(mSlave As Integer, mAddress As Long, mLength As Integer, ByRef Regs As Integer()) As classModBUSV2.ErrCode
        Slave = mSlave
        Cmd = CMDType.READ_HOLDING_REGS
        Address = mAddress
        Length = mLength
        ' Sends one request with no retry; a nonzero status returns PORTERROR at once.
        Dim mvarStat As Short = modBUSTCP.PollModbus(MyHandle, mSlave, Cmd, mAddress, mLength)
        If mvarStat = 0 Then
            RESULT = CommsResponse.BUSY
            Dim myWatch As New Stopwatch
            myWatch.Restart()
            ' Spins until RESULT leaves BUSY or TimeOut milliseconds pass; the empty counting loop
            ' and DoEvents keep the UI thread processing pending messages while it waits.
            Do Until RESULT <> CommsResponse.BUSY Or myWatch.ElapsedMilliseconds >= modBUSTCP.TimeOut
                For index As Integer = 0 To 10000 : Next
                Application.DoEvents()
            Loop
            If RESULT = CommsResponse.OK Then
                ' Regs receives the TCPRegisters reference, not a copy.
                Regs = TCPRegisters
                Return classModBUSV2.ErrCode.OK
            End If
        Else
            Return classModBUSV2.ErrCode.PORTERROR
        End If
        ' An error reply, or no reply before the timeout
        Return classModBUSV2.ErrCode.OTHER
    End Function

    ''' <summary>
    ''' Busy waiting for response
    ''' </summary>
    Private Function WaitForResponse() As CommsResponse
        Dim myWatch As New Stopwatch
        myWatch.Restart()
        ' Same wait as in ReadRegistersSync; callers read RESULT afterwards, so a reply that never
        ' arrives before the timeout leaves RESULT at BUSY.
        Do Until RESULT <> CommsResponse.BUSY Or myWatch.ElapsedMilliseconds >= modBUSTCP.TimeOut
            For index As Integer = 0 To 10000 : Next
            Application.DoEvents()
        Loop
        If RESULT = CommsResponse.OK Then
        End If
    End Function


    ''' <summary>
    ''' Reads the holding registers using the given slave, address and number of registers and the current handle
    ''' to send the modBUS/TCP request 
    ''' </summary>
    Public Function ReadRegisters(mSlave As Integer, mAddress As Long, mLength As Integer) As CommsResponse
        Slave = mSlave
        Cmd = CMDType.READ_HOLDING_REGS
        Address = mAddress
        Length = mLength
        ' Only sends the request; the returned BUSY means it was accepted, not answered.
        Dim mvarStat As Short = modBUSTCP.PollModbus(MyHandle, mSlave, Cmd, mAddress, mLength)
        If mvarStat = 0 Then
            Return CommsResponse.BUSY
        Else
            Return CommsResponse.ERR
        End If
    End Function
    Public Function ReadRegisters() As CommsResponse
        ' Repeats the request stored by the previous call as a holding register read; after a
        ' write the read command and unshifted address are used.
        If Cmd <> CMDType.READ_HOLDING_REGS Then
            Cmd = CMDType.READ_HOLDING_REGS
            ' For example, a write to caller address 100 stored Address as 101, so this read is
            ' sent at 100.
            Address = Address - 1
        End If
        Dim mvarStat As Short = modBUSTCP.PollModbus(MyHandle, Slave, Cmd, Address, Length)
        If mvarStat = 0 Then
            Return CommsResponse.BUSY
        Else
            Return CommsResponse.ERR
        End If
    End Function
    Public Function WriteMultipleRegisters(mSlave As Integer, mAddress As Long, mLength As Integer, Values As Integer()) As CommsResponse
        Slave = mSlave
        Cmd = CMDType.WRITE_MULTIPLE_REGS
        ' The stored address is one above the caller's, so mAddress 99 is sent as 100; the
        ' parameterless ReadRegisters subtracts this again.
        Address = mAddress + 1
        Length = mLength
        ' Copies Values into the control's write buffer slot by slot; Values needs at least
        ' mLength elements, and an mLength of 0 skips the copy.
        For i As Integer = 0 To Length - 1
            Dim bytes As Integer = modBUSTCP.FillWriteBuffer(MyHandle, i, Values(i))
        Next
        Dim mvarStat As Short = modBUSTCP.WriteModbus(MyHandle, Slave, Cmd, Address, Length)
        If mvarStat = 0 Then
            Return CommsResponse.BUSY
        Else
            Return CommsResponse.ERR
        End If
    End Function
    Public Function WriteSingleRegister(mSlave As Integer, mAddress As Long, Value As Integer, InLine As Boolean) As CommsResponse
        Slave = mSlave
        Cmd = CMDType.WRITE_SINGLE_HOLDING_REG
        Address = mAddress + 1
        Length = 1
        ' The write is sent again only while the send fails; once a send returns 0 an inline call
        ' waits for the response and RESULT is returned. After five failed passes the result is ERR.
        For index As Integer = 1 To 5
            ' Length is 1, so the buffer is refilled once, at slot 0, before each send attempt.
            For i As Integer = 0 To Length - 1
                Dim bytes As Integer = modBUSTCP.FillWriteBuffer(MyHandle, i, Value)
            Next
            Dim mvarStat As Short = modBUSTCP.WriteModbus(MyHandle, Slave, Cmd, Address, Length)
            If mvarStat = 0 Then
                mvarStat = 1
                RESULT = CommsResponse.BUSY
                If InLine Then WaitForResponse()
                Return RESULT
            Else
                mvarStat = 3
            End If
        Next
        Return CommsResponse.ERR
    End Function
    Public Function WriteSingleRegister(mSlave As Integer, mAddress As Long, Value As Integer) As CommsResponse
        Slave = mSlave
        Cmd = CMDType.WRITE_SINGLE_HOLDING_REG
        Address = mAddress + 1
        Length = 1
        For i As Integer = 0 To Length - 1
            Dim bytes As Integer = modBUSTCP.FillWriteBuffer(MyHandle, i, Value)
        Next
        ' A single attempt without waiting; BUSY means the control accepted the write.
        Dim mvarStat As Short = modBUSTCP.WriteModbus(MyHandle, Slave, Cmd, Address, Length)
        If mvarStat = 0 Then
            Return CommsResponse.BUSY
        Else
            Return CommsResponse.ERR
        End If
    End Function

End Class
