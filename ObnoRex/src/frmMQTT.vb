' Publishes selected device readings to an MQTT broker on a repeating timer, from a form that
' picks the items, the topic and the payload format. Load fills a checked list with the device's
' logged properties, restores the broker host and format from settings, and builds a topic from
' the device name. The client's Connected and Disconnected events go through DoStuff, which moves
' to the UI thread and switches the panel, buttons, timer and the main form's status image
' together. Each timer tick gathers the ticked items into one text or JSON payload and publishes
' it. A tick that finds the client disconnected stops the timer.
Imports MQTTnet
Imports MQTTnet.Adapter
Imports MQTTnet.Client
Imports MQTTnet.Diagnostics
Imports MQTTnet.Extensions
Imports MQTTnet.Exceptions
Imports System.Timers

Public Class frmMQTT

    Private Const CP_NOCLOSE_BUTTON = 512
    ''' <summary>
    ''' The base CreateParams are kept, and this bit is ORed into the window class style when the
    ''' handle is created.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ClassStyle = cp.ClassStyle Or CP_NOCLOSE_BUTTON
            Return cp
        End Get
    End Property

    Dim Factory As MqttFactory = New MqttFactory()

    ''' <summary>
    ''' WithEvents lets the Handles clauses below bind to this client's Connected and Disconnected
    ''' events.
    ''' </summary>
    Public WithEvents MqttClient As IMqttClient = Factory.CreateMqttClient()

    ''' <summary>
    ''' The 2000 ms interval only applies until a connection sets it from publishSeconds.
    ''' </summary>
    Private WithEvents MyTimer As New Timers.Timer With {.AutoReset = True, .Interval = 2000, .Enabled = False}

    ''' <summary>
    ''' Newtonsoft writes these public fields as the Label, Value and Unit keys of each JSON item.
    ''' </summary>
    Private Structure JsonProperty
        Public Label As String
        Public Value As RetValue()
        Public Unit As String
    End Structure

    Private Delegate Sub DoStuffDelegate(ByRef StuffParams As Object)

    ''' <summary>
    ''' Manage various tasks set up here
    ''' </summary>
    ''' <param name="StuffParams"></param>
    ''' <remarks></remarks>
    Private Sub DoStuff(ByRef StuffParams As Object)

        ' MQTT events can arrive off the UI thread, so the call re-enters itself through Invoke
        ' before it touches any control.
        If Me.InvokeRequired Then
            Me.Invoke(New DoStuffDelegate(AddressOf DoStuff), StuffParams)
            Exit Sub
        End If

        ' True means connected and False means disconnected; parameters of other types do nothing.
        If TypeOf StuffParams Is Boolean Then

            If (StuffParams) Then

                Panel.Enabled = False

                btnSTOPMQTT.Enabled = True
                ' For example, a publishSeconds value of 5 gives a 5000 ms interval.
                MyTimer.Interval = Me.publishSeconds.Value * 1000
                MyTimer.Enabled = True
                Global.ObnoRex.MainForm.mqttStatus.Image = My.Resources.tick_in_circle

                ' The broker host is saved only once a connection has succeeded.
                My.Settings.MqttbrokerHost = txtBROKERHOSTNAME.Text
                My.Settings.Save()

                Setstatelabel(True)
            Else

                Panel.Enabled = True

                MyTimer.Enabled = False
                btnSTOPMQTT.Enabled = False
                ' Only this branch re-enables the start button; the connected branch leaves it as
                ' it was.
                btnSTARTMQTT.Enabled = True
                Global.ObnoRex.MainForm.mqttStatus.Image = My.Resources.stop_circle
                Setstatelabel(False)
            End If
        End If


    End Sub


    Private Sub Setstatelabel(connected As Boolean)

        If connected Then
            lblSTATE.ForeColor = Color.DarkGreen
            lblSTATE.Text = "CONNECTED"
        Else
            lblSTATE.ForeColor = Color.DarkRed
            lblSTATE.Text = "NOT CONNECTED"
        End If

    End Sub


    Private Sub frmMQTT_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed


    End Sub

    Private Sub frmMQTT_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' A user close is cancelled and the form is hidden instead, so the client, timer and ticked
        ' items keep their state while the form is not shown.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub


    Private Sub frmMQTT_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Text = MyTheme.mainapp.title
        ToolTip1.ToolTipTitle = MyTheme.mainapp.title

        Setstatelabel(False)

        ' Elapsed is raised on the form's thread, so the tick handler can read the controls
        ' directly.
        MyTimer.SynchronizingObject = Me

        txtCLIENTID.Text = My.Computer.Name & "_CLIENT"


        If Not String.IsNullOrEmpty(My.Settings.MqttbrokerHost) Then
            txtBROKERHOSTNAME.Text = My.Settings.MqttbrokerHost
        Else
            My.Settings.MqttbrokerHost = "127.0.0.1"
            My.Settings.Save()
            txtBROKERHOSTNAME.Text = My.Settings.MqttbrokerHost
        End If

        ' Any stored value other than "json" selects text. Setting Checked fires CheckedChanged,
        ' which saves the format again.
        If My.Settings.Mqttformat.ToLower = "json" Then
            radJson.Checked = True
        ElseIf My.Settings.Mqttformat.ToLower = "text" Then
            radText.Checked = True
        Else
            radText.Checked = True
        End If

        ItemsList.Items.Clear()

        Try

            ' Items are listed by Description. A tick publishes an item only when a formatted
            ' value's Label equals that text.
            For Each p In MyDeviceInterface.MyDeviceDescription.DeviceProperties
                If p.Log Then
                    ItemsList.Items.Add(p.Description)
                End If
            Next

            TickAll(True)

            Dim DeviceName As String = MyDeviceInterface.MyDeviceDescription.DeviceName
            ' For example, "Meter (A)" gives the topic "devices/Meter A".
            DeviceName = DeviceName.Replace("(", "")
            DeviceName = DeviceName.Replace(")", "")
            txtTOPIC.Text = "devices/" & DeviceName

        Catch ex As Exception
            ' If this fails, the list keeps whatever was added before the error and the topic is
            ' left unchanged.
            MsgBox("Error populating publish list.", MsgBoxStyle.Exclamation, MYTITLE)
        End Try

    End Sub

    Private Sub TickAll(Tick As Boolean)
        For c As Integer = 0 To ItemsList.Items.Count - 1
            ItemsList.SetItemChecked(c, Tick)
        Next
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub btnUNTICKALL_Click(sender As Object, e As EventArgs)
        TickAll(False)
    End Sub


    Private Function GetJson(Prop As FormattedProperty) As String
        ' The Value array is serialized as a JSON array of its RetValue elements.
        Dim JsonProp As New JsonProperty With {.Label = Prop.Label, .Unit = Prop.Unit, .Value = Prop.Value}
        Return Newtonsoft.Json.JsonConvert.SerializeObject(JsonProp)
    End Function

    ''' <summary>
    ''' Value must hold at least one element. With Label "Temp", Unit "C" and values 20 and 21, the
    ''' result is "Temp(0)=20C" and "Temp(1)=21C" on separate lines; a single value 20 gives
    ''' "Temp=20C".
    ''' </summary>
    Private Function GetFlattenedProperty(Prop As FormattedProperty, Optional ByRef JsonProp As String = "") As String
        Dim res As String = ""

        If Prop.Value.Count > 1 Then
            For c As Integer = 0 To Prop.Value.Count - 1
                res &= Prop.Label & "(" & c & ")=" & Prop.Value(c).Value
                If Not String.IsNullOrEmpty(Prop.Unit) Then res &= Prop.Unit
                res &= vbNewLine
            Next
            ' This drops the newline added after the last element.
            res = res.Substring(0, res.Length - vbNewLine.Length)
        Else
            res &= Prop.Label & "="
            res &= Prop.Value(0).Value
            If Not String.IsNullOrEmpty(Prop.Unit) Then res &= Prop.Unit
        End If

        Return res

    End Function

    Private Async Sub MyTimer_Elapsed(sender As Object, e As ElapsedEventArgs) Handles MyTimer.Elapsed

        Dim format As String = ""

        ' If neither radio button is checked, format stays empty and nothing is published.
        If radJson.Checked Then
            format = "json"
        ElseIf radText.Checked Then
            format = "text"
        End If

        ' Any exception while building or publishing is swallowed and the timer stays enabled, so
        ' the next tick tries again.
        Try

            If MqttClient.IsConnected Then

                Dim textData As String = ""
                ' The JSON is built by concatenation: each item is followed by a comma, the last
                ' comma is removed and the wrapper is closed. With no matches the payload is
                ' {"Device": {"Items": []}}.
                Dim jsonData As String = "{""Device"": {""Items"": ["

                For c As Integer = 0 To ItemsList.Items.Count - 1
                    If ItemsList.GetItemChecked(c) Then
                        Dim PropItem As String = ItemsList.Items(c).ToString

                        ' Every formatted value whose label matches is added, so duplicate labels
                        ' each produce an entry.
                        For Each Prop In MyDeviceInterface.MyDeviceDescription.FormattedOutputValues
                            If Prop.Label = PropItem Then
                                If format = "text" Then
                                    textData &= GetFlattenedProperty(Prop) & vbNewLine
                                ElseIf format = "json" Then
                                    jsonData &= GetJson(Prop) & ","
                                End If
                            End If
                        Next

                    End If
                Next

                If format = "text" Then
                    ' An empty text payload is still published.
                    If textData.EndsWith(vbNewLine) Then textData = textData.Substring(0, textData.Length - vbNewLine.Length)
                    Await MqttClient.PublishAsync(txtTOPIC.Text, textData)
                ElseIf format = "json" Then
                    If jsonData.EndsWith(",") Then jsonData = jsonData.Substring(0, jsonData.Length - 1)
                    jsonData &= "]}}"
                    Await MqttClient.PublishAsync(txtTOPIC.Text, jsonData)
                End If


            Else
                ' The timer stops itself here; it starts again only when DoStuff(True) runs after
                ' a new connection.
                MyTimer.Enabled = False
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnCLOSE_Click(sender As Object, e As EventArgs) Handles btnCLOSE.Click
        ' Hiding keeps the client and timer running, the same as a user close handled in
        ' FormClosing.
        Me.Visible = False
    End Sub

    Private Sub MqttClient_ApplicationMessageReceived(sender As Object, e As MqttApplicationMessageReceivedEventArgs) Handles MqttClient.ApplicationMessageReceived

    End Sub

    Private Sub MqttClient_Connected(sender As Object, e As MqttClientConnectedEventArgs) Handles MqttClient.Connected
        DoStuff(True)
    End Sub

    Private Sub MqttClient_Disconnected(sender As Object, e As MqttClientDisconnectedEventArgs) Handles MqttClient.Disconnected
        DoStuff(False)
    End Sub

    Private Sub btnTICKALL_Click(sender As Object, e As EventArgs) Handles btnTICKALL.Click
        TickAll(True)
    End Sub

    Private Sub btnUNTICKALL_Click_1(sender As Object, e As EventArgs) Handles btnUNTICKALL.Click
        TickAll(False)
    End Sub

    Private Sub btnSTOPMQTT_Click(sender As Object, e As EventArgs) Handles btnSTOPMQTT.Click

        If MqttClient.IsConnected Then
            ' The disconnect is not awaited. The UI is reset later by the Disconnected handler
            ' through DoStuff(False).
            MqttClient.DisconnectAsync()
        End If

    End Sub

    Private Sub radText_CheckedChanged(sender As Object, e As EventArgs) Handles radText.CheckedChanged
        ' Only the radio button that becomes checked saves the format, so one switch saves once.
        If radText.Checked Then
            My.Settings.Mqttformat = "text"
            My.Settings.Save()
        End If
    End Sub

    Private Sub radJson_CheckedChanged(sender As Object, e As EventArgs) Handles radJson.CheckedChanged
        If radJson.Checked Then
            My.Settings.Mqttformat = "json"
            My.Settings.Save()
        End If
    End Sub
End Class
