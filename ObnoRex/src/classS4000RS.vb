Imports System.IO.Ports
Imports ObnoRex.classModBUSV2

'''<summary>
'''Used to query one of the 24 "S4000" capacitance dew points sensors
'''SX units (the ones originally made for use with the S4000RS, now phased out) measured
'''a single parameter and that reading WITH UNITS was available, one per line
'''on the serial bus.
'''SK units (similar to SX units but measure ppm, Td, Tf, Tc, Tdf and MMR, which
'''was quite unique so why wouldn't you just get all of that in one read?
'''SK units report back a webish page with each PARAMETER WITH UNITS, one per line
'''on the serial bus.
'''SW units (mimic S4000RS unit functionality/protocol) ?
'''SX and SK units served to major a customer who had to interface with the S4000?
'''protocol, hence the name S4000RS unit. The general protocol its to send a 3
'''character ASCII command ending it in a carriage return, then the connected 
'''instrument will respond immediately with the data requested by that 3 letter
'''command.  I believe this communications protocol was added to the device along
'''with a specific amplifier board (S4000RS) so by customer request as opposed to
'''a feature of the S4000 capacitance dew points sensor. The S4000RS device itself
'''had only ONE simple response protocol: 
'''it would send back the reading asked for (ie the number) back with a carriage
'''return, then send it's current operating status as soon as it changed. The SK
'''interface interface units can mimic this protocol quite handily.
'''FOR FUTURE PRODUCTS:
'''The SK is now going to be superseded by the SW unit.
'''The SW can do all the commands that the SK can do but can also do the S4000RS 
'''protocol.  The SW unit Will initially only be for SF6 gas units and VDS units
'''to replace these (SW067 and SW064, respectively). There MAY also be a SW094 (ppm)
'''unit in the future.
'''</summary>
Public Class classS4000RS
    ''' <summary>
    ''' Each value indexes both Cmds and Response and picks the register pair Cmd*2 and Cmd*2+1,
    ''' so ppm = 2 fills registers 4 and 5.
    ''' </summary>
    Private Enum CmdIndx
        dpc = 0
        dpf = 1
        ppm = 2
        sf6 = 3
        gm3 = 4
        gkg = 5
        prs = 6
        rh = 7
        tpc = 8
        tpf = 9
    End Enum

    '10 commands
    Private Cmds() As String = {"dpc", "dpf", "ppm", "sf6", "gm3", "gkg", "prs", "rh", "tpc", "tpf"}
    ''' <summary>
    ''' Must stay in the same order as Cmds; each entry is the unit text looked for in the reply
    ''' to the command at the same index.
    ''' </summary>
    Private Response() As String = {"degC", "degF", "PPM(V)", "PPM(W) SF6", "gM3", "gKG", "KPa", "%RH", "degC", "degF"}
    ''' <summary>
    ''' Indexes 0 to 20, so 21 registers; the ten commands fill 0 to 19 two at a time.
    ''' </summary>
    Public modBUSRegisters(20) As UShort

    Private ReadingCount As Byte = 0

    ''' <summary>
    ''' The presence check starts at StartPoint (1-based). The scan then covers every CRLF line
    ''' containing LookFor, and the first space-separated token that parses as Single wins, so
    ''' "-40.5 degC" gives "-40.5".
    ''' </summary>
    Private Function ExtractVal(ByVal Str As String, ByVal LookFor As String, ByRef Result As String, Optional ByVal StartPoint As UShort = 6) As ErrCode
        ' InStr also returns 0 when StartPoint lies past the end, so a reply shorter than
        ' StartPoint counts as a read error.
        If InStr(StartPoint, Str, LookFor) = 0 Then
            Result = ""
            Return ErrCode.READERROR
        End If


        Dim AllLines() As String = Split(Str, vbCrLf)
        Dim Parts() As String = {}
        For j = 0 To UBound(AllLines)
            If InStr(AllLines(j), LookFor) > 0 Then
                Parts = AllLines(j).Split(" ")
                For i = 0 To UBound(Parts)
                    Dim Val As Single
                    If Single.TryParse(Parts(i), Val) Then
                        Result = Val
                        Return ErrCode.OK
                    End If
                Next
            End If
        Next
        Return ErrCode.READERROR
    End Function

    ''' <summary>
    ''' Sends one command and stores its value in the register pair for Cmd; on any failure the
    ''' registers keep their previous value. NoErrors is True on failure.
    ''' </summary>
    Private Function SendCmdAndWait(SerialPort As SerialPort, ByVal Cmd As UShort, Optional ByVal WaitDelay As UShort = 2000) As ErrCode

        Dim BytesToRead As UShort = 0
        Dim NoErrors As Boolean
        Dim ResponseDone As Boolean = False
        Dim SerialBuffer As String = ""  'stores all incoming field
        NoErrors = False

        Dim sTimer = New Stopwatch()

        If SerialPort.RtsEnable = False Then
            SerialPort.RtsEnable = True
        End If
        ' Flushing first stops bytes left from an earlier or timed-out reply being counted or
        ' parsed with this one.
        SerialPort.DiscardInBuffer()
        SerialPort.DiscardOutBuffer()
        Dim Msga As String = Cmds(Cmd)
        SerialOut(Msga, SerialPort)
        'wait to 2 seconds for the resonse
        For tries As Integer = 0 To 3
            ' The command is sent again before each retry, so a silent line costs about
            ' 4 × (2000 + 500) ms.
            SerialBuffer = ""
            ResponseDone = False
            BytesToRead = 0
            sTimer.Restart()
            Do
                BytesToRead = SerialPort.BytesToRead
                System.Threading.Thread.Sleep(100)
                Application.DoEvents()
                ' The reply counts as complete when no byte arrived during the 100 ms sleep
                ' and more than 8 are buffered; a reply of 8 bytes or fewer always ends by
                ' timeout.
                If BytesToRead = SerialPort.BytesToRead And BytesToRead > 8 Then
                    'we are not receiving any more data therefore the 
                    ResponseDone = True
                End If
            Loop Until (ResponseDone = True) Or (sTimer.ElapsedMilliseconds >= WaitDelay)

            sTimer.Stop()

            If ResponseDone Then Exit For
            'No luck, so let's pause, flush the buffer and resend before retrying
            System.Threading.Thread.Sleep(500)
            If tries < 3 Then
                SerialPort.DiscardInBuffer()
                SerialOut(Msga, SerialPort)
            End If
        Next

        sTimer = Nothing
        'convert and save into modbus registers
        If ResponseDone Then
            Dim CurResult As String = ""
            SerialBuffer = SerialPort.ReadExisting()
            If Not (ExtractVal(SerialBuffer, Response(Cmd), CurResult, 3) = ErrCode.OK) Then
                NoErrors = True
            Else
                ' fl(0) goes to the even register and fl(1) to the odd one; Cmd = 7 (rh) lands
                ' in registers 14 and 15.
                Dim fl() As UShort = SetupForm.FLOAT_HI_WORD_FIRST(CurResult)
                modBUSRegisters((Cmd * 2)) = fl(0)
                modBUSRegisters((Cmd * 2) + 1) = fl(1)
            End If
        Else
            NoErrors = True
        End If
        If NoErrors Then
            Return ErrCode.READERROR
        End If

        Return ErrCode.OK
    End Function

    ''' <summary>
    ''' Only two ranges are accepted. 0–19 polls one command per call in turn, 1–1 queries dpc
    ''' alone, and anything else is READERROR. Regs receives the modBUSRegisters array itself,
    ''' not a copy.
    ''' </summary>
    Public Function UpdateParams(ByVal StartAddr As UShort, ByVal EndAddr As UShort, ByVal SerialPort As SerialPort, Optional ByVal WaitDelay As UShort = 2000, Optional ByRef Regs() As UShort = Nothing) As ErrCode
        Dim BytesToRead As UShort = 0
        Dim NoErrors As Boolean

        NoErrors = False

        If StartAddr = 0 And EndAddr = 19 Then
            'let's do a simple updated cycle
            Dim RetVal As ErrCode
            RetVal = SendCmdAndWait(SerialPort, ReadingCount, WaitDelay)
            ' Advances even after a failure, so one silent command cannot stall the cycle; a
            ' full refresh of ten values takes ten calls. With the single VDS command the
            ' counter stays at 0.
            ReadingCount += 1
            If ReadingCount > UBound(Cmds) Then ReadingCount = 0
            If RetVal <> ErrCode.OK Then
                Return ErrCode.READERROR
            End If
            Regs = modBUSRegisters
            Return ErrCode.OK
        ElseIf StartAddr = 1 And EndAddr = 1 Then
            'Let's do a generic (mimic S4000 but in ASCII) query
            Dim RetVal As ErrCode
            ' Fills registers 0 and 1 but leaves Regs untouched.
            RetVal = SendCmdAndWait(SerialPort, CmdIndx.dpc, WaitDelay)
            Return RetVal
        End If

        Return ErrCode.READERROR
    End Function

    Public Sub InitS4000()
        For i = 0 To UBound(modBUSRegisters)
            modBUSRegisters(i) = 0
        Next
        ReadingCount = 0
        If AmIJustVDS() Then
            Cmds = {"dpc"}
        End If
    End Sub

    ''' <summary>
    ''' CR terminates each command. SendCmdAndWait does not look at this result, so a failed
    ''' write shows up there as a timeout.
    ''' </summary>
    Private Function SerialOut(ByVal Msg As String, ByVal SerialPort As SerialPort) As ErrCode
        Msg = Msg & vbCr
        Try
            SerialPort.Write(Msg)
        Catch ex As Exception
            Return ErrCode.EXCEPTION
        End Try
        Return ErrCode.OK
    End Function
End Class
