' Connects the form's MQTT client to the broker host and port in the text boxes, adding
' credentials only if a user name is given. The start button stays disabled after a successful
' connect and is re-enabled only on error.
Imports MQTTnet
Imports MQTTnet.Client
Imports Newtonsoft.Json

Partial Public Class frmMQTT

    Private Async Sub btnSTARTMQTT_Click(sender As Object, e As EventArgs) Handles btnSTARTMQTT.Click

        btnSTARTMQTT.Enabled = False

        Try
            Dim OptionsBuilder = New MqttClientOptionsBuilder()

            If Not String.IsNullOrEmpty(txtUsername.Text) Then
                OptionsBuilder.WithCredentials(txtUsername.Text, txtPassword.Text)
            End If

            OptionsBuilder.WithTcpServer(txtBROKERHOSTNAME.Text, CInt(txtPORT.Text))
            Dim Options As MqttClientOptions = OptionsBuilder.Build()

            Dim Result = Await MqttClient.ConnectAsync(Options)

        Catch ex As Exception
            MsgBox("Mqtt publisher error.", vbOKOnly + vbExclamation, MYTITLE)
            btnSTARTMQTT.Enabled = True

        End Try

    End Sub

End Class
