Imports System.IO.Ports
Imports System.Threading

''' <summary>
''' Modbus RTU master on one serial port: function 3 (read holding registers), 6 (write single)
''' and 16 (write multiple), each frame closed by a CRC-16. Register numbers go on the wire as
''' given, the same addresses frmWINTECH sends over TCP. While the shared driver
''' (UASInterface.modBUS) talks to an old Optidew or an S4000, reads and writes are handed to
''' OldOptidew or s4000 instead, on the same port and register array.
''' </summary>
Public Class classModBUSV2

    ''' <summary>
    ''' OK is 0, and callers compare with 0.
    ''' </summary>
    Public Enum ErrCode
        OK = 0
        READERROR
        TIMEOUT
        BUSY
        EXCEPTION
        PORTERROR
        NOT_CONNECTED
        INVALID_WRITE_VALUE
        OTHER
    End Enum

    Public Enum SignedUnsigned
        SIGNED
        UNSIGNED
    End Enum

    Public Enum modBUSBaud
        _1200 = 1200
        _2400 = 2400
        _4800 = 4800
        _9600 = 9600
        _19200 = 19200
        _38400 = 38400
        _57600 = 57600
        _115200 = 115200
    End Enum

    Public Enum modBUSDataBits
        _7 = 7
        _8 = 8
    End Enum

    ''' <summary>
    ''' Raised once per ReadSyncRetry with the last attempt's code. Values is the caller's array,
    ''' indexed by register number.
    ''' </summary>
    Public Event MyReadEvent(Code As ErrCode, Values() As UShort, StartAddr As Integer, NumRegs As Integer)
    ''' <summary>
    ''' Raised once per register written, with the last attempt's code.
    ''' </summary>
    Public Event MyWriteEvent(Code As ErrCode, RegNum As Integer, Value As UShort)

    Private mPort As System.IO.Ports.SerialPort
    Private PreDelay As Integer
    Private PostDelay As Integer
    Private PortLock As New Object

    Public Property SerialPort As System.IO.Ports.SerialPort
        Get
            Return mPort
        End Get
        Set(value As System.IO.Ports.SerialPort)
            mPort = value
        End Set
    End Property

    'List the serial ports in the "Name (COMx)" form the connect dialog cuts the port from
    Public Function GetPorts() As String()
        Dim Names() As String = System.IO.Ports.SerialPort.GetPortNames()
        For i = 0 To UBound(Names)
            Names(i) = "Serial port (" & Names(i) & ")"
        Next
        Return Names
    End Function

    ''' <summary>
    ''' Opens the port, trying up to Retries times. TimeOut (ms) is the longest wait for each
    ''' part of a reply. PreSendDelay and PostSendDelay (ms) are slept before and after each
    ''' request is sent. Any port already open is closed first.
    ''' </summary>
    Public Function Connect(PortName As String, Baud As modBUSBaud, Bits As modBUSDataBits, PortParity As Parity, PortStopBits As StopBits, ByRef ErrMsg As String, DtrEnable As Boolean, RtsEnable As Boolean, PreSendDelay As Integer, PostSendDelay As Integer, Retries As Integer, TimeOut As Integer) As ErrCode

        Disconnect(ErrMsg)
        PreDelay = PreSendDelay
        PostDelay = PostSendDelay
        mPort = New System.IO.Ports.SerialPort(PortName, Baud, PortParity, Bits, PortStopBits)
        mPort.DtrEnable = DtrEnable
        mPort.RtsEnable = RtsEnable
        mPort.ReadTimeout = TimeOut

        For i = 1 To Math.Max(Retries, 1)
            Try
                mPort.Open()
                ErrMsg = ""
                If IsS4000() Then moduleGLOBAL.s4000.InitS4000()
                Return ErrCode.OK
            Catch ex As Exception
                ErrMsg = ex.Message
                Thread.Sleep(TimeOut)
            End Try
        Next
        Return ErrCode.PORTERROR

    End Function

    ' The port is closed but kept, so SerialPort stays usable by those holding it
    Public Function Disconnect(ByRef ErrMsg As String) As ErrCode
        Try
            If mPort IsNot Nothing Then
                If mPort.IsOpen Then mPort.Close()
            End If
            Return ErrCode.OK
        Catch ex As Exception
            ErrMsg = ex.Message
            Return ErrCode.PORTERROR
        End Try
    End Function

    ''' <summary>
    ''' Reads NumRegs holding registers from StartReg into Regs(StartReg) onward. Regs is only
    ''' grown, so registers outside the block keep what they held. Returns the last attempt's code.
    ''' </summary>
    Public Function ReadSyncRetry(Node As Byte, StartReg As UShort, NumRegs As UShort, ByRef Regs() As UShort, Optional Retries As Byte = 3, Optional RetryDelay As UShort = 200) As ErrCode
        Dim Res As ErrCode = ErrCode.OTHER
        For i = 1 To Math.Max(CInt(Retries), 1)
            If i > 1 Then Thread.Sleep(RetryDelay)
            Res = ReadSync(Node, StartReg, NumRegs, Regs)
            If Res = ErrCode.OK Or Res = ErrCode.EXCEPTION Or Res = ErrCode.NOT_CONNECTED Then Exit For
        Next
        RaiseEvent MyReadEvent(Res, Regs, StartReg, NumRegs)
        Return Res
    End Function

    ''' <summary>
    ''' Writes one register (function 6). With Verify the register is read back and a different
    ''' value gives INVALID_WRITE_VALUE. Sender is the asking form; the serial link ignores it.
    ''' </summary>
    Public Function WriteSyncRetry(Node As Byte, RegNum As UShort, Value As UShort, Optional Verify As Boolean = False, Optional Retries As Byte = 3, Optional RetryDelay As UShort = 200, Optional Sender As Object = Nothing) As ErrCode
        Dim Res As ErrCode = ErrCode.OTHER
        For i = 1 To Math.Max(CInt(Retries), 1)
            If i > 1 Then Thread.Sleep(RetryDelay)
            Res = WriteSync(Node, RegNum, New UShort() {Value}, False, Verify)
            If Res = ErrCode.OK Or Res = ErrCode.EXCEPTION Or Res = ErrCode.NOT_CONNECTED Then Exit For
        Next
        RaiseEvent MyWriteEvent(Res, RegNum, Value)
        Return Res
    End Function

    ''' <summary>
    ''' Writes Values(0) to Values(NumRegs - 1) from StartReg in one request (function 16).
    ''' </summary>
    Public Function WriteMultipleSyncRetry(Node As Byte, StartReg As UShort, NumRegs As UShort, Values() As UShort, Optional Retries As Byte = 3, Optional Verify As Boolean = False, Optional RetryDelay As UShort = 200) As ErrCode
        Dim Res As ErrCode = ErrCode.OTHER
        Dim Block(NumRegs - 1) As UShort
        Array.Copy(Values, Block, NumRegs)
        For i = 1 To Math.Max(CInt(Retries), 1)
            If i > 1 Then Thread.Sleep(RetryDelay)
            Res = WriteSync(Node, StartReg, Block, True, Verify)
            If Res = ErrCode.OK Or Res = ErrCode.EXCEPTION Or Res = ErrCode.NOT_CONNECTED Then Exit For
        Next
        For i = 0 To NumRegs - 1
            RaiseEvent MyWriteEvent(Res, StartReg + i, Block(i))
        Next
        Return Res
    End Function

    ''' <summary>
    ''' Formats a 16-bit register: SIGNED reads it as two's complement. The value is multiplied by
    ''' Multiplier, divided by Divisor and shown with NumDps decimals, with thousands separators
    ''' only when GroupDigits is set (callers pass False, so the text parses back as a number).
    ''' Example: 65411 SIGNED, 10, 1 gives "-12.5".
    ''' </summary>
    Public Function GetValue(Value As UShort, Sign As SignedUnsigned, Divisor As Integer, NumDps As Integer, GroupDigits As Boolean, Multiplier As Integer) As String
        Dim Val As Double = Value
        If Sign = SignedUnsigned.SIGNED And Value > 32767 Then Val = Val - 65536
        Return FormatNumber(Val * Multiplier / Divisor, NumDps, TriState.True, TriState.False, If(GroupDigits, TriState.True, TriState.False))
    End Function

    ''' <summary>
    ''' Formats the 32-bit value HiWord:LoWord as GetValue does. Example: 1, 4464 gives 70000.
    ''' </summary>
    Public Function Get32BitValue(HiWord As UShort, LoWord As UShort, Sign As SignedUnsigned, Divisor As Integer, NumDps As Integer) As String
        Dim Val As Double = CDbl(HiWord) * 65536 + LoWord
        If Sign = SignedUnsigned.SIGNED And HiWord > 32767 Then Val = Val - 4294967296.0
        Return FormatNumber(Val / Divisor, NumDps, TriState.True, TriState.False, TriState.False)
    End Function

    ' IEEE-754 single from two registers, high word first: &H41C8, &H0 gives 25
    Public Function ConvertRegsToSingle(HiWord As UShort, LoWord As UShort) As Single
        Return BitConverter.ToSingle(BitConverter.GetBytes((CUInt(HiWord) << 16) Or LoWord), 0)
    End Function

    ' Only the shared driver hands on to the old instruments, never the Eurotherm's own instance
    Private Function IsOptidew() As Boolean
        Return Me Is UASInterface.modBUS AndAlso moduleGLOBAL.OldOptidew IsNot Nothing AndAlso moduleGLOBAL.AmIOldOptidew()
    End Function

    ' s4000 is never cleared by the connect dialog, so the loaded device's name must agree
    Private Function IsS4000() As Boolean
        Return Me Is UASInterface.modBUS AndAlso moduleGLOBAL.s4000 IsNot Nothing AndAlso InStr(LCase(moduleGLOBAL.MyDeviceInterface.MyDeviceDescription.DeviceName), "s4000") > 0
    End Function

    Private Function ReadSync(Node As Byte, StartReg As UShort, NumRegs As UShort, ByRef Regs() As UShort) As ErrCode

        Dim LastReg As Integer = CInt(StartReg) + NumRegs - 1
        If IsOptidew() Then Return moduleGLOBAL.OldOptidew.UpdateParameters(StartReg, LastReg, mPort, 2000, Regs)
        If IsS4000() Then Return moduleGLOBAL.s4000.UpdateParams(StartReg, LastReg, mPort, 2000, Regs)

        Dim Reply() As Byte = Nothing
        Dim Res As ErrCode = Transact(New Byte() {Node, 3, StartReg >> 8, StartReg And 255, NumRegs >> 8, NumRegs And 255}, 5 + 2 * NumRegs, Reply)
        If Res <> ErrCode.OK Then Return Res
        If Reply(2) <> 2 * NumRegs Then Return ErrCode.READERROR

        If Regs Is Nothing OrElse UBound(Regs) < LastReg Then ReDim Preserve Regs(LastReg)
        For i = 0 To NumRegs - 1
            Regs(StartReg + i) = Reply(3 + 2 * i) * 256 + Reply(4 + 2 * i)
        Next
        Return ErrCode.OK

    End Function

    ' Multiple selects function 16, otherwise function 6 writes Values(0)
    Private Function WriteSync(Node As Byte, StartReg As UShort, Values() As UShort, Multiple As Boolean, Verify As Boolean) As ErrCode

        If IsOptidew() Then
            Dim Res0 As ErrCode
            For i = 0 To UBound(Values)
                Res0 = moduleGLOBAL.OldOptidew.WriteValue(StartReg + i, Values(i), mPort)
                If Res0 <> ErrCode.OK Then Exit For
            Next
            Return Res0
        End If
        ' The S4000 protocol has no writes
        If IsS4000() Then Return ErrCode.OTHER

        Dim Req As New List(Of Byte) From {Node, If(Multiple, 16, 6), StartReg >> 8, StartReg And 255}
        If Multiple Then Req.AddRange({Values.Length >> 8, Values.Length And 255, Values.Length * 2})
        For Each v In Values
            Req.AddRange({v >> 8, v And 255})
        Next

        ' Both replies echo the request's bytes 2 to 5: the register and the value or count
        Dim Reply() As Byte = Nothing
        Dim Res As ErrCode = Transact(Req.ToArray, 8, Reply)
        If Res <> ErrCode.OK Then Return Res
        For i = 2 To 5
            If Reply(i) <> Req(i) Then Return ErrCode.READERROR
        Next
        If Not Verify Then Return ErrCode.OK

        Dim Regs() As UShort = Nothing
        Res = ReadSync(Node, StartReg, Values.Length, Regs)
        If Res <> ErrCode.OK Then Return Res
        For i = 0 To UBound(Values)
            If Regs(StartReg + i) <> Values(i) Then Return ErrCode.INVALID_WRITE_VALUE
        Next
        Return ErrCode.OK

    End Function

    ''' <summary>
    ''' Sends Request with its CRC and reads the reply: ReplyLen bytes, or 5 for an exception
    ''' reply. A gap longer than the port's ReadTimeout gives TIMEOUT; a bad CRC or a reply from
    ''' another node or function gives READERROR; an exception reply gives EXCEPTION.
    ''' </summary>
    Private Function Transact(Request() As Byte, ReplyLen As Integer, ByRef Reply() As Byte) As ErrCode

        If mPort Is Nothing OrElse Not mPort.IsOpen Then Return ErrCode.NOT_CONNECTED

        Dim n As Integer = Request.Length
        Dim Crc As UShort = CRC16(Request, n)
        Dim Frame(n + 1) As Byte
        Request.CopyTo(Frame, 0)
        Frame(n) = Crc And 255
        Frame(n + 1) = Crc >> 8
        ReDim Reply(ReplyLen - 1)

        SyncLock PortLock
            Try
                mPort.DiscardInBuffer()
                If PreDelay > 0 Then Thread.Sleep(PreDelay)
                mPort.Write(Frame, 0, Frame.Length)
                If PostDelay > 0 Then Thread.Sleep(PostDelay)
                ' Five bytes tell an exception reply from a normal one
                ReadBytes(Reply, 0, 5)
                If (Reply(1) And &H80) = 0 Then ReadBytes(Reply, 5, ReplyLen - 5)
            Catch ex As TimeoutException
                Return ErrCode.TIMEOUT
            Catch ex As Exception
                Return ErrCode.PORTERROR
            End Try
        End SyncLock

        Dim Got As Integer = If((Reply(1) And &H80) = 0, ReplyLen, 5)
        If CRC16(Reply, Got - 2) <> Reply(Got - 2) + Reply(Got - 1) * 256 Then Return ErrCode.READERROR
        If Reply(0) <> Request(0) Or (Reply(1) And &H7F) <> Request(1) Then Return ErrCode.READERROR
        If Got = 5 Then Return ErrCode.EXCEPTION
        Return ErrCode.OK

    End Function

    ' Each Read waits up to ReadTimeout for more bytes and throws TimeoutException if none come
    Private Sub ReadBytes(Buf() As Byte, Offset As Integer, Count As Integer)
        Do While Count > 0
            Dim Got As Integer = mPort.Read(Buf, Offset, Count)
            Offset += Got
            Count -= Got
        Loop
    End Sub

    ' Modbus CRC-16 (polynomial &HA001, start &HFFFF) over the first Count bytes, low byte sent first
    Private Function CRC16(Data() As Byte, Count As Integer) As UShort
        Dim Crc As Integer = &HFFFF
        For i = 0 To Count - 1
            Crc = Crc Xor Data(i)
            For b = 1 To 8
                If (Crc And 1) = 1 Then
                    Crc = (Crc >> 1) Xor &HA001
                Else
                    Crc = Crc >> 1
                End If
            Next
        Next
        Return Crc
    End Function

End Class
