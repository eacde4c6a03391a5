Imports System.IO

''' <summary>
''' Logs the main page's readings to a tab separated text file. Start appends a header line of
''' the logged property names; from then on FormMAIN hands each acquisition's St() to
''' LogReadings, which appends one time-stamped line. The state shows here and as
''' MainForm.loggingSTATUS (red circle = not logging, tick = logging).
''' </summary>
Public Class frmLOGGING

    Public AmLogging As Boolean = False
    Private LogNames As New List(Of String)

    Private Sub btnBROWSE_Click(sender As Object, e As EventArgs) Handles btnBROWSE.Click
        If dlgSAVE.ShowDialog(Me) = DialogResult.OK Then txtFILE.Text = dlgSAVE.FileName
    End Sub

    Private Sub btnSTART_Click(sender As Object, e As EventArgs) Handles btnSTART.Click
        If txtFILE.Text.Length = 0 Then btnBROWSE.PerformClick()
        If txtFILE.Text.Length = 0 Then Exit Sub

        ' The properties marked Log, in device order. A stored paramstologinorder other than
        ' "%default%" ("|"-joined names) puts the names it lists first, in its order.
        Dim Logged As New List(Of String)
        For Each P In MyDeviceInterface.MyDeviceDescription.DeviceProperties
            If P.Log Then Logged.Add(P.Description)
        Next
        Dim Order() As String = {}
        Try
            Dim Dev = MyUserSettings.MyAppSettings.devices.FirstOrDefault(Function(a) a.id.ToLower = MyDeviceInterface.MyDeviceDescription.DeviceName.ToLower)
            If Dev.logging.paramstologinorder <> "%default%" Then Order = Dev.logging.paramstologinorder.Split("|")
        Catch ex As Exception
            ' No stored entry for this device: the device order stands.
        End Try
        LogNames = Order.Where(Function(n) Logged.Contains(n)).Union(Logged).ToList

        Try
            File.AppendAllText(txtFILE.Text, "Date/Time" & vbTab & String.Join(vbTab, LogNames) & vbCrLf)
        Catch ex As Exception
            MsgBox("Could not write to the log file." & vbCr & ex.Message, MsgBoxStyle.Exclamation, MYTITLE)
            Exit Sub
        End Try
        AmLogging = True
        ShowState()
    End Sub

    Private Sub btnSTOP_Click(sender As Object, e As EventArgs) Handles btnSTOP.Click
        StopLogging(True)
    End Sub

    ''' <summary>
    ''' Ask asks the user to confirm first.
    ''' </summary>
    Public Sub StopLogging(ByVal Ask As Boolean)
        If Ask AndAlso MsgBox("Stop logging?", CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question, MsgBoxStyle), MYTITLE) = MsgBoxResult.No Then Exit Sub
        AmLogging = False
        ShowState()
    End Sub

    ''' <summary>
    ''' St() holds one "Label, Value, Unit, Status, Notes" line (tab separated) per displayed row.
    ''' Each logged name gets the values of its rows, joined by "; " when it has several.
    ''' </summary>
    Public Sub LogReadings(ByVal St() As String)
        If Not AmLogging Or St Is Nothing Then Exit Sub
        Dim Line As String = Now.ToString("yyyy-MM-dd HH:mm:ss")
        For Each LogName In LogNames
            Line &= vbTab & String.Join("; ", From S In St Where S.Split(vbTab)(0) = LogName Select S.Split(vbTab)(1))
        Next
        Try
            File.AppendAllText(txtFILE.Text, Line & vbCrLf)
        Catch ex As Exception
            StopLogging(False)
            MsgBox("Logging stopped: could not write to the log file." & vbCr & ex.Message, MsgBoxStyle.Exclamation, MYTITLE)
        End Try
    End Sub

    Private Sub ShowState()
        btnSTART.Enabled = Not AmLogging
        btnBROWSE.Enabled = Not AmLogging
        btnSTOP.Enabled = AmLogging
        If AmLogging Then
            lblSTATUS.ForeColor = Color.DarkGreen
            lblSTATUS.Text = "LOGGING"
            MainForm.loggingSTATUS.Image = My.Resources.tick
        Else
            lblSTATUS.ForeColor = Color.DarkRed
            lblSTATUS.Text = "NOT LOGGING"
            MainForm.loggingSTATUS.Image = My.Resources.red_circle
        End If
    End Sub

End Class
