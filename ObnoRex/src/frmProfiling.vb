' Runs a humidity profile. A grid of timed points is edited, loaded from or saved to tab-separated
' text, and checked. It is then stepped through, with each point sent to the chosen generator
' type: a digital output number, a serial index command, or RH and temperature for OPTICAL. The
' nested Eurotherm class polls a Modbus temperature controller on a BackgroundWorker, writes any
' pending setpoint, and reports readings back to the form's status strip. With VDS and a connected
' controller, each point first waits in tmrTEMPSETTLED for the temperature to settle; then
' NewPoint sets the dewpoint and tmrTIMER counts down the point's duration. MyProfile.State is the
' shared flag: the buttons, form closing and the worker set it, and the two timers and the
' worker's completion handler read it to pause, stop or finish a run.
Imports System.IO
Imports System.Threading
Imports System.ComponentModel

Public Class frmPROFILING

    ''' <summary>
    ''' When True, the Eurotherm class does no serial I/O. Connects and setpoint writes report
    ''' success, readings are copied from the txtT and txtSP boxes, and tmrTEMPSETTLED needs only 5
    ''' settled ticks instead of 100.
    ''' </summary>
    Public Shared SIMEUROTHERM As Boolean = False

    ''' <summary>
    ''' The eurotherm bgworker thread; parameter queries are carried out in the thread rather than the GUI thread
    ''' </summary>
    Public Class Eurotherm
        ''' <summary>
        ''' Snapshot shared between the worker and the UI thread. Temperature and SetPoint are text
        ''' produced by GetValue, or copied from the simulation boxes. NewSetpoint and
        ''' NewSetpointPending act as a one-slot mailbox: SetNewTemp fills it on the UI thread and
        ''' Bgw_DoWork empties it.
        ''' </summary>
        Public Structure EurothermParams
            Public SetPoint As String
            Public Temperature As String
            Public ValidValues As Boolean
            Public NewSetpoint As String
            Public NewSetpointPending As Boolean
        End Structure
        ''' <summary>
        ''' Being a field rather than a property, its members can be assigned in place from outside,
        ''' as SetNewTemp does. ReportProgress passes a boxed copy of it, so the UI shows the values
        ''' as they were when reported.
        ''' </summary>
        Public EurothermParameters As EurothermParams = New EurothermParams       ' Temperature setpoint and temperature
        ''' <summary>
        ''' Replaced by ConnectEurotherm on each connection and set to Nothing by
        ''' DisconnectEurotherm. GetEurothermParams returns False while it is Nothing.
        ''' </summary>
        Public ModBus As classModBUSV2
        Public WithEvents Bgw As New BackgroundWorker       ' This worker gets the Eurotherm parameters and places them in EurothermParameters

        ''' <summary>
        ''' Set only after the first read on a new link succeeds. EuroThermConnected and DrawTable
        ''' use it to decide whether temperature control and the temperature column exist.
        ''' </summary>
        Public Connected As Boolean = False ' Connection with Eurotherm successful

        ''' <summary>
        ''' Cancellation lets StopComms, DisconnectEurotherm and the form's StopEurothermBgw end the
        ''' polling loop. Progress reporting carries each reading to Bgw_ProgressChanged on the UI
        ''' thread.
        ''' </summary>
        Public Sub New()
            Me.Bgw.WorkerSupportsCancellation = True
            Me.Bgw.WorkerReportsProgress = True
        End Sub
        ''' <summary>
        ''' Drops any earlier Modbus link and opens a new one at 9600 baud, 8 data bits, no parity,
        ''' one stop bit. It proves the link with one parameter read. Connected becomes True only
        ''' after that read, so a port that opens but gets no answer returns READERROR, while any
        ''' failure to connect is reported as PORTERROR. The worker is started here only when
        ''' ContinuousComms is True; otherwise btnSTART_Click starts it through StartComms.
        ''' </summary>
        Public Function ConnectEurotherm(PortNum As String, Optional ContinuousComms As Boolean = False) As classModBUSV2.ErrCode
            ' Clearing the pending flag keeps a setpoint queued for an earlier connection from
            ' being written to the new one.
            Me.EurothermParameters.NewSetpointPending = False
            Connected = False
            If Me.ModBus IsNot Nothing Then
                Me.ModBus.Disconnect(Nothing)
                Me.ModBus = Nothing
            End If
            ModBus = New classModBUSV2 ' Start a new modbus connection
            Dim Errcode As classModBUSV2.ErrCode
            If SIMEUROTHERM Then
                Errcode = classModBUSV2.ErrCode.OK
            Else
                Errcode = Me.ModBus.Connect(PortNum, classModBUSV2.modBUSBaud._9600, classModBUSV2.modBUSDataBits._8, Ports.Parity.None, Ports.StopBits.One, Nothing, True, True, 0, 1, 5, 200)
            End If
            If Errcode = classModBUSV2.ErrCode.OK Then ' Connected OK
                ' Get Eurotherm temperatures and put in the parameters
                Dim GotParams As Boolean = Me.GetEurothermParams()
                If GotParams Then ' Got eurotherm parameters
                    Me.Connected = True
                    If ContinuousComms Then Me.Bgw.RunWorkerAsync()     ' Start background worker
                    Return classModBUSV2.ErrCode.OK
                Else
                    Return classModBUSV2.ErrCode.READERROR
                End If
            Else
                Return classModBUSV2.ErrCode.PORTERROR
            End If
        End Function

        ''' <summary>
        ''' Cancels the polling worker and waits up to 3 seconds for it to end before closing the
        ''' port, so the port is not closed under a poll in progress. Returns False if the worker is
        ''' still running or closing throws. In simulation mode the link object is simply dropped.
        ''' </summary>
        Public Function DisconnectEurotherm() As Boolean
            If Me.Bgw.IsBusy Then
                Me.Bgw.CancelAsync()
                Dim BgwTimer As New Stopwatch
                BgwTimer.Restart()
                Do
                    If Not Me.Bgw.IsBusy Then Exit Do
                    Threading.Thread.Sleep(50)
                    ' IsBusy is cleared by the worker's completion callback, which
                    ' BackgroundWorker posts to the UI thread. DoEvents lets that callback run;
                    ' without it this wait could end only by timeout.
                    Application.DoEvents()
                Loop Until BgwTimer.ElapsedMilliseconds > 3000 Or Me.Bgw.IsBusy = False
            End If
            If Me.Bgw.IsBusy Then
                Return False
            Else
                Try
                    If SIMEUROTHERM Then
                        Me.ModBus = Nothing
                        Return True
                    End If
                    ' Closing and disposing the serial port frees the COM port so a later
                    ' ConnectEurotherm can open it again. The ModBus object is dropped on both
                    ' branches.
                    If Me.ModBus.SerialPort.IsOpen Then
                        Me.ModBus.SerialPort.Close()
                        Me.ModBus.SerialPort.Dispose()
                        Me.ModBus.SerialPort = Nothing
                        Me.ModBus = Nothing
                        Return True
                    Else
                        Me.ModBus = Nothing
                        Return True
                    End If
                Catch ex As Exception
                    Return False
                End Try
            End If
        End Function
        ''' <summary>
        ''' Gets the temperature and setpoint from the eurotherm
        ''' </summary>
        ''' <returns></returns>
        Private Function GetEurothermParams() As Boolean

            ' ReadValues starts empty and is filled by the read; elements 1 and 2 are taken as
            ' temperature and setpoint. On success ValidValues is set and True returned. On
            ' failure both values become 0 and ValidValues False, which Bgw_DoWork reports as a
            ' read error.
            Dim ReadValues(-1) As UShort
            Dim err As classModBUSV2.ErrCode
            If Me.ModBus Is Nothing Then
                Return False
            End If
            If SIMEUROTHERM Then
                err = classModBUSV2.ErrCode.OK
            Else
                err = Me.ModBus.ReadSyncRetry(1, 1, 2, ReadValues, 3, 200)
            End If

            If err = classModBUSV2.ErrCode.OK Then
                If SIMEUROTHERM Then
                    ' In simulation, settling follows whatever is typed into txtT and txtSP on the
                    ' form.
                    Me.EurothermParameters.Temperature = moduleGLOBAL.ProfilingForm.txtT.Text
                    Me.EurothermParameters.SetPoint = moduleGLOBAL.ProfilingForm.txtSP.Text
                    Me.EurothermParameters.ValidValues = True
                Else
                    Me.EurothermParameters.Temperature = Me.ModBus.GetValue(ReadValues(1), classModBUSV2.SignedUnsigned.SIGNED, 10, 1, False, 1)
                    Me.EurothermParameters.SetPoint = Me.ModBus.GetValue(ReadValues(2), classModBUSV2.SignedUnsigned.SIGNED, 10, 1, False, 1)
                    Me.EurothermParameters.ValidValues = True
                End If
                Return True
            Else
                Me.EurothermParameters.Temperature = 0
                Me.EurothermParameters.SetPoint = 0
                Me.EurothermParameters.ValidValues = False
                Return False
            End If

        End Function

        ''' <summary>
        ''' Turns a signed value into 16-bit register form by scaling it and wrapping negatives as
        ''' two's complement. For example, -12.5 with Multiply 10 gives -125, returned as 65536 -
        ''' 125 = 65411; 250.0 gives 2500.
        ''' </summary>
        Private Function GetIntValue(Value As Single, Multiply As UShort) As UShort
            Value *= Multiply
            If Value < 0 Then
                Return 65536 - Math.Abs(Value)
            Else
                Return Value
            End If
        End Function

        ''' <summary>
        ''' Rounds the setpoint to one decimal without digit grouping, scales it by 10 through
        ''' GetIntValue, and writes it with retries. For example, 1234.56 formats as "1234.6" and is
        ''' sent as 12346. Returns False on a write error or any exception, such as a scaled value
        ''' that does not fit 16 bits.
        ''' </summary>
        Public Function SetEurothermSetpoint(NewSetPoint As Single) As Boolean
            Try
                Dim Tcor As String = FormatNumber(NewSetPoint, 1, TriState.True, TriState.False, TriState.False)
                Dim Sp As UInt16 = Me.GetIntValue(Tcor, 10)
                Dim res As classModBUSV2.ErrCode
                If SIMEUROTHERM Then
                    Me.EurothermParameters.SetPoint = NewSetPoint.ToString
                    res = classModBUSV2.ErrCode.OK
                Else
                    res = Me.ModBus.WriteSyncRetry(1, 2, Sp, True, 3, 500, Nothing)
                End If

                If res = classModBUSV2.ErrCode.OK Then
                    Return True
                End If
                Return False
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Starts continuous polling for a profile run. RunWorkerAsync throws if the worker is
        ''' already running, and that is returned as False.
        ''' </summary>
        Public Function StartComms() As Boolean
            Try
                Me.Bgw.RunWorkerAsync()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Requests cancellation and waits up to 5 seconds, pumping messages so the worker's
        ''' completion callback can clear IsBusy. Returns True once the worker has stopped.
        ''' </summary>
        Public Function StopComms() As Boolean
            Me.Bgw.CancelAsync()
            Dim BgwTimer As New Stopwatch
            BgwTimer.Restart()
            Do
                Threading.Thread.Sleep(100)
                Application.DoEvents()
            Loop Until Me.Bgw.IsBusy = False Or BgwTimer.ElapsedMilliseconds >= 5000
            BgwTimer.Stop()
            BgwTimer = Nothing
            If Me.Bgw.IsBusy Then
                Return False
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Polling loop on the worker thread. It reads and reports, waits 500 ms, then writes any
        ''' pending setpoint and waits again. It repeats until cancellation or until the profile
        ''' state becomes Stopping, checking cancellation after each step.
        ''' </summary>
        Public Sub Bgw_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles Bgw.DoWork
            Dim GotParams As Boolean
            Do
                ' Returning "stopping" makes Bgw_RunWorkerCompleted stop both timers and end the
                ' profile. This is what ends a run stopped while waiting for temperature, because
                ' tmrTIMER is not running then and tmrTEMPSETTLED does not check for Stopping.
                If moduleGLOBAL.ProfilingForm.MyProfile.State = frmPROFILING.ProfState.Stopping Then
                    e.Result = "stopping"
                    Exit Do
                End If
                GotParams = Me.GetEurothermParams()
                If GotParams And Me.EurothermParameters.ValidValues Then
                    ' Progress 100 carries a copy of the parameters for display; 0 signals a
                    ' failed read.
                    Me.Bgw.ReportProgress(100, Me.EurothermParameters)
                Else
                    Me.Bgw.ReportProgress(0)
                End If
                If Me.Bgw.CancellationPending Then Exit Do
                Threading.Thread.Sleep(500)
                ' The flag is cleared before the write. A setpoint queued while the write is under
                ' way raises the flag again and is handled on the next pass instead of being lost.
                If Me.EurothermParameters.NewSetpointPending Then
                    Me.EurothermParameters.NewSetpointPending = False
                    GotParams = Me.SetEurothermSetpoint(Convert.ToSingle(Me.EurothermParameters.NewSetpoint))
                    If Me.Bgw.CancellationPending Then Exit Do
                    Threading.Thread.Sleep(500)
                End If
                If Me.Bgw.CancellationPending Then Exit Do
            Loop
        End Sub

        ''' <summary>
        ''' Runs on the UI thread, so it can update the form's status strip directly.
        ''' </summary>
        Public Sub Bgw_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles Bgw.ProgressChanged
            Select Case e.ProgressPercentage
                Case 0 ' Read error
                    NewStatus("Eurotherm read err.", Color.Red)
                Case 100
                    ' UserState is the boxed copy made at ReportProgress time, so later changes by
                    ' the worker do not alter what is shown.
                    Dim EurothermParams As EurothermParams = e.UserState
                    NewStatus("Eurotherm: T = " & EurothermParams.Temperature & " Sp = " & EurothermParams.SetPoint, Color.Black)
            End Select
        End Sub

        ''' <summary>
        ''' Only a worker that exited because the profile reached Stopping ends the profile here; a
        ''' cancelled worker leaves Result unset and nothing happens. Both timers are stopped first.
        ''' Messages are then pumped for about 3 seconds (300 × 10 ms) before ProfileStopped resets
        ''' the controls.
        ''' </summary>
        Public Sub Bgw_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles Bgw.RunWorkerCompleted
            If e.Result = "stopping" Then
                moduleGLOBAL.ProfilingForm.tmrTEMPSETTLED.Stop()
                moduleGLOBAL.ProfilingForm.tmrTIMER.Stop()
                For i As Integer = 1 To 300
                    Thread.Sleep(10)
                    Application.DoEvents()
                Next
                moduleGLOBAL.ProfilingForm.ProfileStopped()
            End If
        End Sub

        ''' <summary>
        ''' True when setpoint and reading differ by less than Tolerance. For example, "150" against
        ''' "148.5" gives 1.5, under the default 2, so True; "147.9" gives 2.1 and False. Text that
        ''' does not convert throws inside the Try and yields False.
        ''' </summary>
        Public Function TempSettled(Sp As String, Temp As String, Optional Tolerance As Single = 2.0!) As Boolean
            Try
                If Math.Abs(Convert.ToSingle(Sp) - Convert.ToSingle(Temp)) < Tolerance Then
                    Return True
                End If
                Return False
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' An omitted colour arrives as the default Color value and is replaced by black. The label
        ''' belongs to the form, so this runs from Bgw_ProgressChanged on the UI thread.
        ''' </summary>
        Private Sub NewStatus(ByVal Txt As String, Optional ByVal Col As Color = Nothing)
            If Col = Nothing Then Col = Color.Black
            moduleGLOBAL.ProfilingForm.statusEUROTHERM.ForeColor = Col
            moduleGLOBAL.ProfilingForm.statusEUROTHERM.Text = Txt
        End Sub

    End Class

    ''' <summary>
    ''' NewPoint fills both values and raises both pending flags each time an OPTICAL point starts;
    ''' the constructor clears the flags.
    ''' </summary>
    Public Structure OpticalState
        Public NewTempPending As Boolean
        Public NewRHPending As Boolean
        Public NewTemp As String
        Public NewRH As String
    End Structure

    ''' <summary>
    ''' Start sets Running and Pause sets Paused. Stop while paused and closing while running set
    ''' Stopped, and Stop while running sets Stopping. ProfileStopped returns the state to IDLE, and
    ''' Finished marks a completed run.
    ''' </summary>
    Public Enum ProfState As Integer
        IDLE = 0
        Running = 1
        Paused = 2
        Stopped = 3
        Finished = 4
        Manual = 5
        Stopping = 6
    End Enum

    ''' <summary>
    ''' AtPoint is the 1-based number of the point in progress (0 before the first), which also
    ''' makes it the 0-based grid row of the next point. PointEndTime is moved later by the paused
    ''' time when a run resumes. PointHumidity and PointTemperature hold the current point's cell
    ''' text, with " - set error" appended when sending it failed.
    ''' </summary>
    Public Structure ProfileState
        Public AtPoint As UShort
        Public PointString As String
        Public PointStartTime As DateTime
        Public PointEndTime As DateTime
        Public TimeLeft As String
        Public VDSDigIO As UShort
        Public PauseTime As DateTime
        Public State As ProfState
        Public PointHumidity As String
        Public PointTemperature As String
    End Structure

    ' The wizard is either generating humidity using a DG4 generator, VDS, Hg-10 or BaseMk5 (no control)
    Public HumGenType As UASInterface.HumGenerator

    ' VDS dewpoints are added to the dewpoint box from file
    Public VDSDps As New List(Of String)
    ''' <summary>
    ''' DG-4 entries from the settings. An entry's position in the list is the index sent in the
    ''' "DG:" command, as shown in each combo item.
    ''' </summary>
    Public DG4Dps As New List(Of String)
    Public MyProfile As ProfileState           ' A humidity profile

    Private ProfLoadError As Boolean = False           ' Application error
    ''' <summary>
    ''' Shared port for the DG4 and OPTICAL generators. Connect replaces it, and for OPTICAL it may
    ''' instead be taken from UASInterface.modBUS.SerialPort.
    ''' </summary>
    Public WithEvents GenSerialPort As IO.Ports.SerialPort ' DG4 or optical serial port
    Public WithEvents Optical As classOPTIDEW ' Object to connect to the Galvedor Optidew
    Public ProfileOpticalState As OpticalState  ' The states for the Optidew
    Private WithEvents BgWorker As System.ComponentModel.BackgroundWorker

    '' TEMPERATURE
    Public MyEurotherm As Eurotherm
    ''' <summary>
    ''' Net count of settled readings for the pending temperature. SetNewTemp resets it;
    ''' tmrTEMPSETTLED adds one per settled tick and takes one off, never below 0, per unsettled
    ''' tick.
    ''' </summary>
    Public TempSettledCounter As UInt16 = 0
    ''' <summary>
    ''' Asks for confirmation, then brings any run to IDLE before releasing ports. A paused run is
    ''' stopped at once. A running one is set to Stopped and left for the timer handlers, while the
    ''' loop pumps messages for up to 2 seconds. The generator port and the controller's port are
    ''' then closed and the controller worker cancelled. Answering No sets e.Cancel and keeps the
    ''' form open.
    ''' </summary>
    Private Sub frmPROFILING_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim msg As String = ""
        If Me.MyProfile.State = ProfState.Paused Then
            msg = "The profile is currently paused. Closing the profile window will stop it." & ControlChars.Cr & ControlChars.Cr & "Are you sure you want to close profiling?"
        ElseIf Me.MyProfile.State = ProfState.Running Then
            msg = "The profile is currently running. Closing the profile window will stop it." & ControlChars.Cr & ControlChars.Cr & "Are you sure you want to close profiling?"
        Else
            msg = "Are you sure you want to close profiling?"
        End If
        Dim Result As MsgBoxResult = MsgBox(msg, MsgBoxStyle.Question + MsgBoxStyle.YesNo, MYTITLE)

        If Result = MsgBoxResult.Yes Then
            If Me.MyProfile.State = ProfState.Paused Then
                Me.ProfileStopped() ' Handle a paused profile
            ElseIf Me.MyProfile.State = ProfState.Running Then
                Me.MyProfile.State = ProfState.Stopped ' The profile timer picks this up and stops the profile
            Else
                Me.MyProfile.State = ProfState.IDLE
            End If
            Dim Swtimer As New Stopwatch : Swtimer.Restart()
            Do
                Threading.Thread.Sleep(50)
                Application.DoEvents()
            Loop Until MyProfile.State = ProfState.IDLE Or Swtimer.Elapsed.Seconds >= 2
            Swtimer.Stop()
            Swtimer = Nothing
            Try
                If GenSerialPort.IsOpen Then
                    GenSerialPort.Close()
                    GenSerialPort.Dispose()
                    GenSerialPort = Nothing
                End If
            Catch ex As Exception
            End Try
            frmCONNECT3.panelPROFILING.Enabled = True
            ' Close eurotherm comms
            If EuroThermConnected() Then
                Try
                    Me.MyEurotherm.ModBus.SerialPort.Close()
                    Me.MyEurotherm.Bgw.CancelAsync()
                    Threading.Thread.Sleep(500)
                Catch ex As Exception

                End Try
            End If
            e.Cancel = False
        Else
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Builds the grid columns for the generator chosen in the constructor and loads the editable
    ''' dewpoint list from settings. If the stored VDS list has fewer than 13 entries, or the DG4
    ''' list fewer than 11, a default list is written to the settings: 14 VDS entries ending in
    ''' "Purge", or 12 DG4 entries from "FULL DRY" to "MIX". For OPTICAL, the modbus serial port is
    ''' adopted when no port is set yet.
    ''' </summary>
    Private Sub frmPROFILING_Load(sender As Object, e As EventArgs) Handles Me.Load

        Me.Text = MyTheme.about.softwarename
        ToolTip1.ToolTipTitle = MyTheme.mainapp.title
        Me.DrawTable()
        ' Starting at IDLE lets the form close with the plain confirmation rather than the running
        ' or paused warning.
        NewStatus("IDLE")
        MyProfile.State = ProfState.IDLE
        MyProfile.PointTemperature = Nothing
        MyProfile.PointHumidity = Nothing
        lblWARN.Visible = False
        lblWARNMSG.Visible = False
        If Me.HumGenType = UASInterface.HumGenerator.VDS Then
            panelPORTS.Enabled = Not AmIJustVDS() ' Cannot do manual control in attached VDS
            lblWARN.Visible = True
            lblWARNMSG.Visible = True
            ' Get VDS dewpoints
            Me.VDSDps = MyUserSettings.MyAppSettings.profiling.vds.Split("|"c).ToList 'Delimit on "|"
            ' If list has less than 13 items then add some in
            If Me.VDSDps.Count < 13 Then ' Too few entries or something wrong with the loaded line
                If MyUserSettings.UpdateVDSDps("-100|-90|-80|-70|-60|-50|-40|-30|-20|-10|0|10|20|Purge") Then ' Add them to disk
                    ' Dps written to disk ok
                Else
                End If
            End If
            btnEDITDPS.Enabled = True
            btnMANUAL.Enabled = True
        ElseIf Me.HumGenType = UASInterface.HumGenerator.DG4 Then
            Me.DG4Dps = MyUserSettings.MyAppSettings.profiling.dg4.Split("|"c).ToList 'Delimit on "|"
            If Me.DG4Dps.Count < 11 Then ' Too few entries or something wrong with the loaded line
                If MyUserSettings.UpdateDg4Dps("FULL DRY|-70|-60|-50|-40|-30|-20|-10|0|10|20|MIX") Then ' Add them to disk
                    ' Dps written to disk ok
                Else
                End If
            End If
            btnEDITDPS.Enabled = True
        ElseIf Me.HumGenType = UASInterface.HumGenerator.OPTICAL Then
            btnEDITDPS.Enabled = False
            If Me.GenSerialPort Is Nothing Then
                Try
                    Me.GenSerialPort = UASInterface.modBUS.SerialPort
                Catch ex As Exception
                End Try
            End If
        End If

        ' The simulation boxes and their labels are shown only when SIMEUROTHERM is on, so
        ' readings can be typed in by hand.
        If SIMEUROTHERM Then
            txtT.Visible = True : txtSP.Visible = True : Label1.Visible = True : Label6.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Uses the same colour default as the Eurotherm helper, but writes the main status label that
    ''' shows the point, the time left and stop or finish messages.
    ''' </summary>
    Private Sub NewStatus(ByVal Txt As String, Optional ByVal Col As Color = Nothing)
        If Col = Nothing Then Col = Color.Black
        statusLABEL.ForeColor = Col
        statusLABEL.Text = Txt
    End Sub

    ''' <summary>
    ''' Fills the dewpoint combo in the newest row from the current list, labelling each entry with
    ''' its list position, then renumbers the index column. With the default VDS list, "-40" at
    ''' position 6 becomes "-40°CDp (digital i/o 6)" and "Purge" at 13 becomes "Purge (digital i/o
    ''' 13)"; DG4 items read like "-70 (index 1)". NewPoint parses the number back out of this text,
    ''' so the label format and that parsing must stay in step.
    ''' </summary>
    Private Sub PopulateRow()
        Dim CellIdx As Integer = Me.gridPROFILE.RowCount - 1,
            Dc As DataGridViewComboBoxCell,
            VdsDp As UInt16, DG4Pnt As UInt16

        'Add dewpoints to dewpoint col
        Select Case HumGenType
            Case UASInterface.HumGenerator.VDS ' VDS -------------------------------------------------------
                'Get the new cell at the correct row,col index
                Dc = Me.gridPROFILE.Rows(CellIdx).Cells(1)
                For i As Integer = 0 To Me.VDSDps.Count - 1
                    VdsDp = CType(i, UInt16)
                    If IsNumeric(Me.VDSDps.Item(i)) Then
                        Dc.Items.Add(Me.VDSDps.Item(i) + "°CDp (digital i/o " + VdsDp.ToString + ")")
                    Else
                        Dc.Items.Add(Me.VDSDps.Item(i) + " (digital i/o " + VdsDp.ToString + ")")
                    End If

                Next
            Case UASInterface.HumGenerator.DG4 ' ----------------------------------------------------------
                Dc = Me.gridPROFILE.Rows(CellIdx).Cells(1)
                For i As Integer = 0 To Me.DG4Dps.Count - 1
                    DG4Pnt = CType(i, UInt16)
                    Dc.Items.Add(Me.DG4Dps.Item(i) + " (index " + DG4Pnt.ToString + ")")
                Next
            Case UASInterface.HumGenerator.HG10
            Case UASInterface.HumGenerator.MK5 ' BASEMK5 no DPs
            Case UASInterface.HumGenerator.OPTICAL ' NOTHING
        End Select
        Me.MarkIndex()
    End Sub
    ''' <summary>
    ''' Writes 1-based row numbers into column 0, so row 0 shows "1". It is called after rows are
    ''' added or removed.
    ''' </summary>
    Private Sub MarkIndex()
        For i As Integer = 0 To Me.gridPROFILE.RowCount - 1
            Me.gridPROFILE.Rows(i).Cells(0).Value = (i + 1).ToString
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds every column for the current generator. The layout is an index column, then a
    ''' dewpoint combo (VDS, DG4) or %RH and temperature (OPTICAL), then a temperature column for
    ''' VDS only when the controller is connected, and a duration column last. NewPoint, SetNewTemp
    ''' and tmrTEMPSETTLED read cells by these positions: for VDS with a controller, temperature is
    ''' column 2 and duration column 3; without it, duration is column 2.
    ''' </summary>
    Private Sub DrawTable()

        Me.gridPROFILE.BorderStyle = BorderStyle.None
        Me.gridPROFILE.Columns.Clear()
        Me.gridPROFILE.Columns.Add("Index", "Index")

        Select Case Me.HumGenType
            Case UASInterface.HumGenerator.VDS ' VDS -------------------------------------------------
                Dim COL2 As DataGridViewComboBoxColumn = New DataGridViewComboBoxColumn()
                COL2.HeaderText = "Dewpoint" : COL2.Name = "Dewpoint"
                Me.gridPROFILE.Columns.Add(COL2)
                If MyEurotherm IsNot Nothing Then
                    If MyEurotherm.Connected Then
                        Me.gridPROFILE.Columns.Add("Temperature", "Temperature (°C)")
                    End If
                End If
            Case UASInterface.HumGenerator.OPTICAL ' Optical ----------------------------------------
                Me.gridPROFILE.Columns.Add("%RH", "%RH")
                Me.gridPROFILE.Columns.Add("Temperature", "Temperature (°C)")
            Case UASInterface.HumGenerator.HG10 ' No DP on Hg-10 these days
            Case UASInterface.HumGenerator.MK5 ' No dewpoints
            Case UASInterface.HumGenerator.DG4 ' DG-4 ------------------------------------------------
                Dim COL2 As DataGridViewComboBoxColumn = New DataGridViewComboBoxColumn()
                COL2.HeaderText = "Dewpoint" : COL2.Name = "Dewpoint"
                Me.gridPROFILE.Columns.Add(COL2)
        End Select
        Me.gridPROFILE.Columns.Add("Duration", "Duration (mins)")
        ' The index column gets fill weight 20 against 40 for the rest, so it is half as wide.
        ' Sorting is disabled so the row order stays the profile order.
        For i As UShort = 0 To Me.gridPROFILE.ColumnCount - 1
            If i = 0 Then
                Me.gridPROFILE.Columns(i).FillWeight = 20.0
            Else
                Me.gridPROFILE.Columns(i).FillWeight = 40.0
            End If
            Me.gridPROFILE.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            Me.gridPROFILE.Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Next
        Me.gridPROFILE.Columns(0).ReadOnly = True
        moduleGLOBAL.SetDoubleBuffered(gridPROFILE)

    End Sub

    ''' <summary>
    ''' For VDS, Start is enabled as soon as a row exists. For other generators it is enabled by a
    ''' successful connect or by the constructor.
    ''' </summary>
    Private Sub btnADDROW_Click(sender As Object, e As EventArgs) Handles btnADDROW.Click

        Me.gridPROFILE.Rows.Add(1)
        If HumGenType = UASInterface.HumGenerator.VDS Then
            Me.btnSTART.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Removing a row fires RowsRemoved, which renumbers the index column. An empty VDS profile
    ''' disables Start again.
    ''' </summary>
    Private Sub btnDELROW_Click(sender As Object, e As EventArgs) Handles btnDELROW.Click
        For Each r As DataGridViewRow In Me.gridPROFILE.SelectedRows
            Me.gridPROFILE.Rows.Remove(r)
        Next
        If Me.gridPROFILE.Rows.Count = 0 And HumGenType = UASInterface.HumGenerator.VDS Then
            Me.btnSTART.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Marks both the row and the cell with "error". btnLOAD_Click looks for the row mark to reject
    ''' a file, and btnSAVE_Click clears it.
    ''' </summary>
    Private Sub gridPROFILE_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles gridPROFILE.DataError
        Dim grid As DataGridView = DirectCast(sender, DataGridView)
        grid.Rows(e.RowIndex).ErrorText = "error"
        grid.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = "error"
    End Sub
    ''' <summary>
    ''' Each added row gets its combo items before any value is written into it, which is what lets
    ''' btnLOAD_Click put dewpoint text into newly added rows.
    ''' </summary>
    Private Sub gridPROFILE_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles gridPROFILE.RowsAdded
        Me.PopulateRow()
    End Sub

    Private Sub gridPROFILE_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles gridPROFILE.RowsRemoved
        Me.MarkIndex() ' Mark up the index column
    End Sub

    ''' <summary>
    ''' Loads a tab-separated profile in the layout btnSAVE_Click writes: the first line is a header
    ''' and is skipped, and each following line fills one grid row from column 1 onward. A line
    ''' written as "-40°CDp (digital i/o 6)&lt;tab&gt;30&lt;tab&gt;" splits into three parts; the
    ''' empty last part from the trailing tab is dropped, leaving two cells. If any row is marked by
    ''' DataError after loading, the whole file is rejected and the grid cleared.
    ''' </summary>
    Private Sub btnLOAD_Click(sender As Object, e As EventArgs) Handles btnLOAD.Click
        Dim FileStream As StreamReader
        If LoadFile.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Me.ProfLoadError = False
        Try
            If LoadFile.FileName.Length > 0 Then
                FileStream = New StreamReader(LoadFile.FileName)
                Dim newLine As String = FileStream.ReadLine
                Dim rowNumber As UShort = 1 : Me.gridPROFILE.Rows.Clear()
                While newLine IsNot Nothing
                    Dim CurrentArray() As String = newLine.Split(CChar(vbTab))
                    If CurrentArray(CurrentArray.Length - 1) = "" Then ReDim Preserve CurrentArray(CurrentArray.Length - 2)

                    If rowNumber > 1 Then
                        ' Add another row if the the gridPROFILE does not have enough rows to accept entered values...
                        If Me.gridPROFILE.Rows.Count < rowNumber Then Me.gridPROFILE.Rows.Add(1)
                        For i As Integer = 0 To UBound(CurrentArray)
                            Call SetCellXY(i + 1, rowNumber - 2, CurrentArray(i), Me.gridPROFILE, Nothing, Nothing, False, Nothing)
                        Next
                    End If
                    rowNumber += 1
                    newLine = FileStream.ReadLine
                End While
                FileStream.Close()
            Else
                Exit Sub
            End If
            ' Check now to make sure the cell contents are valid...
            Me.gridPROFILE.Refresh()
            ' Row ErrorText is set by gridPROFILE_DataError when a loaded value is rejected by its
            ' cell, such as dewpoint text that is not in the current combo list.
            For i As Integer = 0 To Me.gridPROFILE.Rows.Count - 1
                If Me.gridPROFILE.Rows(i).ErrorText <> "" Then
                    MsgBox("The profile is corrupt or not compatible.", vbCritical, MYTITLE)
                    Me.gridPROFILE.Rows.Clear() ' Clear out all rows...
                    Exit Sub
                End If
            Next
            MsgBox("File ...\" & Path.GetFileName(Me.LoadFile.FileName) & " loaded.", vbInformation, MYTITLE)
            Me.lblFILE.ForeColor = Color.DarkGreen
            Me.lblFILE.Text = "File ...\" & Path.GetFileName(Me.LoadFile.FileName) & " loaded."
        Catch ex As Exception
            Me.lblFILE.ForeColor = Color.Red
            Me.lblFILE.Text = "Error. File ...\" & Path.GetFileName(Me.LoadFile.FileName) & " could not be opened"
            MsgBox("An error occured when attempting to load the file.", vbCritical, MYTITLE)
            Exit Sub
        Finally
            ' The Finally closes the reader even when an exception skips the Close after the read
            ' loop.
            If FileStream IsNot Nothing Then FileStream.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Writes "Humidity profile" as a header line, then one line per row. Each line holds every
    ''' cell from column 1 on, each followed by a tab, which is the layout btnLOAD_Click reads back.
    ''' Row error marks are cleared as each row is saved.
    ''' </summary>
    Private Sub btnSAVE_Click(sender As Object, e As EventArgs) Handles btnSAVE.Click

        Dim file As System.IO.StreamWriter, i As UInt16, a As UInt16, TextLine As String = ""
        If saveFile.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Try
            If saveFile.FileName.Length > 0 Then
                file = New System.IO.StreamWriter(saveFile.FileName)
                file.WriteLine("Humidity profile")
                TextLine = ""
                ' read each row,col value
                For i = 0 To Me.gridPROFILE.Rows.Count - 1
                    TextLine = ""
                    For a = 1 To Me.gridPROFILE.ColumnCount - 1
                        TextLine += GetCell(a, i, Me.gridPROFILE) + ControlChars.Tab
                    Next
                    gridPROFILE.Rows(CInt(i)).ErrorText = Nothing
                    file.WriteLine(TextLine)
                Next
                file.Close()
                Me.gridPROFILE.Refresh()
                MsgBox("File ...\" & Path.GetFileName(Me.saveFile.FileName) & " saved.", vbInformation, MYTITLE)
                Me.lblFILE.ForeColor = Color.DarkGreen
                Me.lblFILE.Text = "File ...\" & Path.GetFileName(Me.saveFile.FileName) & " saved."
            Else
                Exit Sub
            End If
        Catch ex As Exception
            Me.lblFILE.ForeColor = Color.Red
            Me.lblFILE.Text = "Error. File ...\" & Path.GetFileName(Me.saveFile.FileName) & " not saved"
            MsgBox("An error occured when attempting to save the file.", vbCritical, MYTITLE)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Records the generator type before the form loads, since DrawTable and the Load handler
    ''' depend on it, and sets the title and port panel for that type. For OPTICAL without an
    ''' existing serial link, a fresh OldOptidew is created and Start stays disabled until Connect
    ''' succeeds. When ConnectedSerialAlready is True, CommsDetails is selected in the port list and
    ''' the controls are set as already connected.
    ''' </summary>
    Public Sub New(ByVal WhichGen As UASInterface.HumGenerator, Optional ConnectedSerialAlready As Boolean = False, Optional CommsDetails As String = "")

        InitializeComponent()
        Me.HumGenType = WhichGen
        panelPORTS.Enabled = False
        lblSERIAL.Text = "Serial ports"

        Select Case WhichGen
            Case UASInterface.HumGenerator.VDS
                lblTITLE.Text = "Humidity Profiling (VDS generator)" ' Change title depending on generator used
                Me.btnEDITDPS.Enabled = True
                lblSERIAL.Text = "Serial ports (Eurotherm)"
                If moduleGLOBAL.AmIJustVDS() Then ' No manual controls
                    panelPORTS.Enabled = False
                Else
                    panelPORTS.Enabled = True
                    Me.RefreshPorts()
                End If
            Case UASInterface.HumGenerator.HG10
                lblTITLE.Text = "Humidity Profiling (HG-10 generator)"
                Me.btnEDITDPS.Enabled = False
            Case UASInterface.HumGenerator.DG4
                lblTITLE.Text = "Humidity Profiling (DG-4 generator)"
                btnEDITDPS.Enabled = True
                Me.RefreshPorts()
                panelPORTS.Enabled = True
            Case UASInterface.HumGenerator.MK5
            Case UASInterface.HumGenerator.OPTICAL
                lblTITLE.Text = "Humidity Profiling (Optical generator)"
                Me.btnEDITDPS.Enabled = False
                Me.ProfileOpticalState.NewTempPending = False
                Me.ProfileOpticalState.NewRHPending = False
                Me.RefreshPorts()
                Me.BgWorker = New System.ComponentModel.BackgroundWorker()
                Me.BgWorker.WorkerSupportsCancellation = True
                Me.BgWorker.WorkerReportsProgress = True
                If Not ConnectedSerialAlready Then
                    If moduleGLOBAL.OldOptidew IsNot Nothing Then moduleGLOBAL.OldOptidew = Nothing
                    moduleGLOBAL.OldOptidew = New classOPTIDEW
                    btnSTART.Enabled = False ' Disabled until a successful connection is made
                    panelPORTS.Enabled = True
                    btnMANUAL.Enabled = False
                Else ' Connectedserialalready, so Old optidew is not nothing but connected
                    comboCOMMPORT.SelectedItem = CommsDetails
                    panelPORTS.Enabled = False
                    picTICK.Image = My.Resources.tick_in_circle
                    picTICK.Visible = True
                    btnSTART.Enabled = True
                    btnMANUAL.Enabled = True
                End If
        End Select


    End Sub
    ''' <summary>
    '''  Tries port communication at specific settings...
    ''' </summary>
    ''' <param name="Sp">Serial port</param>
    ''' <param name="Gen">Gen type from interface (DG4, OPTICAL)</param>
    ''' <param name="CommNum">Port name e.g. "COM12"</param>
    ''' <returns></returns>
    Private Function TestSerialPort(ByVal Sp As IO.Ports.SerialPort, ByVal Gen As UASInterface.HumGenerator, ByVal CommNum As String) As Boolean
        ' Applies the line settings for the generator: DG4 at 2400 baud, OPTICAL at 9600, both
        ' with 8 data bits, no parity and one stop bit. A successful Open counts as a working
        ' connection; no data is exchanged. A failed open disposes the port, and any other
        ' generator type returns False.
        Select Case Gen
            Case UASInterface.HumGenerator.DG4
                Sp.BaudRate = 2400
                Sp.DataBits = 8
                Sp.StopBits = IO.Ports.StopBits.One
                Sp.Parity = IO.Ports.Parity.None
                Try
                    Sp.PortName = CommNum
                    Sp.Open()
                    Return True
                Catch ex As Exception
                    Sp.Dispose()
                    Return False
                End Try
            Case UASInterface.HumGenerator.OPTICAL
                Sp.BaudRate = 9600
                Sp.DataBits = 8
                Sp.StopBits = IO.Ports.StopBits.One
                Sp.Parity = IO.Ports.Parity.None
                Try
                    Sp.PortName = CommNum
                    Sp.Open()
                    Return True
                Catch ex As Exception
                    Sp.Dispose()
                    Return False
                End Try
            Case Else
        End Select
        Return False

    End Function

    ''' <summary>
    ''' Passes the output number straight to the digital I/O module; NewPoint parses that number
    ''' from the VDS combo text.
    ''' </summary>
    Public Function SetVDSDigIO(Pnt As UInt16) As Boolean
        Return moduleGLOBAL.DigIO.SetDigital(Pnt)
    End Function

    ''' <summary>
    ''' Formats the index as two digits and sends it as "DG:" followed by a carriage return. For
    ''' example, "1" is sent as "DG:01" and "11" as "DG:11". A failed write returns False.
    ''' </summary>
    Public Function SetDG4Point(Pnt As String) As Boolean
        Dim DpS As String = CType(Pnt, Integer).ToString("00")
        Try
            Me.GenSerialPort.Write("DG:" & DpS & ControlChars.Cr)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Starts grid row CurPnt: AtPoint becomes CurPnt + 1, the point's cell text is stored in
    ''' MyProfile, the generator is set, and the end time is computed from the row's duration. For
    ''' example, NewPoint(0) loads row 0 and leaves AtPoint at 1, so tmrTIMER_Tick's next
    ''' NewPoint(AtPoint) loads row 1. A failure to set the generator is shown and appended to
    ''' PointHumidity, but the point still runs for its full time.
    ''' </summary>
    Private Sub NewPoint(CurPnt As UInt16)
        Me.MyProfile.AtPoint = CurPnt + 1
        Select Case Me.HumGenType
            Case UASInterface.HumGenerator.VDS ' ---------------------------------------------------------- Parse a VDS point
                Me.MyProfile.PointStartTime = Now
                If EuroThermConnected() Then
                    ' With the controller connected, the temperature column pushes the duration to
                    ' column 3. The temperature stored here is for display; SetNewTemp has already
                    ' queued it for the controller.
                    Me.MyProfile.PointEndTime = Me.MyProfile.PointStartTime.AddMinutes(CType(moduleGLOBAL.GetCell(3, Me.MyProfile.AtPoint - 1, gridPROFILE), Double))
                    Me.MyProfile.PointTemperature = GetCell(2, Me.MyProfile.AtPoint - 1, gridPROFILE)
                Else
                    Me.MyProfile.PointEndTime = Me.MyProfile.PointStartTime.AddMinutes(CType(moduleGLOBAL.GetCell(2, Me.MyProfile.AtPoint - 1, gridPROFILE), Double))
                    Me.MyProfile.PointTemperature = Nothing
                End If
                Dim VdsStr As String = moduleGLOBAL.GetCell(1, Me.MyProfile.AtPoint - 1, gridPROFILE)
                Me.MyProfile.PointHumidity = VdsStr
                ' "-40°CDp (digital i/o 6)" is split at its first "o", leaving " 6)"; the part
                ' before ")" trimmed gives "6". In these labels the first lowercase "o" is the one
                ' in "i/o", since "°CDp" and "Purge" contain none.
                VdsStr = Split(VdsStr, "o").ElementAt(1) ' Get the digital i/o number
                VdsStr = Trim(Split(VdsStr, ")").ElementAt(0)) ' Get it as a string
                Dim DigSetOK As Boolean = Me.SetVDSDigIO(Convert.ToUInt16(VdsStr))
                If Not DigSetOK Then
                    MsgBox("VDS error setting new point on digital IO module.", vbExclamation, MYTITLE)
                    Me.MyProfile.PointHumidity &= " - set error"
                End If
            Case UASInterface.HumGenerator.HG10
            Case UASInterface.HumGenerator.MK5 ' ---------------------------------------------------------- No point setup
            Case UASInterface.HumGenerator.DG4 ' ---------------------------------------------------------- Parse a DG-4 point
                Dim DwS As String = moduleGLOBAL.GetCell(1, Me.MyProfile.AtPoint - 1, gridPROFILE)
                Me.MyProfile.PointHumidity = DwS
                ' InStr gives the 1-based position of the first "x", and Substring, being 0-based,
                ' starts just after it. So "-70 (index 1)" gives " 1)", and the part before ")"
                ' trimmed gives "1".
                DwS = DwS.Substring(InStr(DwS, "x")) : DwS = Trim(Split(DwS, ")").ElementAt(0)) ' Get the index of the string
                Dim DigSetOK As Boolean = Me.SetDG4Point(DwS)
                If Not DigSetOK Then
                    MsgBox("DG-4 error setting new point.", vbExclamation, MYTITLE)
                    Me.MyProfile.PointHumidity &= " - set error"
                End If
                Me.MyProfile.PointStartTime = Now ' Time started
                Me.MyProfile.PointEndTime = Me.MyProfile.PointStartTime.AddMinutes(CType(moduleGLOBAL.GetCell(2, Me.MyProfile.AtPoint - 1, gridPROFILE), Double))
            Case UASInterface.HumGenerator.OPTICAL ' ------------------------------------------------------- Parse an Optidew point
                Dim NewTemp As String = moduleGLOBAL.GetCell(2, Me.MyProfile.AtPoint - 1, gridPROFILE)
                Me.MyProfile.PointTemperature = NewTemp
                Dim NewRH As String = moduleGLOBAL.GetCell(1, Me.MyProfile.AtPoint - 1, gridPROFILE)
                Me.MyProfile.PointHumidity = NewRH
                Me.ProfileOpticalState.NewRHPending = True
                Me.ProfileOpticalState.NewTempPending = True
                Me.ProfileOpticalState.NewRH = NewRH
                Me.ProfileOpticalState.NewTemp = NewTemp
                ' A port set by Connect is kept; the modbus port is adopted only when none exists.
                If GenSerialPort Is Nothing Then ' No port has been set yet
                    GenSerialPort = UASInterface.modBUS.SerialPort
                End If
                Me.MyProfile.PointStartTime = Now ' Time started
                Me.MyProfile.PointEndTime = Me.MyProfile.PointStartTime.AddMinutes(CType(moduleGLOBAL.GetCell(3, Me.MyProfile.AtPoint - 1, gridPROFILE), Double))
                ' The pending values are handed to OldOptidew only when the main page worker is
                ' idle; otherwise only the pending flags above are set.
                If Not moduleGLOBAL.MyDeviceInterface.MainPageBackWorker.IsBusy Then
                    Dim result As Boolean = moduleGLOBAL.OldOptidew.CheckSetPendingProfile(GenSerialPort)
                End If

        End Select

    End Sub


    ''' <summary>
    ''' Returns False at the first cell under a header named exactly "duration", "time" or "dwell"
    ''' that is non-numeric or outside 0.2 to 43200 minutes. Columns with other headers are not
    ''' checked.
    ''' </summary>
    Private Function CheckTimes() As Boolean
        'Check if points have durations between 0.2 and 43200 minutes
        Dim Nocheck As String = ""
        For a As Integer = 1 To Me.gridPROFILE.ColumnCount - 1
            Select Case Me.gridPROFILE.Columns(a).HeaderText.ToLower
                Case "duration", "time", "dwell"
                    For i As Integer = 0 To Me.gridPROFILE.RowCount - 1
                        Nocheck = GetCell(a, i, Me.gridPROFILE)
                        If Not IsNumeric(Nocheck) Then Return False
                        If Nocheck < 0.2 Or Nocheck > 43200 Then Return False
                    Next
            End Select
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns False at the first non-numeric cell, or value outside 0 to 100, in any column whose
    ''' lowercased header contains "rh", such as "%RH".
    ''' </summary>
    Private Function CheckRH() As Boolean
        'Check if RH values are between 0 and 100
        Dim Nocheck As String = ""
        For a As Integer = 1 To Me.gridPROFILE.ColumnCount - 1
            If Me.gridPROFILE.Columns(a).HeaderText.ToLower.Contains("rh") Then
                For i As Integer = 0 To Me.gridPROFILE.RowCount - 1
                    Nocheck = GetCell(a, i, Me.gridPROFILE)
                    If Not IsNumeric(Nocheck) Then Return False
                    If Nocheck < 0 Or Nocheck > 100 Then Return False
                Next
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Checks that all values in the columns with the given headers are numeric and within range
    ''' </summary>
    ''' <param name="Header"></param>
    ''' <param name="Lower"></param>
    ''' <param name="Upper"></param>
    ''' <returns></returns>
    Private Function CheckVals(ByVal Header() As String, Lower As Single, Upper As Single) As Boolean
        ' Header must be given in lowercase, since each column's lowercased header text is matched
        ' exactly against it. For example, "Duration (mins)" matches "duration (mins)" and
        ' "Temperature (°C)" matches "temperature (°c)". Bounds are inclusive, so 0.5 passes a 0.5
        ' to 43200 check, and an empty cell fails as non-numeric.
        Dim NoCheck As String = ""
        For a As Integer = 1 To Me.gridPROFILE.ColumnCount - 1
            If Header.Contains(Me.gridPROFILE.Columns(a).HeaderText.ToLower) Then
                For i As Integer = 0 To Me.gridPROFILE.RowCount - 1
                    NoCheck = GetCell(a, i, Me.gridPROFILE)
                    If Not IsNumeric(NoCheck) Then Return False
                    If (CSng(NoCheck) < Lower Or CSng(NoCheck) > Upper) Then Return False
                Next
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Checks profile length, last point and valid values
    ''' </summary>
    ''' <returns></returns>
    Private Function CheckProfile() As List(Of String)
        ' Returns the list of problems, empty when the profile may start. Durations are always
        ' checked against 0.5 to 43200 minutes. OPTICAL rows also need RH from 0 to 100 and
        ' temperature from -20 to 60 °C, and VDS temperatures must lie from -100 to 40 °C; other
        ' generators get no further range checks.
        Dim DurationsOK As Boolean, RHValsOK As Boolean, TempValsOK As Boolean, Dp1C As Boolean

        Dim PntErr As New List(Of String)
        If Me.gridPROFILE.RowCount = 0 Then
            PntErr.Add("The profile has no points")
            Return PntErr
        End If

        DurationsOK = Me.CheckVals({"duration", "duration (mins)", "dwell", "time"}, 0.5, 43200) ' Check all durations OK

        ' Default to true for RH and TEMP, these are validated on a generator by generator basis
        RHValsOK = True : TempValsOK = True : Dp1C = True
        PntErr.Clear()
        Select Case Me.HumGenType
            Case UASInterface.HumGenerator.OPTICAL
                RHValsOK = Me.CheckVals({"%rh", "rh", "rh%"}, 0.0, 100.0)
                TempValsOK = Me.CheckVals({"temp", "temperature", "temperature (°c)", "t"}, -20.0, 60.0)
                If Not TempValsOK Then PntErr.Add("Temperature out of range (range = -20 to 60°C)")
                If Not RHValsOK Then PntErr.Add("RH value(s) are out of range (range = 0 to 100%)")
            Case UASInterface.HumGenerator.MK5
            Case UASInterface.HumGenerator.VDS
                TempValsOK = Me.CheckVals({"temp", "temperature", "temperature (°c)", "t"}, -100.0, 40.0)
                If Not TempValsOK Then PntErr.Add("Temperature out of range (range = -100 to 40°C)")
        End Select

        If Not DurationsOK Then PntErr.Add("Duration(s) are out of range (range = 0.5 to 43200 mins)")

        Return PntErr
    End Function

    ''' <summary>
    ''' Tallies problems row by row: last-column cells that are empty or numeric below 0.2, and, for
    ''' OPTICAL rows, RH outside 0 to 100 and temperature outside 0 to 80.
    ''' </summary>
    Private Function ChkProfile(ByRef Msg As String) As Boolean
        ' Check the points, return the message containing all errors

        Dim DpNotNumericCount As UInt16 = 0, RHNotValidCount As UInt16 = 0,
            TempNotValidCount As UInt16 = 0, EmptyCount As UInt16 = 0, Dw1C As UInt16 = 0,
            CellVal As String = "", TempStr As String = "", RhStr As String = "",
            Dp1StrC As String = "", Idx As UInt16
        Msg = ""

        ' Check whether the profile has any rows
        If Me.gridPROFILE.Rows.Count = 0 Then
            Msg = "No profile has been entered."
            Return False
        End If

        For Col As Integer = 1 To Me.gridPROFILE.ColumnCount - 1
            Select Case Me.gridPROFILE.Columns(Col).HeaderText.ToLower ' Which column
                Case "dp", "dewpoint", "dew point" ' VDS or DG-4 value checking ################################
                    ' Value is a digital i/o number
                Case "duration", "time", "dwell" ' VDS and optical value checking ##############################
            End Select
        Next
        ' Check values
        For Idx = 0 To Me.gridPROFILE.RowCount - 1
            ' Check for empty cells and cells that are less than 0.2
            CellVal = GetCell(Me.gridPROFILE.ColumnCount - 1, Idx, Me.gridPROFILE)
            If String.IsNullOrEmpty(CellVal) Then
                EmptyCount += 1
            ElseIf IsNumeric(CellVal) Then
                If CellVal < 0.2 Then EmptyCount += 1
            End If
            Select Case Me.HumGenType
                Case UASInterface.HumGenerator.OPTICAL
                    'Rh = relative humidity
                    RhStr = GetCell(1, Idx, Me.gridPROFILE)
                    If (RhStr < 0 Or RhStr > 100) Then RHNotValidCount += 1
                    ' T = temperature
                    TempStr = GetCell(2, Idx, Me.gridPROFILE)
                    If (TempStr < 0 Or TempStr > 80) Then TempNotValidCount += 1
                Case UASInterface.HumGenerator.MK5
                Case UASInterface.HumGenerator.VDS
                Case UASInterface.HumGenerator.HG10
                Case UASInterface.HumGenerator.DG4
            End Select

        Next

    End Function
    ''' <summary>
    ''' Either resumes a paused run or starts a new one. On resume during temperature settling only
    ''' the state changes, since tmrTEMPSETTLED keeps running; otherwise the end time is pushed back
    ''' by the pause length and tmrTIMER restarts. A new run is checked with CheckProfile,
    ''' confirmed, locks the editing controls and begins at point 0. It does so either by queuing
    ''' the first temperature for the controller or by calling NewPoint directly.
    ''' </summary>
    Private Sub btnSTART_Click(sender As Object, e As EventArgs) Handles btnSTART.Click
        ' The start time must be set to (duration - (current time - pause time))
        Dim a As Boolean, Md As String
        If MyProfile.State = ProfState.Paused Then
            ' "t. settling" is the text tmrTEMPSETTLED shows while paused, so it marks a pause
            ' taken before the point's dewpoint was set.
            If tmrTEMPSETTLED.Enabled And statusLABEL.Text.Contains("t. settling") Then
                ' Eurotherm has not settled yet so setup nothing at this point
                Me.btnPAUSE.Enabled = True : Me.btnSTART.Enabled = False ' Disable buttons appropriately
                Me.MyProfile.State = ProfState.Running
            Else ' Current settled or eurotherm not enabled...
                ' Need to adjust the end time for the pause
                Dim PauseDelay As Double = (Now - MyProfile.PauseTime).TotalSeconds
                Me.MyProfile.PointEndTime = Me.MyProfile.PointEndTime.AddSeconds(PauseDelay)
                Me.btnPAUSE.Enabled = True : Me.btnSTART.Enabled = False ' Disable buttons appropriately
                Me.MyProfile.State = ProfState.Running
                Me.tmrTIMER.Start()
            End If
        Else ' We will start a newly loaded profile
            Md = ""
            Dim Msgs As List(Of String) = CheckProfile()

            If Msgs.Count > 0 Then
                MsgBox("The following errors were found in the profile:" & ControlChars.Cr & ControlChars.Cr & "" & String.Join(ControlChars.Cr, Msgs) & ControlChars.Cr & ControlChars.Cr & "Correct the errors then try again.", vbExclamation, MYTITLE)
                Exit Sub
            End If
            Dim M As MsgBoxResult
            If HumGenType = UASInterface.HumGenerator.VDS And EuroThermConnected() Then
                M = MsgBox("IMPORTANT:" & ControlChars.Cr & ControlChars.Cr & "For each profile point; temperature is set first and settles to within 2°C before the dew point is set." & ControlChars.Cr & ControlChars.Cr & "It is recommended that the temperature is settled to at least 20°C above (hotter) the pending dew point." & ControlChars.Cr & ControlChars.Cr & "Are you sure you want to start the humidity profile?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, MYTITLE)
            Else
                M = MsgBox("Are you sure you want to start the humidity profile?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, MYTITLE)
            End If
            If M = MsgBoxResult.Yes Then
                NewStatus("Starting profile. Setting point 1...")
                Me.btnMANUAL.Enabled = False
                Me.btnSTART.Enabled = False : Me.btnPAUSE.Enabled = True : Me.btnSTOP.Enabled = True
                Me.btnLOAD.Enabled = False : Me.btnSAVE.Enabled = False
                Me.btnADDROW.Enabled = False : Me.btnDELROW.Enabled = False : Me.btnEDITDPS.Enabled = False
                ' Locking the grid and the edit buttons keeps rows and columns fixed while
                ' NewPoint, SetNewTemp and the timers read cells by position.
                Me.gridPROFILE.CurrentRow.Selected = False : Me.gridPROFILE.Enabled = False
                Me.MyProfile.AtPoint = 0 ' Reset profile
                MyProfile.State = ProfState.Running ' Running
                Me.panelPORTS.Enabled = False
                a = True
                ' With the controller connected, the first point waits in SetNewTemp and
                ' tmrTEMPSETTLED, which call NewPoint and start tmrTIMER once settled. If its
                ' comms fail to start, a stays True and the point is set at once without waiting.
                If EuroThermConnected() Then
                    Dim CommsOK As Boolean = MyEurotherm.StartComms()
                    If CommsOK Then
                        a = False
                        SetNewTemp()   ' Set a new temperature setpoint...
                    Else
                        MsgBox("Error starting Eurotherm communications.", vbCritical, MYTITLE)
                    End If
                Else
                    a = True
                End If
                If a Then
                    Me.Cursor = Cursors.AppStarting : Application.DoEvents()
                    Me.NewPoint(Me.MyProfile.AtPoint)
                    Me.Cursor = Cursors.Default
                    Me.tmrTIMER.Start()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' True only for VDS with a controller object whose first read succeeded; other generators
    ''' never use temperature settling.
    ''' </summary>
    Private Function EuroThermConnected() As Boolean
        ' Returns a value indicating whether Eurotherm is appropriately connected

        If HumGenType = UASInterface.HumGenerator.VDS And Me.MyEurotherm IsNot Nothing Then
            If MyEurotherm.Connected Then Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Queues the temperature of grid row AtPoint for the worker to write. That row is the next
    ''' point, because AtPoint counts the points already started. It then starts tmrTEMPSETTLED with
    ''' a zeroed counter. An exception while reading the cell returns False and leaves the timer
    ''' stopped.
    ''' </summary>
    Private Function SetNewTemp() As Boolean
        Try
            Me.MyEurotherm.EurothermParameters.NewSetpoint = moduleGLOBAL.GetCell(2, Me.MyProfile.AtPoint, gridPROFILE)
            Me.MyEurotherm.EurothermParameters.NewSetpointPending = True
            TempSettledCounter = 0
            Me.tmrTEMPSETTLED.Start()
            ' Start the timer thread that detects when the temperature has settled
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stops the Eurotherm background thread
    ''' </summary>
    ''' <returns></returns>
    Private Function StopEurothermBgw() As Boolean
        ' Returns True when there is nothing to stop. Otherwise it cancels the worker and waits up
        ' to 3 seconds, pumping messages so the worker's completion can clear IsBusy, and returns
        ' False if the worker is still running.
        If Me.MyEurotherm IsNot Nothing Then
            If Me.MyEurotherm.Connected Then
                If Me.MyEurotherm.Bgw.IsBusy Then
                    Me.MyEurotherm.Bgw.CancelAsync()
                    Dim Swtimer As New Stopwatch : Swtimer.Restart()
                    Do
                        If Not Me.MyEurotherm.Bgw.IsBusy Then Exit Do
                        Threading.Thread.Sleep(50)
                        Application.DoEvents()
                    Loop Until Me.MyEurotherm.Bgw.IsBusy = False Or Swtimer.ElapsedMilliseconds >= 3000
                    If Me.MyEurotherm.Bgw.IsBusy Then Return False Else Return True
                Else
                    Return True
                End If
            Else
                Return True
            End If
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Ends a completed run: stops controller polling, marks the state Finished and unlocks the
    ''' controls. The port panel stays locked for OPTICAL when AmIOldOptidew is true, and otherwise
    ''' when AmIJustVDS is true.
    ''' </summary>
    Private Sub Finished()
        If Me.MyEurotherm IsNot Nothing Then
            If Me.MyEurotherm.Connected Then
                If Not StopEurothermBgw() Then
                    MsgBox("Could not stop Eurotherm communications. Click OK to ignore.", vbExclamation, MYTITLE)
                End If
            End If
        End If
        ' The controller readout is blanked because polling has stopped.
        statusEUROTHERM.Text = "" : MyProfile.State = ProfState.Finished
        NewStatus("Profile finished!")
        Me.btnMANUAL.Enabled = True
        Me.btnSTART.Enabled = True : Me.btnSTOP.Enabled = False : Me.btnPAUSE.Enabled = False
        Me.btnLOAD.Enabled = True : Me.btnSAVE.Enabled = True
        Me.btnADDROW.Enabled = True : Me.btnDELROW.Enabled = True
        If HumGenType = UASInterface.HumGenerator.OPTICAL And AmIOldOptidew() Then
            Me.panelPORTS.Enabled = False
        Else
            Me.panelPORTS.Enabled = Not AmIJustVDS()
        End If

        If HumGenType <> UASInterface.HumGenerator.OPTICAL Then btnEDITDPS.Enabled = True
        Me.gridPROFILE.Enabled = True
    End Sub
    ''' <summary>
    ''' Drives the countdown of the current point. Once PointEndTime passes, it finishes after the
    ''' last row, or hands over to SetNewTemp when the controller is connected (tmrTEMPSETTLED
    ''' restarts this timer), or else starts the next point at once. It then shows the time left and
    ''' stops itself when the state is Paused, Stopped or Stopping.
    ''' </summary>
    Private Sub tmrTIMER_Tick(sender As Object, e As EventArgs) Handles tmrTIMER.Tick
        If Now > MyProfile.PointEndTime Then
            ' generator has settled on the dew point
            If (MyProfile.AtPoint >= Me.gridPROFILE.Rows.Count) Then 'exit if at the final point
                Me.tmrTIMER.Stop()
                Finished()
                Exit Sub
            ElseIf EuroThermConnected() Then
                ' Set a new Temperature setpoint when this tick is done
                ' The profile is chained- new temp when dp reached, new dp 
                Me.tmrTIMER.Stop()
                SetNewTemp()
                Exit Sub
            Else ' eurotherm not connected - dont wait for temp to settle
                ' Without the controller the next row starts on this tick, and the countdown shown
                ' below is already for that row.
                Me.NewPoint(Me.MyProfile.AtPoint) ' get the next point ready and show time
            End If
        End If
        ' Generator hasn't settled on the dp but we can set up the next point
        ' The timer calling this event is stopped once the final point is reached
        ' Only show the time left if it is greater than one minute (larger screen width)
        Dim minutesLeft As Double = (MyProfile.PointEndTime - Now).TotalMinutes,
            SecondsLeft As Integer = (MyProfile.PointEndTime - Now).TotalSeconds,
            timeSnippet As String = ""
        ' With more than 9 minutes left, whole minutes are shown (CInt rounds, so 9.4 shows 9);
        ' otherwise seconds are shown, so 8.5 minutes shows 510.
        If (minutesLeft) > 9 Then
            If MyProfile.State = ProfState.Running Then
                timeSnippet = " (mins. left " & CInt(minutesLeft).ToString & ")"
                NewStatus("Running: At point " & Me.MyProfile.AtPoint.ToString & ", mins. left " & CInt(minutesLeft).ToString)
                Me.MyProfile.TimeLeft = CInt(minutesLeft).ToString & " mins."
            Else
                ' Do nothing here; the paused state is set in the PAUSE button click event

            End If
        Else
            Try
                If SecondsLeft < 0 Then
                    ' Negative time left is not displayed
                Else
                    If MyProfile.State = ProfState.Running Then
                        timeSnippet = " (secs. left " & SecondsLeft.ToString & ")"
                        NewStatus("Running: At point " & Me.MyProfile.AtPoint.ToString & ", secs. left " & SecondsLeft.ToString)
                        Me.MyProfile.TimeLeft = SecondsLeft.ToString & " secs."
                    Else
                        ' Do nothing here; the paused state is set in the PAUSE button click event

                    End If
                End If
            Catch ex As Exception
                Exit Sub
            End Try
        End If
        ' A pause keeps the remaining time in PointEndTime; btnSTART_Click shifts it by the paused
        ' time and restarts this timer.
        If MyProfile.State = ProfState.Paused Then
            Me.tmrTIMER.Stop() : NewStatus("Paused: At point " & Me.MyProfile.AtPoint.ToString & timeSnippet)
        ElseIf MyProfile.State = ProfState.Stopped Or MyProfile.State = ProfState.Stopping Then
            Me.tmrTIMER.Stop() : Me.ProfileStopped()
        End If
    End Sub

    ''' <summary>
    ''' Pause only marks the state and records when; the timer handlers act on it at their next
    ''' tick.
    ''' </summary>
    Private Sub btnPAUSE_Click(sender As Object, e As EventArgs) Handles btnPAUSE.Click
        If MyProfile.State = ProfState.Running Then
            MyProfile.State = ProfState.Paused ' paused
            Me.MyProfile.PauseTime = Now
            Me.btnPAUSE.Enabled = False : Me.btnSTART.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Edits the VDS or DG4 list through an input box; an empty answer, which Cancel also gives,
    ''' changes nothing. UBound below 12 means fewer than 13 entries (below 10 means fewer than 11
    ''' for DG4), so "0|10", with UBound 1, is refused. An accepted list clears the grid, because
    ''' existing rows keep combo items built from the old list, and is saved to settings.
    ''' </summary>
    Private Sub btnEDITDPS_Click(sender As Object, e As EventArgs) Handles btnEDITDPS.Click
        Dim message As String = ""
        Select Case Me.HumGenType
            Case UASInterface.HumGenerator.VDS
                Dim dps As String = InputBox("Enter new VDS dewpoints separated by |." & Chr(13) & _
                "Current dewpoints shown below." & Chr(13) & Chr(13) & _
                "You must enter at least 13 dewpoints.", MYTITLE, String.Join("|", Me.VDSDps))
                If dps = "" Then Exit Sub
                Dim NewDps() As String = dps.Split("|"c)
                If UBound(NewDps) < 12 Then
                    MsgBox("Not enough dewpoints entered. Minimum is 13.", vbExclamation, MYTITLE)
                Else ' We have enough dewpoints entered
                    Me.VDSDps = dps.Split("|").ToList 'Delimit on "|"
                    Me.gridPROFILE.Rows.Clear()
                    ' And write them to disk
                    If MyUserSettings.UpdateVDSDps(String.Join("|", Me.VDSDps)) Then
                        MsgBox("VDS dewpoints saved.", vbInformation, MYTITLE)
                    Else
                        MsgBox("There was a problem saving VDS dewpoints. Check values and try again.", vbExclamation, MYTITLE)
                    End If

                End If
            Case UASInterface.HumGenerator.DG4
                Dim dps As String = InputBox("Enter new DG-4 dewpoints separated by |." & Chr(13) & _
                "Current dewpoints shown below." & Chr(13) & Chr(13) & _
                "You must enter at least 11 dewpoints.", MYTITLE, String.Join("|", Me.DG4Dps))
                If dps = "" Then Exit Sub
                Dim NewDps() As String = dps.Split("|"c)
                If UBound(NewDps) < 10 Then
                    MsgBox("Not enough dewpoints entered. Miniumum is 11.", vbExclamation, MYTITLE)
                Else ' We have enough dewpoints entered
                    Me.DG4Dps = dps.Split("|").ToList 'Delimit on "|"
                    Me.gridPROFILE.Rows.Clear()
                    ' And write them to disk
                    If MyUserSettings.UpdateDg4Dps(String.Join("|", Me.DG4Dps)) Then
                        MsgBox("DG-4 dewpoints saved.", vbInformation, MYTITLE)
                    Else
                        MsgBox("There was a problem saving DG-4 dewpoints. Check values and try again.", vbExclamation, MYTITLE)
                    End If

                End If

        End Select

    End Sub

    ' The points have stopped paused or running. 
    Private Sub ProfileStopped()
        ' Ends a stopped run: stops controller polling, reports the point reached, unlocks the
        ' controls and sets IDLE, which also ends the wait loop in frmPROFILING_FormClosing. It is
        ' reached from btnSTOP_Click, tmrTIMER_Tick, tmrTEMPSETTLED_Tick, the worker's completion
        ' handler and form closing.
        If Me.HumGenType = UASInterface.HumGenerator.VDS Then
            Dim res As Boolean = StopEurothermBgw()
            If Not res Then
                MsgBox("Could not stop Eurotherm communications. Click OK to ignore.", vbExclamation, MYTITLE)
            End If
        End If
        ' AtPoint is the last point started, so 0 means the run stopped before its first dewpoint
        ' was set.
        NewStatus("Profile stopped at point " & CUInt(Me.MyProfile.AtPoint), Color.DarkRed)
        statusEUROTHERM.Text = ""
        Me.btnSTART.Enabled = True : Me.btnPAUSE.Enabled = False : Me.btnSTOP.Enabled = False
        Me.btnSAVE.Enabled = True : Me.btnLOAD.Enabled = True
        If HumGenType <> UASInterface.HumGenerator.OPTICAL Then btnEDITDPS.Enabled = True
        Me.gridPROFILE.Enabled = True
        MyProfile.State = ProfState.IDLE ' Allows profile windows to be closed
        Me.panelPORTS.Enabled = Not AmIJustVDS()
    End Sub
    ''' <summary>
    ''' A paused run is ended at once. A running one is set to Stopping and ended by tmrTIMER_Tick,
    ''' or, during temperature settling, by the worker returning "stopping".
    ''' </summary>
    Private Sub btnSTOP_Click(sender As Object, e As EventArgs) Handles btnSTOP.Click
        Dim M As MsgBoxResult = MsgBox("Are you sure you want to stop the profile?", vbQuestion + vbYesNo, MYTITLE)
        If M = MsgBoxResult.Yes Then

            Me.Cursor = Cursors.WaitCursor : Application.DoEvents()
            If MyProfile.State = ProfState.Paused Then
                MyProfile.State = ProfState.Stopped
                ' A pause during temperature settling leaves the settling timer running.
                Me.tmrTEMPSETTLED.Stop()
                Me.ProfileStopped()
            Else
                MyProfile.State = ProfState.Stopping
            End If
            Me.btnADDROW.Enabled = True : Me.btnDELROW.Enabled = True : Me.btnMANUAL.Enabled = True
            Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Shows a placeholder while GetPortsList runs, then lists the ports. It shows "None detected"
    ''' when the list is empty, missing, or the lookup threw. The first entry is selected, and
    ''' Connect refuses any entry containing "none".
    ''' </summary>
    Private Sub RefreshPorts()
        Dim ports As New List(Of String) ' stores a list of all COM ports
        Try
            Me.comboCOMMPORT.Items.Clear()
            Me.comboCOMMPORT.Items.Add("Busy looking for serial ports...")
            Me.comboCOMMPORT.SelectedIndex = 0 ' As Integer
            Me.comboCOMMPORT.Refresh()
            ports = moduleGLOBAL.GetPortsList()
            Application.DoEvents()

        Catch ex As Exception
        End Try
        Me.comboCOMMPORT.Items.Clear()
        If ports IsNot Nothing Then
            If ports.Count < 1 Then
                Me.comboCOMMPORT.Items.Add("None detected")
            Else
                Me.comboCOMMPORT.Items.AddRange(ports.ToArray)
            End If
        Else
            Me.comboCOMMPORT.Items.Add("None detected")
        End If

        Me.comboCOMMPORT.SelectedIndex = 0
    End Sub

    Private Sub btnREFRESHPORTS_Click(sender As Object, e As EventArgs) Handles btnREFRESHPORTS.Click
        Me.RefreshPorts()
    End Sub
    ''' <summary>
    ''' Takes the port name from between the parentheses of the selected entry: in "Serial (COM5)",
    ''' "(" is at 8 and ")" at 13, so Mid from 9 for 4 characters gives "COM5". OPTICAL and DG4
    ''' replace GenSerialPort with a newly opened port. VDS replaces the temperature controller link
    ''' and redraws the grid so the temperature column matches the result. Other generators return
    ''' False.
    ''' </summary>
    Private Function Connect() As Boolean
        Dim CommNum As String = CStr(comboCOMMPORT.SelectedItem)
        If CommNum.ToLower.Contains("none") Then Return False
        ' Check for comm port connection
        CommNum = Mid(CommNum, InStr(CommNum, "(") + 1, InStr(CommNum, ")") - InStr(CommNum, "(") - 1)
        If Me.HumGenType = UASInterface.HumGenerator.OPTICAL Then
            If Me.GenSerialPort IsNot Nothing Then
                If Me.GenSerialPort.IsOpen Then Me.GenSerialPort.Close()
                Me.GenSerialPort.Dispose() : Me.GenSerialPort = Nothing
            End If
            Me.GenSerialPort = New IO.Ports.SerialPort()
            ' picTICK is made visible whatever the result; btnCONNECT_Click then sets the tick or
            ' cross picture.
            Dim ConnOk As Boolean = Me.TestSerialPort(Me.GenSerialPort, Me.HumGenType, CommNum) : Me.picTICK.Visible = True
            ' Connected tells the connect form that an Optidew is on its own connection, whose port
            ' a relaunched profiling window would then use. The generator's port is not that one,
            ' whether it opened or not.
            If OldOptidew IsNot Nothing Then OldOptidew.Connected = False
            Return ConnOk
        ElseIf Me.HumGenType = UASInterface.HumGenerator.VDS Then
            If MyEurotherm IsNot Nothing Then
                MyEurotherm.DisconnectEurotherm()
                MyEurotherm = Nothing
            End If
            ' ConnectEurotherm is called without continuous comms, so polling does not start until
            ' a profile runs.
            MyEurotherm = New Eurotherm
            Dim ErrCode As classModBUSV2.ErrCode = MyEurotherm.ConnectEurotherm(CommNum)
            If ErrCode <> classModBUSV2.ErrCode.OK Then
                ' Could not connect to the eurotherm. VDS can run without the Eurotherm using the MK4
                Me.DrawTable()
                Return False
            Else
                Me.DrawTable()
                Return True
            End If
        ElseIf Me.HumGenType = UASInterface.HumGenerator.DG4 Then
            If Me.GenSerialPort IsNot Nothing Then
                If Me.GenSerialPort.IsOpen Then Me.GenSerialPort.Close()
                Me.GenSerialPort.Dispose() : Me.GenSerialPort = Nothing
            End If
            Me.GenSerialPort = New IO.Ports.SerialPort()
            Return Me.TestSerialPort(Me.GenSerialPort, Me.HumGenType, CommNum)

        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns True when an open port was closed, when there is no port, or when the controller
    ''' disconnected cleanly. An existing but closed port, a missing controller, and MK5 or HG10
    ''' leave Resp False, so btnCONNECT_Click keeps its Disconnect state.
    ''' </summary>
    Private Function Disconnect() As Boolean
        Dim Resp As Boolean, ResOk As Boolean
        Select Case Me.HumGenType
            Case UASInterface.HumGenerator.DG4
                If Me.GenSerialPort IsNot Nothing Then
                    If Me.GenSerialPort.IsOpen Then
                        Me.GenSerialPort.Close()
                        Resp = True
                    Else
                    End If
                Else
                    Resp = True
                End If
            Case UASInterface.HumGenerator.OPTICAL
                If Me.GenSerialPort IsNot Nothing Then
                    If Me.GenSerialPort.IsOpen Then
                        Me.GenSerialPort.Close()
                        Resp = True
                    Else
                    End If
                Else
                    Resp = True
                End If
            Case UASInterface.HumGenerator.VDS
                If Me.MyEurotherm IsNot Nothing Then
                    ResOk = Me.MyEurotherm.DisconnectEurotherm()
                    Me.MyEurotherm = Nothing : Me.DrawTable()
                    Resp = ResOk
                Else
                End If
            Case UASInterface.HumGenerator.MK5

            Case UASInterface.HumGenerator.HG10
        End Select
        Return Resp
    End Function
    ''' <summary>
    ''' The button caption holds the connection state: "Connect..." tries Connect and
    ''' "Disconnect..." tries Disconnect. The tick or cross picture, and the enabled state of Start,
    ''' the port list and, for OPTICAL, Manual, follow the outcome.
    ''' </summary>
    Private Sub btnCONNECT_Click(sender As Object, e As EventArgs) Handles btnCONNECT.Click
        Me.Cursor = Cursors.WaitCursor
        btnCONNECT.Enabled = False : Me.picTICK.Visible = False
        If Me.btnCONNECT.Text = "Connect..." Then ' Try to connect a generator to a port
            If Connect() Then
                btnCONNECT.Text = "Disconnect..." : Me.comboCOMMPORT.Enabled = False
                Me.btnREFRESHPORTS.Enabled = False : Me.btnSTART.Enabled = True
                Me.picTICK.Visible = True : Me.picTICK.Image = My.Resources.tick_in_circle
                If Me.HumGenType = UASInterface.HumGenerator.OPTICAL Then btnMANUAL.Enabled = True
            Else
                Me.btnSTART.Enabled = False
                Me.picTICK.Visible = True : Me.picTICK.Image = My.Resources.cross_red
                If Me.HumGenType = UASInterface.HumGenerator.OPTICAL Then btnMANUAL.Enabled = False
            End If
        ElseIf Me.btnCONNECT.Text = "Disconnect..." Then ' Try to disconnect the generator from the port
            If Disconnect() Then
                btnCONNECT.Text = "Connect..." : Me.comboCOMMPORT.Enabled = True
                Me.btnREFRESHPORTS.Enabled = True : Me.btnSTART.Enabled = False
                If Me.HumGenType = UASInterface.HumGenerator.OPTICAL Then btnMANUAL.Enabled = False
            Else
            End If
        End If
        btnCONNECT.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnHELP_Click(sender As Object, e As EventArgs) Handles btnHELP.Click
        EWriterHelp("600") ' Profiling help code
    End Sub

    ''' <summary>
    ''' Waits for the controller to hold the next point's temperature, with less than 2 °C between
    ''' setpoint and reading. The counter rises on settled ticks and falls on others, so it needs
    ''' 100 net settled ticks (5 in simulation). For example, 60 settled, then 10 unsettled, then 50
    ''' settled reaches 100. NewPoint then sets the dewpoint and tmrTIMER begins the countdown.
    ''' </summary>
    Private Sub tmrTEMPSETTLED_Tick(sender As Object, e As EventArgs) Handles tmrTEMPSETTLED.Tick
        Dim T1 As Integer
        If MyProfile.State = ProfState.Stopped Then
            Me.tmrTIMER.Stop()
            Me.tmrTEMPSETTLED.Stop() : Me.ProfileStopped()
            Exit Sub
        ElseIf MyProfile.State = ProfState.Paused Then
            ' While paused, the counter and this timer are left as they are, so settling carries
            ' on from the same count when Start is pressed.
            NewStatus("Paused: At point " & MyProfile.AtPoint + 1.ToString & " ( t. settling)")
            Exit Sub
        End If
        ' Compares the grid text for row AtPoint, the point waiting to start, with the reading
        ' last stored by the worker. After a failed poll that reading is 0, which counts as not
        ' settled unless the target is within 2 of 0.
        If MyEurotherm.TempSettled(moduleGLOBAL.GetCell(2, Me.MyProfile.AtPoint, gridPROFILE), MyEurotherm.EurothermParameters.Temperature) Then
            NewStatus("Temp. stabilizing (point " & (Me.MyProfile.AtPoint + 1) & ")", Color.DarkGreen)
            TempSettledCounter += 1
            If SIMEUROTHERM Then
                T1 = 5
            Else
                T1 = 100
            End If
            If TempSettledCounter >= T1 Then
                TempSettledCounter = 0
                Me.tmrTEMPSETTLED.Stop() : Me.NewPoint(Me.MyProfile.AtPoint) : Me.tmrTIMER.Start()
            End If
        Else
            NewStatus("Temp. not stable (point " & CUInt(Me.MyProfile.AtPoint + 1) & ")", Color.Red) ' Waiting for the set point to settle
            If TempSettledCounter > 0 Then TempSettledCounter -= 1
        End If

    End Sub

    ''' <summary>
    ''' Shows the manual-control form modally and disposes it when it closes.
    ''' </summary>
    Private Sub btnMANUAL_Click(sender As Object, e As EventArgs) Handles btnMANUAL.Click
        Dim ManualForm As New frmMANUAL
        ManualForm.ShowDialog(Me)
        ManualForm.Dispose()
        ManualForm = Nothing

    End Sub

    Private Sub BgWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BgWorker.DoWork

    End Sub

    Private Sub panelPORTS_Paint(sender As Object, e As PaintEventArgs) Handles panelPORTS.Paint

    End Sub

    Private Sub gridPROFILE_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridPROFILE.CellContentClick

    End Sub

    Private Sub lblWARNMSG_Click(sender As Object, e As EventArgs) Handles lblWARNMSG.Click

    End Sub
End Class
