Imports System.Diagnostics
Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' Humidity profiling (frmPROFILING, frmMANUAL) against the DAQ board stand-in's log
''' ($MCCDAQ_LOG) and the Eurotherm and DG-4 stand-ins on socat pty pairs (/dev/ttyS70..73).
''' Rows last 0.5 min, the shortest the form accepts; the tests bring a running row's end time
''' forward instead of waiting for it.
''' </summary>
Public Class ProfilingTests
    Implements IDisposable

    Private ReadOnly DaqLog As String = Path.GetTempFileName
    Private Dev As StandIn
    Private f As frmPROFILING

    Public Sub New()
        Environment.SetEnvironmentVariable("MCCDAQ_LOG", DaqLog)
        MyTheme = New Theme
        ' No instrument chosen yet, as when profiling is launched from the connect form
        MyDeviceInterface.MyDeviceDescription = Nothing
        MyUserSettings.MyAppSettings.profiling = New classAppSettingsFile.appsettingsProfiling With {
            .vds = "-100|-90|-80|-70|-60|-50|-40|-30|-20|-10|0|10|20|Purge",
            .dg4 = "FULL DRY|-70|-60|-50|-40|-30|-20|-10|0|10|20|MIX"}
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If f IsNot Nothing Then
            f.tmrTIMER.Stop() : f.tmrTEMPSETTLED.Stop()
            If f.MyEurotherm IsNot Nothing Then f.MyEurotherm.DisconnectEurotherm()
            If f.GenSerialPort IsNot Nothing Then f.GenSerialPort.Close()
            f.Dispose()
        End If
        ProfilingForm = Nothing
        If Dev IsNot Nothing Then Dev.Dispose()
        File.Delete(DaqLog)
    End Sub

    <Fact>
    Public Sub VdsProfileStepsPausesFinishesAndStops()
        DigIO = New classDIO
        Assert.True(DigIO.InitIO())
        NewForm(UASInterface.HumGenerator.VDS, {"6", "0.5"}, {"7", "0.5"})
        StandIn.Answer(Sub() f.btnSTART.PerformClick())
        Assert.Equal({"6"}, Outs())
        Pump(1000)
        Assert.Equal({"6"}, Outs())
        f.MyProfile.PointEndTime = Now
        Pump(Function() Outs().Length = 2)
        Assert.Equal({"6", "7"}, Outs())

        ' Paused past the row's end, the profile holds; resumed, it runs out the rest and finishes
        f.btnPAUSE.PerformClick()
        Pump(500)
        f.MyProfile.PointEndTime = Now
        Pump(1500)
        Assert.Equal(frmPROFILING.ProfState.Paused, f.MyProfile.State)
        f.btnSTART.PerformClick()
        Pump(Function() f.MyProfile.State = frmPROFILING.ProfState.Finished)
        Assert.Equal(2, Outs().Length)

        ' STOP ends a running profile at its point
        StandIn.Answer(Sub() f.btnSTART.PerformClick())
        Assert.Equal({"6", "7", "6"}, Outs())
        StandIn.Answer(Sub() f.btnSTOP.PerformClick())
        Pump(Function() f.MyProfile.State = frmPROFILING.ProfState.IDLE)
        Assert.False(f.tmrTIMER.Enabled)
        Assert.Equal("Profile stopped at point 1", f.statusLABEL.Text)
    End Sub

    <Fact>
    Public Sub VdsWithEurothermWritesSetpointThenSetsDewPointOnceSettled()
        DigIO = New classDIO
        Assert.True(DigIO.InitIO())
        Dev = New StandIn(70, "eurotherm")
        NewForm(UASInterface.HumGenerator.VDS)
        f.comboCOMMPORT.SelectedItem = "Serial port (/dev/ttyS70)"
        f.btnCONNECT.PerformClick()
        Assert.True(f.MyEurotherm.Connected)
        AddRows({"6", "22.5", "0.5"}, {"7", "24", "0.5"})
        StandIn.Answer(Sub() f.btnSTART.PerformClick())
        Pump(Function() Dev.Said().Contains("write 2 = 225"))
        Assert.Empty(Outs())
        ' Settling takes 100 settled ticks (50 s): start the count near its end
        f.TempSettledCounter = 95
        Pump(Function() Outs().Length > 0)
        Assert.Equal({"6"}, Outs())
        StandIn.Answer(Sub() f.btnSTOP.PerformClick())
        Pump(Function() f.MyProfile.State = frmPROFILING.ProfState.IDLE And Not f.MyEurotherm.Bgw.IsBusy)
    End Sub

    <Fact>
    Public Sub Dg4ProfileAndManualModeSendDgLines()
        Dev = New StandIn(72, "dg4")
        NewForm(UASInterface.HumGenerator.DG4, {"4", "0.5"})
        f.comboCOMMPORT.SelectedItem = "Serial port (/dev/ttyS72)"
        f.btnCONNECT.PerformClick()
        StandIn.Answer(Sub() f.btnSTART.PerformClick())
        Pump(Function() Dev.Said().Contains("""DG:04"""))
        StandIn.Answer(Sub() f.btnSTOP.PerformClick())
        Pump(Function() f.MyProfile.State = frmPROFILING.ProfState.IDLE)
        Using m As New frmMANUAL
            m.Show()
            m.comboHUM.SelectedIndex = 2
            StandIn.Answer(Sub() m.btnSETHUM.PerformClick())
            Pump(Function() Dev.Said().Contains("""DG:02"""))
            Assert.Equal("-60", f.MyProfile.PointHumidity)
        End Using
    End Sub

    <Fact>
    Public Sub OpticalPortThatFailsToOpenLeavesTheOptidewUnconnected()
        NewForm(UASInterface.HumGenerator.OPTICAL)
        f.comboCOMMPORT.Items.Add("Serial port (/dev/ttyS99)")
        f.comboCOMMPORT.SelectedItem = "Serial port (/dev/ttyS99)"
        f.btnCONNECT.PerformClick()
        Assert.False(f.btnSTART.Enabled)
        Assert.False(OldOptidew.Connected)
    End Sub

    <Fact>
    Public Sub Dg4EditDpsLeavesAnUnchangedListAsItWas()
        StandIn.WithBlankSettings(
            Sub(Settings)
                Dim Before = MyUserSettings.getAppSettingsXml(Settings).profiling.dg4
                MyUserSettings.MyAppSettings.profiling.dg4 = Before
                NewForm(UASInterface.HumGenerator.DG4)
                ' OK on the list as the box offers it
                Assert.Contains("DG-4 dewpoints saved.", StandIn.Answer(Sub() f.btnEDITDPS.PerformClick()))
                Assert.Equal(Before, MyUserSettings.getAppSettingsXml(Settings).profiling.dg4)
                Assert.Equal(Before, String.Join("|", f.DG4Dps))
            End Sub)
    End Sub

    <Fact>
    Public Sub ExitZeroesTheVdsOutputsAndSetsThePortsToInput()
        ' DoExit ends the process, so Mono's C# shell runs it with the program loaded
        Dim Bin = AppDomain.CurrentDomain.BaseDirectory, Script = Path.GetTempFileName
        File.WriteAllText(Script, "var d = new ObnoRex.classDIO(); string r = """"; d.InitIO(ref r); d.SetDigital(6); ObnoRex.moduleGLOBAL.DigIO = d; ObnoRex.moduleGLOBAL.DoExit(false, null);")
        Using P = Process.Start(New ProcessStartInfo("csharp", $"-r:""{Path.Combine(Bin, "ObnoRex.exe")}"" -r:""{Path.Combine(Bin, "MccDaq.dll")}"" -r:System.Windows.Forms.dll ""{Script}""") With {.UseShellExecute = False})
            Assert.True(P.WaitForExit(60000))
        End Using
        File.Delete(Script)
        Dim Log = File.ReadAllLines(DaqLog).Select(Function(l) l.Substring(l.IndexOf(" board ") + 9)).ToArray
        Assert.Equal({"DOut FirstPortA 6 (0x06, direction DigitalOut)", "DOut FirstPortA 0 (0x00, direction DigitalOut)", "DConfigPort FirstPortA DigitalIn"}, Log.Skip(Log.Length - 3))
    End Sub

    ' Each row: the dew point list position, then the remaining columns' text
    Private Sub NewForm(Gen As UASInterface.HumGenerator, ParamArray Rows()() As String)
        f = New frmPROFILING(Gen)
        ProfilingForm = f
        f.Show()
        AddRows(Rows)
    End Sub

    Private Sub AddRows(ParamArray Rows()() As String)
        For Each r In Rows
            f.btnADDROW.PerformClick()
            Dim Row = f.gridPROFILE.Rows(f.gridPROFILE.RowCount - 1)
            Row.Cells(1).Value = CType(Row.Cells(1), DataGridViewComboBoxCell).Items(CInt(r(0)))
            For i = 1 To r.Length - 1
                Row.Cells(i + 1).Value = r(i)
            Next
        Next
    End Sub

    ' The values written to the DAQ port, in order
    Private Function Outs() As String()
        Return Regex.Matches(File.ReadAllText(DaqLog), "DOut \w+ (\d+)").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToArray
    End Function

    ' Runs Act, answering each message box it opens with Yes
    Private Shared Sub Pump(Ms As Integer)
        StandIn.Pump(Function() False, Ms / 1000)
    End Sub

    Private Shared Sub Pump(Cond As Func(Of Boolean))
        Assert.True(StandIn.Pump(Cond, 20), "timed out")
    End Sub

End Class
