' Reads a dew-point instrument over a serial port with short ASCII commands and stores the results
' in the modBUSRegisters array, indexed like register addresses, so callers can treat the
' instrument as a register source. UpdateParams picks a path from the requested address range. One
' path sends "y" and passes the 36-byte frame to ProcessMainString, which fills registers 1 to 11.
' The other sends "nmem", and ProcessnMemString fills registers from 12 upward, followed by a
' "ver" query. When the user setting enables correction, dew point and temperature are adjusted
' through the two DataTables, and RH, g/m3 and g/kg are then recalculated with vapour-pressure
' formulas. The g/kg result needs the pressure that ProcessnMemString stores. WriteValue turns an
' address and value into an instrument command and checks the echo through SerialOutAndWait and
' Wait.
Imports System.Threading
Imports System.IO.Ports
Imports System.Windows.Forms
Imports System.Math

Imports ObnoRex.moduleGLOBAL

Public Class classOPTIDEW

    ''' <summary>
    ''' Last decoded readings, kept as display strings. The flags record whether correction was
    ''' applied to this frame. Version is set to "old" or "new" by getVersion and changes how
    ''' WriteValue formats pressure.
    ''' </summary>
    Structure OptiDew
        Dim DewPoint As String
        Dim Temperature As String
        Dim RH As String
        Dim gm3 As String
        Dim gKg As String
        Dim WaterActivity As String
        Dim Status As String
        Dim Units As String
        Dim SignalLevel As String
        Dim HeatPumpDepression As String
        Dim Mode As String
        Dim mAOutput As String
        ''' <summary>
        ''' Of these results, ProcessnMemString fills only OverWaterOrIce and PressureValue.
        ''' </summary>
        Dim NmemResults As nMem
        Dim TempIsCorrected As Boolean
        Dim DpIsCorrected As Boolean
        Dim Version As String
        Dim SigLevelIsNegative As Boolean

    End Structure
    ''' <summary>
    ''' The value is taken directly from register 52. Water forces the water formula for temperature
    ''' in CorrectRH, even below zero.
    ''' </summary>
    Enum WaterIce
        Water = 1
        Ice = 0
        Unknown = 2
    End Enum

    ''' <summary>
    ''' Shared instance that the parsers write. InCelsius reads Units from it and WriteValue reads
    ''' Version from it.
    ''' </summary>
    Public MyOptidew As New OptiDew

    Structure nMem
        Dim _100OhmCalValue As String
        Dim _150OhmCalValue As String
        Dim _4mACalValue As String
        Dim _20mACalValue As String
        Dim mA14mACalValue As String
        Dim mA120mACalValue As String
        Dim mA1OutputMinValue As String
        Dim mA1OutputMaxValue As String
        Dim CurrentOutput As String
        Dim CurrentOutputString As String
        Dim ABCDuration As String
        Dim MeasureTime As String
        Dim HoldTime As String
        Dim FilmThickness As String
        Dim CycleTime As String
        Dim ProportionalValue As String
        Dim IntegralValue As String
        Dim DerivativeValue As String
        Dim CleanMirrorValue As String
        Dim ErrorDivisionValue As String
        Dim LEDCurrentValue As String
        Dim SystemGain As String
        Dim RampRate As String
        Dim Units As String
        Dim UnitsString As String
        Dim mAOutputRange As String
        Dim mAOutputRangeString As String
        Dim BaudRate As String
        Dim CleanMirrorLimitValue As String
        Dim StabilityLimitValue As String
        Dim CMDTorOPTI As String
        Dim CMDorOPTIString As String
        Dim mA24mACalValue As String
        Dim mA220mACalValue As String
        Dim mA2OutputMinValue As String
        Dim mA2OutputMaxValue As String
        Dim PressureValue As String
        Dim MaxHoldTime As String
        Dim AlarmSetPointValue As String
        Dim Average As String
        Dim ResponseLimit As String
        Dim OverWaterOrIce As WaterIce
        Dim OverWaterOrIceString As String
        Dim FAST As String
        Dim DewPointOffset As String
        Dim TemperatureOffset As String
        Dim Unknown As String
    End Structure


    ''' <summary>
    ''' Holds indices 0 to 200. Indices 1 to 11 come from the main frame, and index 12 onward comes
    ''' from the nmem lines, one index per reply line.
    ''' </summary>
    Public modBUSRegisters(200) As UShort
    ''' <summary>
    ''' Set only when a well-formed main frame arrives. Nothing in this class clears it.
    ''' </summary>
    Public Connected As Boolean = False
    ''' <summary>
    ''' Set by SerialOut and WriteValue, and cleared only at the end of WriteValue.
    ''' </summary>
    Public CommsBusy As Boolean = False

    ''' <summary>
    ''' Rebuilds both correction tables from a grid. Grid row 0 is skipped because reading starts at
    ''' row count + 1. Columns 1 and 2 give the dew-point pairs and columns 3 and 4 give the
    ''' temperature pairs. Each loop stops at the first row where either cell is not numeric, so a
    ''' gap ends that table. Any exception, such as the grid having too few columns, returns False.
    ''' </summary>
    Public Function applyTable(dt As DataGridView) As Boolean

        Dim count As Integer = 0

        ' DataTable.Clear removes rows but keeps columns, so the checks below add the columns only
        ' the first time.
        DpCorrectionTable.Clear()
        TempCorrectionTable.Clear()

        If DpCorrectionTable.Columns.Count = 0 Then
            DpCorrectionTable.Columns.Add("Dp ref")
            DpCorrectionTable.Columns.Add("Dp reading")
        End If

        If TempCorrectionTable.Columns.Count = 0 Then
            TempCorrectionTable.Columns.Add("Temp ref")
            TempCorrectionTable.Columns.Add("Temp reading")
        End If

        Try
            ' AndAlso checks the row index before Item is read. The inner And evaluates both
            ' cells.
            While count + 1 < dt.RowCount AndAlso (IsNumeric((dt.Item(1, count + 1).Value)) And IsNumeric((dt.Item(2, count + 1).Value)))
                DpCorrectionTable.Rows.Add(dt.Item(1, count + 1).Value, dt.Item(2, count + 1).Value)
                count += 1
            End While

            ' The temperature pairs are counted from the first data row again, independently of
            ' how many dew-point pairs were found.
            count = 0

            While count + 1 < dt.RowCount AndAlso (IsNumeric((dt.Item(3, count + 1).Value)) And IsNumeric((dt.Item(4, count + 1).Value)))
                TempCorrectionTable.Rows.Add(dt.Item(3, count + 1).Value, dt.Item(4, count + 1).Value)
                count += 1
            End While

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads tab-separated correction pairs from a file. Field 0 of each line is ignored, fields 1
    ''' and 2 are the dew-point reference and reading, and fields 3 and 4 are the temperature pair.
    ''' Columns are added without checking, so this expects tables that have no columns yet.
    ''' </summary>
    Public Sub initCorrectiontables(tablefile As String)
        Dim line As String
        Dim linesplit() As String
        If Not System.IO.File.Exists(tablefile) Then
            MsgBox("Could not find Optidew correction file." & vbCr & _
                                         "It may have been moved or deleted." & vbCr & vbCr & _
                                         "Defaulting to no correction.",
                       MsgBoxStyle.Exclamation,
                        MYTITLE)

        Else
            Using sr As New System.IO.StreamReader(tablefile)
            ' The first line is read and discarded as a header.
            line = sr.ReadLine

            DpCorrectionTable.Columns.Add("Dp ref")
            DpCorrectionTable.Columns.Add("Dp reading")
            TempCorrectionTable.Columns.Add("Temp ref")
            TempCorrectionTable.Columns.Add("Temp reading")

            ' A line with fewer than five fields throws on the index. The empty Catch then ends
            ' reading, and the rows added so far are kept.
            Try
                Do
                    line = sr.ReadLine
                    If line IsNot Nothing Then
                        linesplit = line.Split(vbTab)

                        ' Each pair is added on its own, so the dew-point and temperature tables
                        ' can end up with different lengths.
                        If IsNumeric(linesplit(1)) And IsNumeric(linesplit(2)) Then
                            DpCorrectionTable.Rows.Add(linesplit(1), linesplit(2))
                        End If

                        If IsNumeric(linesplit(3)) And IsNumeric(linesplit(4)) Then
                            TempCorrectionTable.Rows.Add(linesplit(3), linesplit(4))
                        End If

                    Else
                        Exit Do
                    End If
                Loop

            Catch ex As Exception
            End Try
            End Using

        End If

    End Sub

    ''' <summary>
    ''' Sends any setpoint the profiling form has queued, but only while that form is open and the
    ''' generator type is optical. RH goes first and then temperature. A pending flag is cleared
    ''' only after its send succeeds, so a failed send stays pending for the next call. A failure on
    ''' RH returns False before temperature is tried. Each successful send is followed by a
    ''' one-second pause.
    ''' </summary>
    Public Function CheckSetPendingProfile(ByVal SerialPort As SerialPort) As Boolean
        Dim ErrC As classModBUSV2.ErrCode = classModBUSV2.ErrCode.OK
        If Application.OpenForms().OfType(Of frmPROFILING)().Any Then

            'because this function is about to hold up the thread for between lots of delays, communictions with the MFC will time out
            'and be blocked. So, if something happens in the background (should always be an alarm!), calling actions immediately
            'after a MFC CommsBusy check (eg chaneg serial port), will be blocked, but the job list will be cleared and the Hum
            'change will never be needed and ot not be executed further below, so there's nothing more to do.
            If ProfilingForm.HumGenType = HumGenerator.OPTICAL And ProfilingForm.ProfileOpticalState.NewRHPending Then
                ErrC = SetRH(ProfilingForm.ProfileOpticalState.NewRH, SerialPort)
                If ErrC <> classModBUSV2.ErrCode.OK Then Return False
                ProfilingForm.ProfileOpticalState.NewRHPending = False
                System.Threading.Thread.Sleep(1000)
            End If
        End If
        ' The open-form test is repeated because the RH step above slept for a second.
        If Application.OpenForms().OfType(Of frmPROFILING)().Any Then

            'because this function is about to hold up the thread for between lots of delays, communictions with the MFC will time out
            'and be blocked. So, if something happens in the background (should always be an alarm!), calling actions immediately
            'after a MFC CommsBusy check (eg chaneg serial port), will be blocked, but the job list will be cleared and the Hum
            'change will never be needed and ot not be executed further below, so there's nothing more to do.
            If ProfilingForm.HumGenType = HumGenerator.OPTICAL And ProfilingForm.ProfileOpticalState.NewTempPending Then
                ErrC = SetTemperature(ProfilingForm.ProfileOpticalState.NewTemp, SerialPort)
                If ErrC <> classModBUSV2.ErrCode.OK Then Return False
                ProfilingForm.ProfileOpticalState.NewTempPending = False
                System.Threading.Thread.Sleep(1000)
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Pushes pending profile setpoints before every read. Their result is ignored, so the read
    ''' still happens after a failed setpoint.
    ''' </summary>
    Public Function UpdateParameters(ByVal StartAddr As UShort, ByVal EndAddr As UShort, ByVal SerialPort As SerialPort, Optional ByVal WaitDelay As UShort = 2000, Optional ByRef Regs As UShort() = Nothing) As classModBUSV2.ErrCode
        Dim Ret As Boolean = CheckSetPendingProfile(SerialPort)
        Return UpdateParams(StartAddr, EndAddr, SerialPort, WaitDelay, Regs)

    End Function

    ''' <summary>
    ''' Only three address ranges are recognized: 1 to 70 (main frame), and 12 to 55 or 1 to 1 (nmem
    ''' dump). Any other range, or an nmem reply without the expected markers, returns the enum's
    ''' default value. In the first case nothing is sent.
    ''' </summary>
    Public Function UpdateParams(ByVal StartAddr As UShort, ByVal EndAddr As UShort, ByVal SerialPort As SerialPort, Optional ByVal WaitDelay As UShort = 2000, Optional ByRef Regs As UShort() = Nothing) As classModBUSV2.ErrCode

        If StartAddr = 1 And EndAddr = 70 Then
            Dim Str As String = ""
            Dim ErrCode As classModBUSV2.ErrCode

            ' The "y" command asks for the main reading frame, which is expected to be exactly 36
            ' bytes.
            SerialOut("y" & vbCr, SerialPort)

            Dim timeout As New System.Diagnostics.Stopwatch
            timeout.Restart()

            ' Polls every 10 ms and pumps UI messages until exactly 36 bytes are buffered or 3
            ' seconds pass.
            Do
                Thread.Sleep(10)
                System.Windows.Forms.Application.DoEvents()
            Loop While Not (SerialPort.BytesToRead = 36 Or timeout.ElapsedMilliseconds >= 3000)

            timeout.Stop()
            timeout = Nothing

            If Not SerialPort.BytesToRead = 36 Then
                Return classModBUSV2.ErrCode.READERROR
            End If

            Str = SerialPort.ReadExisting()

            ' InStr is 1-based. A valid frame starts with ':' at position 1 and has its CR at
            ' position 35, with one byte after it.
            Dim ColonPos As Byte = InStr(1, Str, ":")
            Dim CrPos As Byte = InStr(1, Str, vbCr)

            If (CrPos = 35) And (ColonPos = 1) Then

                Connected = True
                If EndAddr = 1 Then
                    Return classModBUSV2.ErrCode.OK
                End If

                ErrCode = ProcessMainString(Str)

                If ErrCode = classModBUSV2.ErrCode.OK Then
                    ' Regs receives the shared array itself, so later reads show up through the
                    ' caller's reference.
                    Regs = modBUSRegisters
                Else
                    Regs = Nothing
                End If

                Return ErrCode

            Else
                Return classModBUSV2.ErrCode.READERROR
            End If

        ElseIf (StartAddr = 12 And EndAddr = 55) Or StartAddr = 1 And EndAddr = 1 Then

            Dim nMemStr As String = ""
            ' The nmem reply is a multi-line dump whose length is not fixed, so the loop below
            ' waits for it to stop growing.
            SerialOut("nmem" & vbCr, SerialPort)

            Dim timeout As New System.Diagnostics.Stopwatch
            Dim BufSize As UShort = 0
            Dim Old_BufSize As UShort = 0
            timeout.Restart()

            ' The buffer count is sampled before and after a 100 ms sleep. Waiting ends once more
            ' than 400 bytes are buffered and the count did not change, or after 4 seconds.
            Do
                BufSize = SerialPort.BytesToRead
                Thread.Sleep(100)
                System.Windows.Forms.Application.DoEvents()
                Old_BufSize = SerialPort.BytesToRead
            Loop While Not ((Old_BufSize > 400 And Old_BufSize = BufSize) Or (timeout.ElapsedMilliseconds() >= 4000))

            timeout.Stop()
            timeout = Nothing

            ' A timeout while the reply was still growing counts as a read error, and so does an
            ' empty buffer.
            If (Old_BufSize > 400 And (Not Old_BufSize = BufSize)) Then Return classModBUSV2.ErrCode.READERROR
            If Old_BufSize = 0 Then Return classModBUSV2.ErrCode.READERROR

            nMemStr = SerialPort.ReadExisting()

            ' Both markers must appear, which shows that the start of the dump and register 40
            ' both arrived.
            If InStr(nMemStr, "Addr 40 = ") > 0 And InStr(nMemStr, "Addr 0 = ") > 0 Then

                Dim pnMem As Boolean = ProcessnMemString(nMemStr)
                If pnMem Then
                    ' Pauses 500 ms before the version query. If the version check fails, the
                    ' whole read is reported as an error, even though the registers have already
                    ' been updated.
                    System.Threading.Thread.Sleep(500)
                    Dim pv As Boolean = getVersion("ver", SerialPort)
                    If Not pv Then
                        Return classModBUSV2.ErrCode.READERROR
                    Else
                        Regs = modBUSRegisters
                        Return classModBUSV2.ErrCode.OK
                    End If
                Else
                    Regs = Nothing
                    Return classModBUSV2.ErrCode.READERROR
                End If
            End If

        Else
            ' invalid start and end adddress
        End If
    End Function

    ''' <summary>
    ''' Splits the dump on CR. Each line with exactly one '=' stores its right-hand value at index
    ''' line position + 12. Lines without '=' still use up a position, so indices follow line order.
    ''' A value that fails conversion, or does not fit in a UShort, is stored as 0.
    ''' </summary>
    Private Function ProcessnMemString(ByVal Instring As String) As Boolean
        Try
            Dim ReplyList() As String = Instring.Split(vbCr)
            Dim datasplit() As String

            For i = 0 To UBound(ReplyList)
                datasplit = ReplyList(i).Split("=")
                If datasplit.Length = 2 Then
                    Try
                        modBUSRegisters(i + 12) = CUInt(datasplit(1))
                    Catch ex As Exception
                        modBUSRegisters(i + 12) = 0
                    End Try
                End If
            Next

            'special case
            MyOptidew.NmemResults.OverWaterOrIce = modBUSRegisters(52)
            ' The pressure stored here is what correctgKG later uses, so the nmem read must come
            ' before corrected g/kg values can be calculated.
            MyOptidew.NmemResults.PressureValue = REGOPTI3(46, modBUSRegisters)

            Return True
        Catch ex As Exception

            Return False

        End Try


    End Function

    ''' <summary>
    ''' Column 0 holds the reference value and column 1 holds the instrument reading. Only the first
    ''' two readings set the direction, so the readings must run the same way through the whole
    ''' table. Outside the table range, the offset of the nearest end row is added. Inside the
    ''' range, the value is interpolated between the two rows that bracket it. If no pair brackets
    ''' the reading, the result stays 0.
    ''' </summary>
    Private Function correctDp(dp As String, dt As DataTable) As String

        Dim count As Integer
        Dim df As Single = 0            'delta from refence
        Dim CorrectedDp As Single = 0
        Try
            ' Taken when the first row's reading is larger than the second's, meaning the readings
            ' fall down the table.
            If CSng(dt.Rows(0)(1)) > CSng(dt.Rows(1)(1)) Then 'if reading is higher that reference, the table is in ascending order

                If CSng(dp) > CSng(dt.Rows(0)(1)) Then          'beyond top rows reference point, use last reference delta from reference
                    ' Example with rows (20.3, 20.0), (10.2, 10.0) and (0.1, 0.0): a reading of 25
                    ' is above 20.0, so df is 0.3 and the result is 25.3. The string cells are
                    ' converted to numbers by late-bound subtraction.
                    df = dt.Rows(0)(0) - dt.Rows(0)(1)
                    dp = CSng(dp + df)
                    Return dp
                ElseIf CSng(dp) < CSng(dt.Rows(dt.Rows.Count - 1)(1)) Then 'beyond top row, use refence delta for last point
                    df = dt.Rows(dt.Rows.Count - 1)(0) - dt.Rows(dt.Rows.Count - 1)(1)
                    dp = CSng(dp + df)
                    Return dp
                End If

                ' Adjacent rows bracket the reading when it lies between their readings, inclusive
                ' at both ends.
                For count = 0 To dt.Rows.Count - 2
                    If CSng(dp) <= CSng(dt.Rows(count)(1)) And CSng(dp) >= CSng(dt.Rows(count + 1)(1)) Then
                        CorrectedDp = LinearInterpolate(dt.Rows(count)(0), dt.Rows(count + 1)(0), dp, dt.Rows(count)(1), dt.Rows(count + 1)(1))
                        Exit For
                    End If
                Next
            Else    'if reading is lower than reference, the table is in decending order
                ' Here the readings rise down the table, so a reading below the first row's
                ' reading is off the start.
                If CSng(dp) < CSng(dt.Rows(0)(1)) Then          'beyond top rows reference point, use last reference delta from reference
                    df = dt.Rows(0)(0) - dt.Rows(0)(1)
                    dp = CSng(dp + df)
                    Return dp
                ElseIf CSng(dp) > CSng(dt.Rows(dt.Rows.Count - 1)(1)) Then 'beyond last row, use refence delta for last point
                    df = dt.Rows(dt.Rows.Count - 1)(0) - dt.Rows(dt.Rows.Count - 1)(1)
                    dp = CSng(dp + df)
                    Return dp
                End If

                For count = 0 To dt.Rows.Count - 2
                    If CSng(dp) >= CSng(dt.Rows(count)(1)) And CSng(dp) <= CSng(dt.Rows(count + 1)(1)) Then
                        CorrectedDp = LinearInterpolate(dt.Rows(count)(0), dt.Rows(count + 1)(0), dp, dt.Rows(count)(1), dt.Rows(count + 1)(1))
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            ' On any exception, such as a non-numeric cell, the uncorrected reading is returned.
            CorrectedDp = dp
        End Try

        Return CStr(CorrectedDp)

    End Function

    ''' <summary>
    ''' Uses the same offset-and-interpolate scheme as correctDp, applied to the temperature table.
    ''' </summary>
    Private Function correctTemperature(Temp As String, dt As DataTable) As String

        Dim count As Integer
        Dim df As Single = 0            'delta from refence
        Dim CorrectTemp As Single = 0
        Try
            If CSng(dt.Rows(0)(1)) > CSng(dt.Rows(1)(1)) Then 'if reading is higher that reference, the table is in ascending order

                If CSng(Temp) > CSng(dt.Rows(0)(1)) Then          'beyond top rows reference point, use last reference delta from reference
                    df = dt.Rows(0)(0) - dt.Rows(0)(1)
                    Temp = CSng(Temp + df)
                    Return Temp
                ElseIf CSng(Temp) < CSng(dt.Rows(dt.Rows.Count - 1)(1)) Then 'beyond top row, use refence delta for last point
                    df = dt.Rows(dt.Rows.Count - 1)(0) - dt.Rows(dt.Rows.Count - 1)(1)
                    Temp = CSng(Temp + df)
                    Return Temp
                End If

                For count = 0 To dt.Rows.Count - 2
                    If CSng(Temp) <= CSng(dt.Rows(count)(1)) And CSng(Temp) >= CSng(dt.Rows(count + 1)(1)) Then
                        CorrectTemp = LinearInterpolate(dt.Rows(count)(0), dt.Rows(count + 1)(0), Temp, dt.Rows(count)(1), dt.Rows(count + 1)(1))
                        Exit For
                    End If
                Next
            Else    'if reading is lower than reference, the table is in decending order
                If CSng(Temp) < CSng(dt.Rows(0)(1)) Then          'beyond top rows reference point, use last reference delta from reference
                    df = dt.Rows(0)(0) - dt.Rows(0)(1)
                    Temp = CSng(Temp + df)
                    Return Temp
                ElseIf CSng(Temp) > CSng(dt.Rows(dt.Rows.Count - 1)(1)) Then 'beyond last row, use refence delta for last point
                    df = dt.Rows(dt.Rows.Count - 1)(0) - dt.Rows(dt.Rows.Count - 1)(1)
                    Temp = CSng(Temp + df)
                    Return Temp
                End If

                For count = 0 To dt.Rows.Count - 2
                    If CSng(Temp) >= CSng(dt.Rows(count)(1)) And CSng(Temp) <= CSng(dt.Rows(count + 1)(1)) Then
                        CorrectTemp = LinearInterpolate(dt.Rows(count)(0), dt.Rows(count + 1)(0), Temp, dt.Rows(count)(1), dt.Rows(count + 1)(1))
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            ' On any exception the uncorrected temperature comes back.
            CorrectTemp = Temp
        End Try

        Return CStr(CorrectTemp)
    End Function

    ''' <summary>
    ''' Saturation vapour pressure over water at a °C temperature, calculated as the exponential of
    ''' a polynomial in kelvin plus a logarithmic term. The arithmetic is done in Single even though
    ''' the signature uses Double.
    ''' </summary>
    Private Function GetSwvpWater(temp As Double) As Double

        Dim Tk As Single = temp + 273.15
        Dim AA As Single = -6096.9385 * (1 / Tk)
        Dim BB As Single = 21.240965
        Dim CC As Single = -0.027111930000000003 * Tk
        Dim DD As Single = 1.6739520000000003E-05 * (Tk * Tk)
        ' Log(Tk)/Log(10) gives log10(Tk), and dividing by 0.434294509 (log10 e) turns it back
        ' into ln(Tk).
        Dim EE As Single = 2.433502 * (Log(Tk) / Log(10) / 0.434294509)

        Dim SWVP As Single = Exp(AA + BB + CC + DD + EE)

        Return SWVP

    End Function

    ''' <summary>
    ''' Uses the ice coefficients only below 0 °C. At 0 °C or above it returns the water result.
    ''' </summary>
    Private Function GetSwvpIce(temp As Double) As Double

        If temp < 0 Then

            Dim Tk As Single = temp + 273.15
            Dim AA As Single = -6024.5282 * (1 / Tk)
            Dim BB As Single = 29.32707
            Dim CC As Single = 0.010613868 * Tk
            Dim DD As Single = -0.000013198825000000001 * (Tk * Tk)
            Dim EE As Single = -0.49382577 * (Log(Tk) / Log(10) / 0.434294509)

            Dim SWVP As Single = Exp(AA + BB + CC + DD + EE)

            Return SWVP
        Else
            Return GetSwvpWater(temp)
        End If


    End Function

    ''' <summary>
    ''' A reading in °F is converted to °C, because the vapour pressure formulas work in °C.
    ''' </summary>
    Private Function InCelsius(value As Single) As Single
        ' Any unit text containing "F" counts as Fahrenheit. For example, 50 becomes (50 − 32) /
        ' 1.8 = 10. "°C" and "°?" pass through unchanged.
        If InStr(MyOptidew.Units, "F") > 0 Then Return (value - 32) / 1.8
        Return value
    End Function

    ''' <summary>
    ''' RH is the vapour pressure at the dew point divided by the saturation pressure at the air
    ''' temperature, times 100. Equal dew point and temperature therefore give 100. Both inputs are
    ''' converted to °C first, which relies on Units having already been parsed from the current
    ''' frame.
    ''' </summary>
    Private Function CorrectRH(dp As Single, t As Single) As String

        Dim SWVP_Above_Water As Double
        Dim SWVP_Above_Ice As Double
        Dim RH As Single

        dp = InCelsius(dp)
        t = InCelsius(t)

        ' The dew-point pressure uses water above 0 °C and ice at 0 °C or below, whatever the
        ' names of the variables suggest.
        If dp > 0 Then
            SWVP_Above_Ice = GetSwvpWater(dp)
        Else
            SWVP_Above_Ice = GetSwvpIce(dp)
        End If

        ' The temperature side uses ice only when it is at or below 0 °C and register 52 does not
        ' say water.
        If t > 0 Or MyOptidew.NmemResults.OverWaterOrIce = WaterIce.Water Then
            SWVP_Above_Water = GetSwvpWater(t)
        Else
            SWVP_Above_Water = GetSwvpIce(t)
        End If

        RH = SWVP_Above_Ice / SWVP_Above_Water * 100

        ' The result is capped at 100 and comes back as the string "100".
        If RH >= 100 Then
            Return 100
        Else
            Return CStr(RH)
        End If

    End Function

    ''' <summary>
    ''' Absolute humidity: 0.002167 × vapour pressure at the dew point ÷ air temperature in kelvin,
    ''' scaled by 1000.
    ''' </summary>
    Public Function correctgm3(dewpoint As Single, temp As Single) As Single
        dewpoint = InCelsius(dewpoint)
        temp = InCelsius(temp)

        Dim swvp As Single = GetSwvpWater(dewpoint)
        Return 0.002167 * swvp / (273.15 + temp) * 1000
    End Function

    ''' <summary>
    ''' Mixing ratio: 621.99 × e ÷ (P × 1000 − e), where e is the vapour pressure at the dew point
    ''' and P is the pressure read from nmem.
    ''' </summary>
    Public Function correctgKG(dewpoint As Single) As Single
        dewpoint = InCelsius(dewpoint)

        Dim swvp As Single = GetSwvpWater(dewpoint)
        Return swvp / ((CDbl(MyOptidew.NmemResults.PressureValue) * 1000) - swvp) * 621.99
    End Function

    Private Function UseCorrection() As Boolean

        Return (MyUserSettings.UseOptidewCorrection)

    End Function


    ''' <summary>
    ''' Decodes the fixed-position fields of the frame, using 1-based Mid positions. Dew point is at
    ''' 2–5, temperature 6–9, RH 10–13, signal 14–17, heat pump 18–21, status 22, g/m3 23–27, g/kg
    ''' 28–32, units 33 and mode 34. Each value is written back into its register. Any conversion
    ''' failure returns EXCEPTION and leaves the registers partly updated.
    ''' </summary>
    Private Function ProcessMainString(Str As String) As classModBUSV2.ErrCode

        Try

            Dim dPtmp As Single
            Dim TmpTmp As Single
            Dim gm3Tmp As Long = 0
            Dim gKgTmp As Long = 0
            Dim StatusValue As UShort
            Dim UnitsValue As UShort

            Dim CorrectionEnabled As Boolean

            'Dewpoint
            modBUSRegisters(1) = CUShort(Mid(Str, 2, 4))

            ' Raw values from 6000 to 7999 encode negatives as 8000 plus tenths. For example, 7950
            ' gives −5.0, while 0253 gives 25.3.
            If modBUSRegisters(1) > 5999 And modBUSRegisters(1) < 8000 Then
                MyOptidew.DewPoint = (modBUSRegisters(1) - 8000) / 10
            Else
                MyOptidew.DewPoint = (modBUSRegisters(1) / 10)
            End If

            ' if user active correction enabled, do it

            CorrectionEnabled = MyUserSettings.UseOptidewCorrection

            If CorrectionEnabled Then
                ' Correction needs at least two rows because the correction functions read Rows(1)
                ' to find the direction.
                If DpCorrectionTable.Rows.Count < 2 Then            'no correction table
                    MyOptidew.DpIsCorrected = False
                Else
                    MyOptidew.DewPoint = correctDp(MyOptidew.DewPoint, DpCorrectionTable)
                    MyOptidew.DpIsCorrected = True
                End If
            Else
                MyOptidew.DpIsCorrected = False
            End If

            ' Rounds to one decimal with no grouping, so CDbl can parse it back. Dew point is
            ' rounded after correction.
            MyOptidew.DewPoint = FormatNumber(MyOptidew.DewPoint, 1, TriState.True, TriState.False, TriState.False)


            ' Clamping to −100 through 140 keeps the re-encoded value in range: −100 gives −1000 +
            ' 8000 = 7000, and 140 gives 1400.
            If CDbl(MyOptidew.DewPoint) > 140 Then
                MyOptidew.DewPoint = 140
            ElseIf CDbl(MyOptidew.DewPoint) < -100 Then
                MyOptidew.DewPoint = -100
            End If

            ' Re-encodes the final value in the same scheme, so −5.0 becomes −50 + 8000 = 7950.
            dPtmp = CSng((MyOptidew.DewPoint) * 10)                        'change back
            If dPtmp < 0 Then dPtmp += 8000
            modBUSRegisters(1) = Convert.ToUInt16(dPtmp)

            'Temperature
            modBUSRegisters(2) = CUShort(Mid(Str, 6, 4))

            If modBUSRegisters(2) > 5999 And modBUSRegisters(2) < 8000 Then
                MyOptidew.Temperature = (modBUSRegisters(2) - 8000) / 10
            Else
                MyOptidew.Temperature = (modBUSRegisters(2) / 10)
            End If

            ' Temperature is rounded before correction, so a corrected temperature keeps full
            ' Single precision.
            MyOptidew.Temperature = FormatNumber(MyOptidew.Temperature, 1, TriState.True, TriState.False, TriState.False)

            If CorrectionEnabled Then

                If TempCorrectionTable.Rows.Count < 2 Then          'no correction table
                    MyOptidew.TempIsCorrected = False
                Else
                    MyOptidew.Temperature = correctTemperature(MyOptidew.Temperature, TempCorrectionTable)
                    MyOptidew.TempIsCorrected = True
                End If
            Else
                MyOptidew.TempIsCorrected = False
            End If

            If CDbl(MyOptidew.Temperature) > 140 Then
                MyOptidew.Temperature = 140
            ElseIf CDbl(MyOptidew.Temperature) < -100 Then
                MyOptidew.Temperature = -100
            End If

            TmpTmp = CSng((MyOptidew.Temperature) * 10)                        'change back
            If TmpTmp < 0 Then TmpTmp += 8000
            modBUSRegisters(2) = Convert.ToUInt16(TmpTmp)

            'Units
            UnitsValue = CUShort(Mid(Str, 33, 1))
            ' Units must be parsed here, before the RH and g corrections below, because InCelsius
            ' reads them.
            If UnitsValue = 1 Then
                MyOptidew.Units = "°F"
            ElseIf UnitsValue = 0 Then
                MyOptidew.Units = "°C"
            Else
                MyOptidew.Units = "°?"
            End If

            modBUSRegisters(8) = UnitsValue

            'RH

            modBUSRegisters(3) = CUShort(Mid(Str, 10, 4))
            MyOptidew.RH = modBUSRegisters(3) / 10

            MyOptidew.RH = FormatNumber(MyOptidew.RH, 1, TriState.True, TriState.False, TriState.False)
            If CorrectionEnabled Then
                ' With correction on, RH is recalculated from the corrected dew point and
                ' temperature instead of using the instrument's value.
                MyOptidew.RH = CorrectRH(MyOptidew.DewPoint, MyOptidew.Temperature)

                modBUSRegisters(3) = CUShort(MyOptidew.RH * 10)

            End If

            'g/m3 
            modBUSRegisters(4) = CUShort(Mid(Str, 23, 5))
            ' The raw field is in hundredths, so 01234 gives 12.34.
            MyOptidew.gm3 = modBUSRegisters(4) / 100
            MyOptidew.gm3 = FormatNumber(MyOptidew.gm3, 2, TriState.True, TriState.False, TriState.False)

            If CorrectionEnabled Then
                MyOptidew.gm3 = correctgm3(MyOptidew.DewPoint, MyOptidew.Temperature)
                gm3Tmp = CLng((MyOptidew.gm3) * 100)

                ' A corrected value that does not fit in the register is stored as 65535.
                If gm3Tmp > 65535 Or gm3Tmp < 0 Then gm3Tmp = 65535
                modBUSRegisters(4) = Convert.ToUInt16(gm3Tmp)
            End If
            'g/Kg 
            modBUSRegisters(5) = CUShort(Mid(Str, 28, 5))
            MyOptidew.gKg = modBUSRegisters(5) / 100
            MyOptidew.gKg = FormatNumber(MyOptidew.gKg, 2, TriState.True, TriState.False, TriState.False)

            If CorrectionEnabled Then
                MyOptidew.gKg = correctgKG(MyOptidew.DewPoint)
                gKgTmp = CLng((MyOptidew.gKg) * 100)

                If gKgTmp > 65535 Or gKgTmp < 0 Then gKgTmp = 65535
                modBUSRegisters(5) = Convert.ToUInt16(gKgTmp)
            End If


            ' Register 6 is filled from RH × 10, the same source as register 3. Water activity is
            ' RH divided by 100.
            modBUSRegisters(6) = CUShort(MyOptidew.RH * 10)

            MyOptidew.WaterActivity = CSng(MyOptidew.RH) / 100
            MyOptidew.WaterActivity = FormatNumber(MyOptidew.WaterActivity, 2, TriState.True, TriState.False, TriState.False)

            ' The status digit selects a text label. Any digit outside 0 to 4 gives "UNKNOWN", but
            ' the raw digit is still stored.
            StatusValue = CUShort(Mid(Str, 22, 1))
            Select Case StatusValue
                Case 0
                    MyOptidew.Status = "DCC"
                Case 1
                    MyOptidew.Status = "DATA HOLD"
                Case 2
                    MyOptidew.Status = "MEASURING"
                Case 3
                    MyOptidew.Status = "OPTICS ALARM"
                Case 4
                    MyOptidew.Status = "SETPOINT ALARM"
                Case Else
                    MyOptidew.Status = "UNKNOWN"
            End Select
            modBUSRegisters(7) = StatusValue



            ' A raw signal below 126 is shown as 0 and flagged. Otherwise (raw − 126) / 897 × 1000
            ' is used, so 1023 maps to 1000 and 575 maps to about 500.6, stored as 501.
            MyOptidew.SignalLevel = Mid(Str, 14, 4)
            If CDbl(MyOptidew.SignalLevel) < 126 Then
                MyOptidew.SigLevelIsNegative = True
                MyOptidew.SignalLevel = 0
            Else
                MyOptidew.SigLevelIsNegative = False
                MyOptidew.SignalLevel = ((CDbl(MyOptidew.SignalLevel) - 126) / 897) * 1000
            End If
            If CDbl(MyOptidew.SignalLevel) > 1000 Then MyOptidew.SignalLevel = 1000
            modBUSRegisters(9) = CUShort((MyOptidew.SignalLevel))



            ' A raw value of 450 means zero depression. Above it the value is (raw − 450) / 5.73,
            ' and below it (449 − raw) / 4.49, so both sides give a non-negative magnitude. For
            ' example, 679 gives about 39.97 and is stored as 400 after the × 10. A raw value of 0
            ' gives 100, stored as 1000.
            MyOptidew.HeatPumpDepression = Mid(Str, 18, 4)
            If CDbl(MyOptidew.HeatPumpDepression) > 450 Then
                MyOptidew.HeatPumpDepression = (CDbl(MyOptidew.HeatPumpDepression) - 450) / 5.73
            ElseIf CDbl(MyOptidew.HeatPumpDepression) < 450 Then
                MyOptidew.HeatPumpDepression = (449 - CDbl(MyOptidew.HeatPumpDepression)) / 4.49
            Else
                MyOptidew.HeatPumpDepression = 0
            End If
            MyOptidew.HeatPumpDepression = CDbl(MyOptidew.HeatPumpDepression) * 10
            modBUSRegisters(10) = CUShort(MyOptidew.HeatPumpDepression)

            ' A mode digit other than 0 to 2 leaves Mode unchanged from the previous frame.
            modBUSRegisters(11) = CUShort(Mid(Str, 34, 1))
            Select Case modBUSRegisters(11)
                Case 0
                    MyOptidew.Mode = "COOLING"
                Case 1
                    MyOptidew.Mode = "CONTROL"
                Case 2
                    MyOptidew.Mode = "HEATING"
            End Select

            Return classModBUSV2.ErrCode.OK

        Catch ex As Exception
            Return classModBUSV2.ErrCode.EXCEPTION
        End Try

    End Function


    ''' <summary>
    ''' Clears any unread input, then writes one character at a time with about 200 ms between
    ''' characters while pumping UI messages. A two-character command such as "y" plus CR therefore
    ''' takes about 0.4 s.
    ''' </summary>
    Public Function SerialOut(Msg As String, SerialPort As SerialPort) As classModBUSV2.ErrCode

        SerialPort.DiscardInBuffer()
        CommsBusy = True
        Try

            For idx As Byte = 0 To Msg.Length - 1
                SerialPort.Write(Msg(idx))

                For j As Integer = 0 To 19
                    Thread.Sleep(10)
                    Try
                        System.Windows.Forms.Application.DoEvents()
                    Catch ex As Exception
                    End Try
                Next
            Next

            Return classModBUSV2.ErrCode.OK

        Catch ex As Exception
            Return classModBUSV2.ErrCode.EXCEPTION
        End Try

    End Function


    ''' <summary>
    ''' Maps a register address to an instrument command and the echo it expects. Signed fields
    ''' arrive offset by 200, so a Value of 150 sends "opl=-50". An unlisted address, or an unlisted
    ''' Value inside a case, sends nothing and returns the enum's default value.
    ''' </summary>
    Public Function WriteValue(Addr As UShort, Value As UShort, Port As System.IO.Ports.SerialPort) As classModBUSV2.ErrCode

        Dim OutStr As String = ""
        Dim tmpstr As String = ""
        Dim RetVal As Short
        Dim ErrCode As classModBUSV2.ErrCode

        CommsBusy = True

        Select Case Addr
            ' Units 0 selects °C and 1 selects °F. This matches the units digit that
            ' ProcessMainString decodes.
            Case 36          'address 36 (format = 4 digits "+0xxx")
                If Value = 0 Then
                    ErrCode = SerialOutAndWait("degc", "Units = degC" & vbCrLf, Port)
                ElseIf Value = 1 Then
                    ErrCode = SerialOutAndWait("degf", "Units = degF" & vbCrLf, Port)
                End If


            Case 37          'address 37 format = %RH")
                If Value = 0 Then
                    ErrCode = SerialOutAndWait("fourma", "4 to 20 mA" & vbCrLf, Port)
                ElseIf Value = 1 Then
                    ErrCode = SerialOutAndWait("zeroma", "0 to 20 mA" & vbCrLf, Port)
                End If

            Case 22          'address 22 format = 1 digit
                Select Case Value
                    Case 0
                        ErrCode = SerialOutAndWait("outrh", "mA = %RH" & vbCrLf, Port)
                    Case 1
                        ErrCode = SerialOutAndWait("outdp", "mA = DP" & vbCrLf, Port)
                    Case 2
                        ErrCode = SerialOutAndWait("outM3", "mA = gM3" & vbCrLf, Port)
                    Case 3
                        ErrCode = SerialOutAndWait("outKG", "mA = gKG" & vbCrLf, Port)
                    Case 4
                        ErrCode = SerialOutAndWait("outDIFF", "mA = DIFF" & vbCrLf, Port)
                End Select


            Case 21          'address 21 (format = 4 digits "+0xxx")
                ' UShort minus Integer is calculated as Integer, so values below 200 become
                ' negative command arguments.
                RetVal = Value - 200

                ErrCode = SerialOutAndWait("oph=" & CStr(RetVal), "Current output max = " & CStr(RetVal) & vbCrLf, Port)

            Case 20          'address 20 (format = 4 digits "+0xxx")
                RetVal = Value - 200
                ErrCode = SerialOutAndWait("opl=" & CStr(RetVal), "Current output min = " & CStr(RetVal) & vbCrLf, Port)

            Case 44          'address 44 (format = 4 digits "+0xxx")
                RetVal = Value - 200
                ErrCode = SerialOutAndWait("otl=" & CStr(RetVal), "Current output min = " & CStr(RetVal) & vbCrLf, Port)

            Case 45          'address 45 (format = 4 digits "+0xxx")
                RetVal = Value - 200
                ErrCode = SerialOutAndWait("oth=" & CStr(RetVal), "Current output max = " & CStr(RetVal) & vbCrLf, Port)

            Case 23
                ErrCode = SerialOutAndWait("abt=" & CStr(Value), "abc duration = " & CStr(Value) & " secs" & vbCrLf, Port)

            Case 24
                ErrCode = SerialOutAndWait("mmt=" & CStr(Value), "measurement time = " & CStr(Value) & " mins" & vbCrLf, Port)

            Case 46

                ' Older firmware takes the pressure value in tenths: 1013 sends "101.3" on old
                ' firmware and "1013.0" on new. If Version is unset, tmpstr stays empty.
                If MyOptidew.Version = "old" Then
                    tmpstr = FormatNumber(Value / 10, 1, TriState.True, TriState.False, TriState.False)

                ElseIf MyOptidew.Version = "new" Then
                    tmpstr = FormatNumber((Value), 1, TriState.True, TriState.False, TriState.False)
                End If


                ' Forces a '.' decimal separator, whatever the culture FormatNumber used.
                tmpstr = Replace(tmpstr, ",", ".")
                ErrCode = SerialOutAndWait("prs=" & tmpstr, "pressure = " & tmpstr & vbCrLf, Port)

            Case 25

                ErrCode = SerialOutAndWait("hdt=" & CStr(Value), "hold time = " & CStr(Value) & " secs" & vbCrLf, Port)

            Case 49
                ErrCode = SerialOutAndWait("alp=" & CStr(Value), "Alarm parameter = " & CStr(Value) & vbCrLf, Port)

            Case 57

                ' Addresses 57 to 60 and 99 are action commands that take no value. Each expects
                ' "OK" as its echo.
                ErrCode = SerialOutAndWait("into", "OK" & vbCrLf, Port)

            Case 58

                ErrCode = SerialOutAndWait("abc", "OK" & vbCrLf, Port)

            Case 59

                ErrCode = SerialOutAndWait("maxon", "OK" & vbCrLf, Port)

            Case 60

                ErrCode = SerialOutAndWait("maxoff", "OK" & vbCrLf, Port)

            Case 47          'address 47 (format = 4 digits "0xxx")

                ErrCode = SerialOutAndWait("mht=" & CStr(Value), "max hold time = " & CStr(Value) & " secs" & vbCrLf, Port)


            Case 48          'address 48 (format = 4 digits "-0xxx")
                RetVal = Value - 200
                ErrCode = SerialOutAndWait("alv=" & CStr(RetVal), "Alarm value = " & CStr(RetVal) & vbCrLf, Port)

            Case 99
                ErrCode = SerialOutAndWait("st", "OK" & vbCrLf, Port)


        End Select
        ' Cleared here after every command, whether it succeeded or failed.
        CommsBusy = False
        Return ErrCode

    End Function

    ''' <summary>
    ''' Sends a version query and waits for at least 6 bytes or 5 seconds, then waits another 300 ms
    ''' so the rest of the reply can arrive. One marker sets Version to "old" and the other to
    ''' "new". A reply with neither marker sets "old" and returns False.
    ''' </summary>
    Public Function getVersion(outString As String, serialPort As SerialPort) As Boolean

        serialPort.DiscardInBuffer()
        serialPort.DiscardOutBuffer()

        outString = outString & vbCr

        Dim errC As classModBUSV2.ErrCode = SerialOut(outString, serialPort)
        If errC = classModBUSV2.ErrCode.OK Then

            Dim timeout As New System.Diagnostics.Stopwatch
            Dim BufSize As UShort = 0

            timeout.Restart()

            Do
                Thread.Sleep(10)
                System.Windows.Forms.Application.DoEvents()
                BufSize = serialPort.BytesToRead
            Loop While Not (BufSize >= 6 Or timeout.ElapsedMilliseconds() >= 5000)

            timeout.Stop()
            timeout = Nothing

            Thread.Sleep(300)
            Dim replystring As String = serialPort.ReadExisting

            If InStr(replystring, "36062") > 0 Then         'we have communicated with the probe
                MyOptidew.Version = "old"

            ElseIf InStr(replystring, "36261") > 0 Then         'we have communicated with the probe
                MyOptidew.Version = "new"

            Else

                MyOptidew.Version = "old"
                Return False
            End If
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Appends CR, sends the command and checks the echo. A send failure is reported as PORTERROR,
    ''' not as the underlying code.
    ''' </summary>
    Private Function SerialOutAndWait(OutString As String, RetString As String, SerialPort As SerialPort) As classModBUSV2.ErrCode

        SerialPort.DiscardInBuffer()
        SerialPort.DiscardOutBuffer()

        OutString = OutString & vbCr
        Dim errC As classModBUSV2.ErrCode = SerialOut(OutString, SerialPort)
        If errC = classModBUSV2.ErrCode.OK Then
            errC = Wait(SerialPort, RetString)
            Return errC
        Else
            Return classModBUSV2.ErrCode.PORTERROR

        End If

    End Function

    ''' <summary>
    ''' Waits until at least one byte fewer than the expected text has arrived, or until 5 seconds
    ''' pass, then strips CR and LF from the reply. Success means the reply appears inside the
    ''' expected text. For example, "OK" plus CR LF waits for 3 bytes, and a reply of "OK" plus CR
    ''' passes.
    ''' </summary>
    Private Function Wait(SerialPort As SerialPort, RetString As String) As classModBUSV2.ErrCode
        Dim ReplyString As String = ""
        Dim BufSize As UShort = 0

        Dim timeout As New System.Diagnostics.Stopwatch
        timeout.Restart()

        Do
            Thread.Sleep(10)
            System.Windows.Forms.Application.DoEvents()
            BufSize = SerialPort.BytesToRead
        Loop While Not (BufSize >= (RetString.Length - 1) Or timeout.ElapsedMilliseconds() >= 5000)

        timeout.Stop()
        timeout = Nothing

        Dim retstr As String = SerialPort.ReadExisting()

        If retstr.Length = 0 Then Return classModBUSV2.ErrCode.READERROR

        retstr = retstr.Replace(vbCr, "")
        retstr = retstr.Replace(vbLf, "")

        If Not InStr(RetString, retstr) = 0 Then
            Return classModBUSV2.ErrCode.OK
        Else
            Return classModBUSV2.ErrCode.READERROR
        End If

    End Function

    ''' <summary>
    ''' Clamps RH to 0–100 and sends it in tenths as four digits, so 45.5 becomes "%rh=0455". Up to
    ''' three attempts are made, 1.5 s apart. Only the send is checked, not any reply.
    ''' </summary>
    Public Function SetRH(RHVal As Single, SerialPort As SerialPort) As classModBUSV2.ErrCode

        If RHVal < 0 Then RHVal = 0
        If RHVal > 100 Then RHVal = 100

        Dim strtosend As String = "%rh=" & (RHVal * 10).ToString("0000") & vbCr
        Dim j As Integer = 1
        Dim err As classModBUSV2.ErrCode

        For j = 1 To 3            ' try 3 times
            Try
                err = SerialOut(strtosend, SerialPort)
                If err = classModBUSV2.ErrCode.OK Then Return classModBUSV2.ErrCode.OK
                DelaymS(1500)
            Catch ex As Exception

            End Try
        Next
        Return err

    End Function

    ''' <summary>
    ''' Uses the same three-attempt scheme as SetRH, with the command text built by GetTempToSend.
    ''' </summary>
    Public Function SetTemperature(TempVal As Single, SerialPort As SerialPort) As classModBUSV2.ErrCode

        Dim err As classModBUSV2.ErrCode
        Dim j As Integer = 1
        For j = 1 To 3            ' try 3 times
            Try

                err = SerialOut(GetTempToSend(TempVal), SerialPort)
                If err = classModBUSV2.ErrCode.OK Then Return classModBUSV2.ErrCode.OK
                DelaymS(1500)

            Catch ex As Exception

            End Try
        Next
        Return err

    End Function

    Public Function GetTempToSend(TempVal As Single) As String

        Dim tmpstr As String = ""
        ' Sends tenths offset by −50 °C with an explicit sign and three digits. For example, 25.0
        ' gives −250 ("temp=-250") and 60.0 gives 100 ("temp=+100"). The conversion to Short
        ' rounds.
        Dim shortTmp As Short = (TempVal * 10) - 500

        If shortTmp < 0 Then
            tmpstr = "temp=-" & (Abs(shortTmp)).ToString("000")
        Else
            tmpstr = "temp=+" & (shortTmp).ToString("000")
        End If

        Return tmpstr & vbCr


    End Function

    ''' <summary>
    ''' Columns are added without a type, so cells hold strings and are converted numerically
    ''' whenever they are read. The tables are filled by applyTable or initCorrectiontables and read
    ''' by ProcessMainString.
    ''' </summary>
    Public TempCorrectionTable As New DataTable
    Public DpCorrectionTable As New DataTable


End Class
