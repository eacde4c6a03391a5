''' <summary>
''' Provides a manual-control dialog for the humidity generator selected in
''' ProfilingForm.HumGenType. While the form is open, ProfilingForm.MyProfile is marked Manual, and
''' it is returned to IDLE when the form closes. Load picks the inputs for each generator: a
''' dew-point list for DG4 and VDS, a typed %RH box for OPTICAL, and a temperature row only where a
''' temperature can be set. Each Set button asks for confirmation, shows a wait cursor, and sends
''' the value through ProfilingForm or OldOptidew. It then records the text in
''' MyProfile.PointHumidity or PointTemperature, adding " - set error" on failure.
''' </summary>
Public Class frmMANUAL

    Private Sub frmMANUAL_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing hands the profile back to IDLE and wipes both points, undoing what Load set up;
        ' every way of closing the window passes through here.
        ProfilingForm.MyProfile.State = frmPROFILING.ProfState.IDLE
        ProfilingForm.MyProfile.PointHumidity = Nothing
        ProfilingForm.MyProfile.PointTemperature = Nothing
    End Sub

    Private Sub frmMANUAL_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' State becomes Manual before any widget is prepared, and both points are cleared so only
        ' values set in this session are recorded.
        ProfilingForm.MyProfile.State = frmPROFILING.ProfState.Manual
        ProfilingForm.MyProfile.PointHumidity = Nothing
        ProfilingForm.MyProfile.PointTemperature = Nothing

        Me.Text = MyTheme.about.softwarename

        comboHUM.Items.Clear()

        Select Case ProfilingForm.HumGenType

            ' DG4 gets only a dew-point list; Temp(False) hides the temperature row and shrinks
            ' the form.
            Case UASInterface.HumGenerator.DG4
                Temp(False)
                comboHUM.Items.AddRange(ProfilingForm.DG4Dps.ToArray)
                ' Preselecting index 0 gives btnSETHUM_Click a SelectedItem and SelectedIndex to
                ' send even if the user never picks one.
                comboHUM.SelectedIndex = 0
                comboHUM.Visible = True
                txtHUM.Visible = False
                lblHUM.Text = "Dew point"

            Case UASInterface.HumGenerator.OPTICAL
                comboHUM.Visible = False
                txtHUM.Visible = True
                Temp(True)
                lblHUM.Text = "%RH"

            Case UASInterface.HumGenerator.VDS
                ' For VDS the temperature row is offered only when a Eurotherm object exists and
                ' reports Connected; btnSETTEMP_Click checks the same two conditions again before
                ' sending.
                If ProfilingForm.MyEurotherm IsNot Nothing Then
                    If ProfilingForm.MyEurotherm.Connected Then
                        Temp(True)
                    Else
                        Temp(False)
                    End If
                Else
                    Temp(False)
                End If

                comboHUM.Items.AddRange(ProfilingForm.VDSDps.ToArray)
                comboHUM.SelectedIndex = 0
                comboHUM.Visible = True
                txtHUM.Visible = False
                lblHUM.Text = "Dew point"
        End Select

    End Sub


    ''' <summary>
    ''' Shows or hides the temperature label, box and button together and resizes the form to match:
    ''' 120 pixels tall with only the humidity row, 240 with both rows.
    ''' </summary>
    Private Sub Temp(Enable As Boolean)

        txtT.Visible = Enable
        btnSETTEMP.Visible = Enable
        lblT.Visible = Enable

        If Not Enable Then
            Me.Height = 120
        Else
            Me.Height = 240
        End If

    End Sub

    Private Sub btnSETHUM_Click(sender As Object, e As EventArgs) Handles btnSETHUM.Click

        Dim done As Boolean
        Dim value As Single

        ' Every branch that sends something ends by writing MyProfile.PointHumidity: the chosen
        ' text on success, or the same text plus " - set error" on failure.
        Select Case ProfilingForm.HumGenType

            Case UASInterface.HumGenerator.DG4
                If MsgBox("Are you sure you want to set a dew point of " & comboHUM.SelectedItem & "?",
                          vbQuestion + vbYesNo, MyTheme.about.softwarename) = vbNo Then Exit Sub

                ' Refresh and DoEvents let the wait cursor paint before the call that blocks the
                ' UI thread.
                Me.Cursor = Cursors.WaitCursor
                Me.Refresh()
                Application.DoEvents()
                ' The list position, not the displayed dew-point text, is what gets sent.
                done = ProfilingForm.SetDG4Point(comboHUM.SelectedIndex.ToString)
                If done Then
                    ProfilingForm.MyProfile.PointHumidity = comboHUM.SelectedItem.ToString
                Else
                    ProfilingForm.MyProfile.PointHumidity = comboHUM.SelectedItem.ToString & " - set error"
                End If

            Case UASInterface.HumGenerator.OPTICAL
                ' IsNumeric guards the implicit string-to-Single conversion on the next line;
                ' non-numeric text is rejected without touching the profile.
                If IsNumeric(txtHUM.Text) Then

                    value = txtHUM.Text
                    ' Out-of-range input is clamped and the box rewritten, so the prompt and the
                    ' stored point show the clamped value; for example 135 becomes 100 and -4
                    ' becomes 0.
                    If value > 100.0 Then txtHUM.Text = "100" : value = 100.0
                    If value < 0.0 Then txtHUM.Text = "0" : value = 0.0

                    ' With no OldOptidew object, the click does nothing further and shows no
                    ' message.
                    If OldOptidew IsNot Nothing Then

                        If MsgBox("Are you sure you want to set " & txtHUM.Text & "% RH?",
                                  vbYesNo + vbQuestion, MyTheme.about.softwarename) = MsgBoxResult.No Then
                            Exit Sub
                        End If

                        Me.Cursor = Cursors.WaitCursor
                        Me.Refresh()
                        Application.DoEvents()
                        ' Both buttons are disabled because DoEvents, here and inside the message
                        ' boxes, can process further clicks that would otherwise start a second
                        ' write part-way through.
                        btnSETTEMP.Enabled = False
                        btnSETHUM.Enabled = False

                        ' While IsOptidewDaqRunning is true, the value is not written to the
                        ' serial port here; it is left in ProfileOpticalState with NewRHPending
                        ' set, and the point is recorded as sent straight away.
                        If IsOptidewDaqRunning() Then
                            ProfilingForm.ProfileOpticalState.NewRH = value
                            ProfilingForm.ProfileOpticalState.NewRHPending = True
                            ProfilingForm.MyProfile.PointHumidity = txtHUM.Text
                            MsgBox("%RH value sent.", vbOKOnly + vbInformation, MyTheme.about.softwarename)
                        Else


                            ' Otherwise the write goes directly over ProfilingForm.GenSerialPort,
                            ' and only an ErrCode of OK counts as success.
                            Dim instrerr As classModBUSV2.ErrCode = OldOptidew.SetRH(value, ProfilingForm.GenSerialPort)

                            If instrerr = classModBUSV2.ErrCode.OK Then
                                ProfilingForm.MyProfile.PointHumidity = txtHUM.Text
                                MsgBox("%RH value sent.", vbOKOnly + vbInformation, MyTheme.about.softwarename)
                            Else
                                ProfilingForm.MyProfile.PointHumidity = txtHUM.Text & " - set error"
                                MsgBox("Could not set %RH. Please try again.", vbOKOnly + vbExclamation, MyTheme.about.softwarename)
                            End If

                        End If

                        btnSETTEMP.Enabled = True
                        btnSETHUM.Enabled = True

                    End If

                Else
                    MsgBox("Incorrect input value. Ignored.", vbExclamation + vbOKOnly, MYTITLE)
                End If

            Case UASInterface.HumGenerator.VDS
                If MsgBox("Are you sure you want to set a dew point of " & comboHUM.SelectedItem & "?" & vbCr & vbCr &
                          "IMPORTANT:" & vbCr & vbCr &
                          "Refer to user manual or contact technical support regarding" & vbCr &
                          "recommended VDS temperature settings.",
                          vbQuestion + vbYesNo, MyTheme.about.softwarename) = vbNo Then Exit Sub

                Me.Cursor = Cursors.WaitCursor
                Me.Refresh()
                Application.DoEvents()
                ' Unlike the DG4 case, the VDS index is passed as an Integer.
                Dim out As Boolean = ProfilingForm.SetVDSDigIO(comboHUM.SelectedIndex)
                ' SetVDSDigIO's Boolean result chooses between the plain and the error-suffixed
                ' point text, as in the DG4 branch.
                If out Then
                    ProfilingForm.MyProfile.PointHumidity = comboHUM.SelectedItem.ToString
                Else
                    ProfilingForm.MyProfile.PointHumidity = comboHUM.SelectedItem.ToString & " - set error"
                End If

        End Select

        ' Early exits return before the wait cursor is set, so only this line restores it for the
        ' DG4 and VDS paths.
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Busy-waits on a Stopwatch until more than 8000 ms have passed, keeping the calling thread
    ''' occupied and processing no window messages meanwhile.
    ''' </summary>
    Private Sub WaitForSafeOptical()

        Dim waittimer As New Stopwatch
        waittimer.Restart()
        Do
        Loop Until waittimer.ElapsedMilliseconds > 8000

    End Sub

    Private Sub btnSETTEMP_Click(sender As Object, e As EventArgs) Handles btnSETTEMP.Click

        Dim done As Boolean
        Dim value As Single

        ' Only VDS and OPTICAL are handled; for DG4 this button is never visible because Load
        ' calls Temp(False).
        Select Case ProfilingForm.HumGenType

            Case UASInterface.HumGenerator.VDS
                If IsNumeric(txtT.Text) Then

                    value = txtT.Text
                    ' VDS setpoints are clamped to -90..40 °C before confirmation; for example an
                    ' entry of 55 is sent as 40 and the box shows "40".
                    If value > 40.0 Then txtT.Text = "40" : value = 40.0
                    If value < -90.0 Then txtT.Text = "-90" : value = -90.0

                Else
                    MsgBox("Incorrect input value. Ignored.", vbExclamation + vbOKOnly, MYTITLE)
                    Exit Sub
                End If

                ' If the Eurotherm object is missing or not connected, the clamped value stays in
                ' the box and nothing is sent or recorded.
                If ProfilingForm.MyEurotherm IsNot Nothing Then

                    If ProfilingForm.MyEurotherm.Connected Then

                        If MsgBox("Are you sure you want to set a temperature of " & txtT.Text & "°C?" & vbCr & vbCr &
                                  "IMPORTANT:" & vbCr & vbCr &
                                  "Refer to user manual or contact technical support regarding" & vbCr &
                                  "recommended VDS temperature settings.",
                                  vbQuestion + vbYesNo, MyTheme.about.softwarename) = vbNo Then Exit Sub

                        Me.Cursor = Cursors.WaitCursor
                        Me.Refresh()
                        Application.DoEvents()
                        done = ProfilingForm.MyEurotherm.SetEurothermSetpoint(value)
                        ' The cursor is restored right after the setpoint call, so it is back to
                        ' normal before the result message box appears.
                        Me.Cursor = Cursors.Default
                        Me.Refresh()
                        Application.DoEvents()

                        If done Then
                            ProfilingForm.MyProfile.PointTemperature = txtT.Text
                            MsgBox("Temperature value set OK.", vbOKOnly + vbInformation, MyTheme.about.softwarename)
                        Else
                            ProfilingForm.MyProfile.PointTemperature = txtT.Text & " - set error"
                            MsgBox("Could not set temperature. Please try again.", vbOKOnly + vbExclamation, MyTheme.about.softwarename)
                        End If

                    End If
                End If

            Case UASInterface.HumGenerator.OPTICAL
                If IsNumeric(txtT.Text) Then

                    ' The OPTICAL temperature is clamped to 0..50 °C.
                    value = txtT.Text
                    If value > 50.0 Then txtT.Text = "50" : value = 50.0
                    If value < 0.0 Then txtT.Text = "0" : value = 0.0

                    ' As in the humidity path, a missing OldOptidew ends the click without any
                    ' message.
                    If OldOptidew IsNot Nothing Then

                        If MsgBox("Are you sure you want to set a temperature of " & txtT.Text & "°C?",
                                  vbQuestion + vbYesNo, MyTheme.about.softwarename) = vbNo Then Exit Sub

                        Me.Cursor = Cursors.WaitCursor
                        Me.Refresh()
                        Application.DoEvents()
                        btnSETHUM.Enabled = False
                        btnSETTEMP.Enabled = False

                        ' Same hand-off as for %RH: during acquisition the temperature goes into
                        ' ProfileOpticalState as NewTemp with NewTempPending set; otherwise it is
                        ' written directly over GenSerialPort.
                        If IsOptidewDaqRunning() Then
                            ProfilingForm.ProfileOpticalState.NewTemp = value
                            ProfilingForm.ProfileOpticalState.NewTempPending = True
                            ProfilingForm.MyProfile.PointTemperature = txtT.Text
                            MsgBox("Temperature value sent.", vbOKOnly + vbInformation, MyTheme.about.softwarename)
                        Else

                            Dim instrerr As classModBUSV2.ErrCode = OldOptidew.SetTemperature(value, ProfilingForm.GenSerialPort)

                            If instrerr = classModBUSV2.ErrCode.OK Then
                                ProfilingForm.MyProfile.PointTemperature = txtT.Text
                                MsgBox("Temperature value sent.", vbOKOnly + vbInformation, MyTheme.about.softwarename)
                            Else
                                ProfilingForm.MyProfile.PointTemperature = txtT.Text & " - set error"
                                MsgBox("Could not set temperature. Please try again.", vbOKOnly + vbExclamation, MyTheme.about.softwarename)
                            End If

                        End If

                        ' This branch restores the cursor itself, because btnSETTEMP_Click has no
                        ' shared reset at its end.
                        Me.Cursor = Cursors.Default
                        Me.Refresh()
                        Application.DoEvents()
                        btnSETHUM.Enabled = True
                        btnSETTEMP.Enabled = True
                    End If

                Else
                    MsgBox("Incorrect input value. Ignored.", vbExclamation + vbOKOnly, MYTITLE)
                End If
        End Select

    End Sub

End Class
