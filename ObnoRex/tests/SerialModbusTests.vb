Imports System.IO
Imports ErrCode = ObnoRex.classModBUSV2.ErrCode

''' <summary>
''' The shipped device files and the serial Modbus driver (classModBUSV2) with its
''' hand-off to the old Optidew and S4000, against the device stand-ins on socat ptys.
''' </summary>
Public Class SerialModbusTests

    Public Sub New()
        StandIn.ShipBesideHost()
    End Sub

    ' Loads a shipped device as frmCONNECT3 does and connects to it on Port
    Private Shared Function Open(Name As String, Port As String) As UASInterface
        Dim ui = MyDeviceInterface
        Assert.True(ui.GetDevices())
        Dim dev = ui.SupportedDevices.First(Function(d) d.DeviceName = Name)
        ui.MyDeviceDescription = Nothing
        Assert.True(MyXML.ReadXML(dev.XMLFilePath, ui.MyDeviceDescription))
        OldOptidew = If(AmIOldOptidew(), New classOPTIDEW, Nothing)
        s4000 = If(Name.ToLower.Contains("s4000"), New classS4000RS, Nothing)
        MySerialMethod = SerialMethod.SERIAL
        Assert.Equal(ErrCode.OK, ui.Connect(Port, 1))
        Return ui
    End Function

    <Fact>
    Public Sub GetDevicesListsTheShippedDevices()
        Dim n As UShort
        Assert.True(MyDeviceInterface.GetDevices(n))
        Assert.Equal(3, n)
        Assert.Equal({"Hygrometer MH-1", "Optidew", "S4000 Hygrometer"}, MyDeviceInterface.SupportedDevices.Select(Function(d) d.DeviceName).OrderBy(Function(s) s))
        Assert.All(MyDeviceInterface.SupportedDevices, Sub(d) Assert.True(d.IsSupported And Drawing.Image.FromFile(d.DeviceImageFile).Width > 0))
    End Sub

    ' What the main page shows for known registers: signed and unsigned scaled values, a float,
    ' single and multiple lookups with their alerts, and a value that a VB expression of the device
    ' file works out (compiled through stubs/vbnc).
    <Fact>
    Public Sub MainPageShowsTheHygrometerRegisters()
        Using d As New StandIn(26, "rtu")
            For Each s In {"set 1 -125", "set 2 215", "set 3 455", "setf 4 101.3", "set 6 1", "set 7 0", "set 8 5", "set 0 261"}
                d.Send(s)
            Next
            Dim ui = Open("Hygrometer MH-1", d.Port)
            Dim dt As New Data.DataTable, st() As String = Nothing
            Assert.Equal(ErrCode.OK, ui.ReadMainAcquisition(ui.MyDeviceDescription, dt, st))
            Dim rows = String.Join(";", st).Replace(vbTab, "|")
            Assert.Equal("Dew point|-12.5|°C||;Temperature|21.5|°C||;Relative humidity|45.5|%RH||;Pressure|101.30|kPa||;" &
                         "Status|Warning||WARNING|Check sensor;Alarms|High humidity||WARNING|RH above alarm setpoint;" &
                         "Alarms|Sensor contamination||CRITICAL|Clean or replace the sensor;Mode|Measuring|||;Firmware version|01.05|||;" &
                         "Dew point depression|34.0|°C||", rows)
            ui.Disconnect()
        End Using
    End Sub

    ' Registers come back indexed by their own number; writes reach the device; a node that does
    ' not answer times out after its retries; an exception reply gives EXCEPTION.
    <Fact>
    Public Sub DriverReadsWritesTimesOutAndTakesExceptions()
        Using d As New StandIn(26, "rtu")
            Dim ui = Open("Hygrometer MH-1", d.Port)
            Dim bus = UASInterface.modBUS
            Assert.Equal(ErrCode.OK, bus.WriteSyncRetry(1, 21, 300, True))
            Assert.Equal(ErrCode.OK, bus.WriteMultipleSyncRetry(1, 30, 2, {111, 222, 333}, 3, True))
            Assert.Contains("[20]=120 [21]=300 [22]=122", d.Send("get 20 3", "]="))
            Assert.Contains("[30]=111 [31]=222 [32]=132", d.Send("get 30 3", "]="))
            Dim regs() As UShort = Nothing
            Assert.Equal(ErrCode.OK, bus.ReadSyncRetry(1, 21, 2, regs, 3, 200))
            Assert.Equal({0US, 0US, 300US, 122US}, regs.Skip(19).ToArray)

            Dim sw = Diagnostics.Stopwatch.StartNew
            Assert.Equal(ErrCode.TIMEOUT, bus.ReadSyncRetry(7, 0, 1, regs, 3, 200))
            Assert.Equal(ErrCode.TIMEOUT, bus.WriteSyncRetry(7, 21, 1))
            Assert.InRange(sw.ElapsedMilliseconds, 1000, 5000)

            Assert.Equal(ErrCode.EXCEPTION, bus.ReadSyncRetry(1, 9999, 2, regs, 3, 200))
            Assert.Equal(ErrCode.EXCEPTION, bus.WriteSyncRetry(1, 10000, 1))
            ui.Disconnect()
        End Using
    End Sub

    ' The old Optidew's text protocol behind the driver: "y" fills the main registers, a write
    ' sends its command.
    <Fact>
    Public Sub OptidewReadsAndWritesGoThroughItsTextProtocol()
        Using d As New StandIn(26, "optidew")
            d.Send("set t 21.5")
            d.Send("set rh 45")
            Dim ui = Open("Optidew", d.Port)
            Dim regs() As UShort = Nothing
            Assert.Equal(ErrCode.OK, UASInterface.modBUS.ReadSyncRetry(1, 1, 70, regs, 3, 200))
            Assert.Equal({215US, 450US, 2US}, {regs(2), regs(3), regs(7)})
            Assert.Equal(ErrCode.OK, UASInterface.modBUS.WriteSyncRetry(1, 58, 1))
            Assert.Contains("status=0", d.Send("get", "status="))
            ui.Disconnect()
        End Using
    End Sub

    ' The old Optidew's correction table page: a table saved with "Use table" is registered in the
    ' settings and corrects the dew point and temperature the main page reads; unticked, it doesn't.
    <Fact>
    Public Sub OptidewCorrectionTableCorrectsTheReadings()
        Dim Settings = Path.GetTempFileName, Table = Path.GetTempFileName, Was = MyUserSettings.FilePath
        File.Delete(Table)
        Dim Hub As New frmOPTIONS
        Using d As New StandIn(26, "optidew")
            Try
                MyTheme = New Theme
                Assert.True(MyUserSettings.CreateBlankFile(Settings))
                MyUserSettings.FilePath = Settings
                MyUserSettings.MyAppSettings = MyUserSettings.getAppSettingsXml(Settings)
                d.Send("set dp -8.3")
                d.Send("set t 21.5")
                Dim ui = Open("Optidew", d.Port)
                Hub.Show()
                CType(Hub.flowMENU.Controls(1), ObnoRex.MenuItem).MyButton.PerformClick()
                Dim f = Application.OpenForms.OfType(Of SetupForm).Last
                For Each Cell In {(1, 1, "-13.3"), (2, 1, "-8.3"), (3, 1, "20"), (4, 1, "21.5")}
                    f.gridTABLE(Cell.Item1, Cell.Item2).Value = Cell.Item3
                Next
                ' Every other row filled too, reading as it should
                For Row = 2 To 10
                    For Col = 1 To 4 : f.gridTABLE(Col, Row).Value = CStr(28 + Row) : Next
                Next
                f.chkUSECORRECTION.Checked = True
                f.saveFile.FileName = Table
                StandIn.Answer(Sub() f.btnSAVE.PerformClick())
                Dim Optidew = MyUserSettings.getAppSettingsXml(Settings).devices.First(Function(x) x.id = "optidew").correctionfile
                Assert.Equal({Table, "True"}, {Optidew.location, Optidew.use})
                Dim Read = Function()
                               Dim dt As New Data.DataTable, st() As String = Nothing
                               Assert.Equal(ErrCode.OK, ui.ReadMainAcquisition(ui.MyDeviceDescription, dt, st))
                               Return st.Take(2).Select(Function(r) String.Join("|", r.Split(vbTab).Take(2))).ToArray
                           End Function
                Assert.Equal({"Dew\Frost Point|-13.3", "Temperature|20.0"}, Read())
                f.chkUSECORRECTION.Checked = False
                Assert.Equal({"Dew\Frost Point|-8.3", "Temperature|21.5"}, Read())
                ui.Disconnect()
                Hub.Dispose()
                f.Dispose()
            Finally
                MyUserSettings.FilePath = Was
                File.Delete(Settings)
                File.Delete(Table)
            End Try
        End Using
    End Sub

    ' The S4000's 3-letter commands behind the driver: each main-page read fills the next float.
    <Fact>
    Public Sub S4000ReadsFillTheFloatRegisters()
        Using d As New StandIn(26, "s4000")
            d.Send("set dp -12.5")
            d.Send("set prs 98.7")
            Dim ui = Open("S4000 Hygrometer", d.Port)
            Dim regs() As UShort = Nothing
            Dim bus = UASInterface.modBUS
            For i = 1 To 7
                Assert.Equal(ErrCode.OK, bus.ReadSyncRetry(1, 0, 20, regs, 3, 200))
            Next
            Assert.Equal(-12.5F, bus.ConvertRegsToSingle(regs(0), regs(1)))
            Assert.Equal(98.7F, bus.ConvertRegsToSingle(regs(12), regs(13)))
            Assert.NotEqual(ErrCode.OK, bus.WriteSyncRetry(1, 0, 1))
            ui.Disconnect()
        End Using
    End Sub

    ' The device-file formats the helpers take apart, and the signature of the signed file
    <Fact>
    Public Sub HelpersReadTheDeviceFileFormats()
        Assert.Equal(30US, GetRegNumber("Reg(30).A1"))
        Assert.Equal(23US, GetRegNumber("Reg(23) = 1"))
        Assert.Equal("Dew point|Relative humidity", PickStringBetween("{", "}", "combo{Dew point|Relative humidity}[Reg(23) = 0|Reg(23) = 1]"))
        Assert.Equal("Reg(30).A1|Reg(31).A1", PickStringBetween("[", "]", "Reference (%RH)[Reg(30).A1|Reg(31).A1]"))
        Assert.Equal("", PickStringBetween("{", "}", "textbox"))

        MyDeviceInterface.GetDevices()
        Dim file = MyDeviceInterface.SupportedDevices.First(Function(d) d.DeviceName = "Hygrometer MH-1").XMLFilePath
        Dim lines = IO.File.ReadAllLines(file)
        Dim text = String.Concat(lines.Where(Function(l) Not l.ToLower.Contains("signature")).Select(Function(l) l & vbCrLf))
        Dim signed = lines.First(Function(l) l.Contains("<signature>"))
        Assert.Equal(PickStringBetween("<signature>", "</signature>", signed), getSHA1Hash(text))

        ' A property without Log or Chart is neither logged nor charted, and the file still loads
        Dim Bare = IO.Path.GetTempFileName
        IO.File.WriteAllLines(Bare, lines.Where(Function(l) Not l.Contains("signature") AndAlso Not l.Contains("<Log>") AndAlso Not l.Contains("<Chart>")))
        Dim Desc As New UASInterface.DeviceDescription
        Assert.True(MyXML.ReadXML(Bare, Desc))
        Assert.False(Desc.DeviceProperties(0).Log Or Desc.DeviceProperties(0).Chart)
        IO.File.Delete(Bare)
    End Sub

End Class
