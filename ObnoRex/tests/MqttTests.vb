Imports System.Diagnostics
Imports System.Reflection

' frmMQTT publishes the ticked readings to the broker on 127.0.0.1:1883.
Public Class MqttTests

    ' The MH-1 description loaded as frmCONNECT3 loads it, its readings formatted from registers
    ' as the main page does, and frmMQTT shown as Tools > MQTT publish shows it.
    Private Shared Function OpenForm() As frmMQTT
        ' A default theme when no earlier test has loaded one.
        If MyTheme Is Nothing Then MyTheme = New moduleGLOBAL.Theme
        ' A MainForm left by an earlier test is reused unless it has been disposed.
        If MainForm Is Nothing OrElse MainForm.IsDisposed Then MainForm = New FormMAIN()
        Dim path = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Devices", "hygrometer_mh1.xml")
        Assert.True(MyXML.ReadXML(path, MyDeviceInterface.MyDeviceDescription))
        ' Every register is zero except 1 and 2, which format as dew point "12.3" and temperature
        ' "21.5".
        Dim regs(35) As UShort
        regs(1) = 123 : regs(2) = 215
        With MyDeviceInterface
            ' One formatted slot per device property, filled below from the registers.
            ReDim .MyDeviceDescription.FormattedOutputValues(UBound(.MyDeviceDescription.DeviceProperties))
            For i = 0 To UBound(.MyDeviceDescription.DeviceProperties)
                .MyDeviceDescription.FormattedOutputValues(i) = .GetFormattedProperty(.MyDeviceDescription.DeviceProperties(i), regs, .MyDeviceDescription, 1)
            Next
        End With
        Dim f As New frmMQTT()
        f.Show()
        f.txtBROKERHOSTNAME.Text = "127.0.0.1"
        Return f
    End Function

    ' Clicks Start and returns the first message a subscriber gets on the form's topic.
    Private Shared Function StartAndReceive(f As frmMQTT) As String
        ' -C 1 makes mosquitto_sub exit after one message and -W 15 after 15 s, and the topic is
        ' quoted because it contains a space.
        Dim psi As New ProcessStartInfo("mosquitto_sub", "-h 127.0.0.1 -C 1 -W 15 -t """ & f.txtTOPIC.Text & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8}
        Using p = Process.Start(psi)
            ' Gives the subscriber time to subscribe, since a message published before that would
            ' not reach it.
            Threading.Thread.Sleep(300)
            f.btnSTARTMQTT.PerformClick()
            ' Pumps the form's events for up to 15 s while waiting for the subscriber to exit.
            StandIn.Pump(Function() p.HasExited, 15)
            ' Killed if no message came, so ReadToEnd below does not wait.
            If Not p.HasExited Then p.Kill()
            Assert.Equal("CONNECTED", f.lblSTATE.Text)
            Return p.StandardOutput.ReadToEnd()
        End Using
    End Function

    Private Shared Sub StopClient(f As frmMQTT)
        f.btnSTOPMQTT.PerformClick()
        ' Waits up to 10 s for Start to be enabled again, which is taken as the stop having
        ' finished.
        StandIn.Pump(Function() f.btnSTARTMQTT.Enabled, 10)
        Assert.False(f.MqttClient.IsConnected)
        Assert.Equal("NOT CONNECTED", f.lblSTATE.Text)
    End Sub

    <Fact>
    Public Sub StartPublishesTickedReadingsAsJsonThenTextAndStopDisconnects()
        Dim f = OpenForm()
        Try
            ' The default topic is "devices/" followed by the device name.
            Assert.Equal("devices/Hygrometer MH-1", f.txtTOPIC.Text)
            ' Unticks item 2, Relative humidity, which must then be absent from both payloads.
            f.ItemsList.SetItemChecked(2, False)
            f.radJson.Checked = True
            Dim json = StartAndReceive(f)
            Assert.StartsWith("{""Device"": {""Items"": [{""Label"":""Dew point"",""Value"":[{""Value"":""12.3""", json)
            Assert.Contains("""Label"":""Temperature"",""Value"":[{""Value"":""21.5""", json)
            Assert.DoesNotContain("Relative humidity", json)
            StopClient(f)

            ' The text payload has one "Label=Value" line per ticked item, with the unit appended
            ' and CRLF between lines.
            f.radText.Checked = True
            Dim text = StartAndReceive(f)
            Assert.StartsWith("Dew point=12.3°C" & vbCrLf & "Temperature=21.5°C" & vbCrLf & "Pressure=", text)
            Assert.DoesNotContain("Relative humidity", text)
            StopClient(f)
        Finally
            ' Disconnects the client with a 5 s wait if an assertion failed while it was
            ' connected.
            If f.MqttClient.IsConnected Then f.MqttClient.DisconnectAsync().Wait(5000)
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub RefusedConnectionShowsTheErrorAndReenablesStart()
        Dim f = OpenForm()
        ' A port just freed, so nothing listens there.
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        f.txtPORT.Text = CType(l.LocalEndpoint, Net.IPEndPoint).Port.ToString()
        l.Stop()
        Dim shown As String = Nothing
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               ' Finds any open message box form by its type name, reads its
                               ' private text field and closes it, so the modal box does not block
                               ' the test.
                               For Each b In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
                                   shown = b.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(b)
                                   b.Close()
                               Next
                           End Sub
        t.Start()
        Try
            f.btnSTARTMQTT.PerformClick()
            ' Pumps up to 10 s for both the message and a re-enabled Start button.
            StandIn.Pump(Function() shown IsNot Nothing AndAlso f.btnSTARTMQTT.Enabled, 10)
            Assert.Equal("Mqtt publisher error.", shown)
            Assert.True(f.btnSTARTMQTT.Enabled)
            Assert.False(f.MqttClient.IsConnected)
            Assert.Equal("NOT CONNECTED", f.lblSTATE.Text)
        Finally
            t.Dispose()
            f.Dispose()
        End Try
    End Sub
End Class
