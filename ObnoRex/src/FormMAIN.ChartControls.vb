' Runs the main form's chart and tools controls. The chart part shows or hides plots, tracks zoom
' depth and run or pause state in a two-part status label, checks the span entry and fills the
' marker grid from cursor values. The tools menu routes a click by its item text to the MQTT,
' profiling, terminal or Modbus windows. Any other item's pipe-separated Tag is parsed into a
' register write, which is stored in the shared WritePending structure with its flag raised. The
' choice path waits for that flag to drop before it writes the next register. ZoomCount and
' ChartZoomed are shared by the three zoom handlers.
Imports Mooseworks.Trend

Partial Public Class FormMAIN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds one register request and its results. The tools menu fills only the write fields and
    ''' Sender here. Absolute is set False only when a mask was parsed from the item's Tag.
    ''' </summary>
    Public Structure WritePend
        ''' <summary>
        ''' Raised by the tools menu to request a write. The choice path polls it and treats the
        ''' write as done once it reads False again.
        ''' </summary>
        Dim WritePending As Boolean
        Dim WriteReg As UShort
        Dim WriteValue As UShort
        Dim WriteMask As UShort
        Dim Absolute As Boolean

        Dim ReadPending As Boolean
        Dim ReadReg As UShort
        Dim ReadLength As UShort
        Dim Sender As Object

        Dim Completed As Boolean

        Dim NumRegs As Byte
        Dim LoValue As UShort
        Dim HiValue As UShort

    End Structure

    ''' <summary>
    ''' With All True, every plot takes the Show value and Name is ignored. Otherwise only plots
    ''' whose Name equals Name change, and others keep their current visibility.
    ''' </summary>
    Private Sub ShowHideSeries(ByVal Name As String, ByVal Show As Boolean, ByVal All As Boolean)
        Dim I As UShort

        If All = True Then
            For I = 0 To UBound(graphMAIN.Plots)

                graphMAIN.Plots(I).Visible = Show

            Next

        Else

            For I = 0 To UBound(graphMAIN.Plots)

                If graphMAIN.Plots(I).Name = Name Then

                    graphMAIN.Plots(I).Visible = Show

                End If
            Next I

        End If

        ' Both calls run after the visibility loop, so the chart is redrawn once with all the
        ' changes.
        graphMAIN.Update()
        graphMAIN.Operate()

    End Sub
    Private Sub ShowAllSeries()

    End Sub


    Private Sub HideAllSeries()

    End Sub
    Private Sub YAxisScale()

    End Sub

    Private Sub txtYMIN_TextChanged(sender As Object, e As EventArgs)
        YAxisScale()


    End Sub

    Private Sub txtYMAX_TextChanged(sender As Object, e As EventArgs)
        YAxisScale()

    End Sub

    Private Sub menuSERIES_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub btnSCROLLFORWARD_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Each zoom-in adds one to ZoomCount, so normal view returns only after the same number of
    ''' zoom-outs. Two zoom-ins and one zoom-out leave ZoomCount at 1, and the status still reads
    ''' "Zoomed in".
    ''' </summary>
    Private Sub graphMAIN_ZoomedIn(sender As Object, e As EventArgs) Handles graphMAIN.ZoomedIn
        ZoomCount += 1
        ChartZoomed = True

        ' ChartMode(1) is the zoom half of the status label, and ChartMode(0) is the run or pause
        ' half.
        ChartMode(1) = "Zoomed in"
        UpdateChartStatusDescription()
    End Sub


    Private Sub btnZOOMNORMAL_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub btnZOOMOUT_Click(sender As Object, e As EventArgs)
        graphMAIN.ZoomOut()

    End Sub

    ''' <summary>
    ''' The chart is cleared only on Yes. vbYes has the same value as MsgBoxResult.Yes, so the
    ''' comparison holds.
    ''' </summary>
    Private Sub btnRESET_Click(sender As Object, e As EventArgs)

        Dim iRes As MsgBoxResult
        iRes = MsgBox("Resetting the chart will erase all chart data." & vbCr & vbCr & "Are you sure you want to reset the chart?", CType(MsgBoxStyle.Critical + MsgBoxStyle.YesNo, MsgBoxStyle), MYTITLE)
        If iRes = vbYes Then
            graphMAIN.Clear()

        End If

    End Sub

    Private Sub StatusStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles StatusStrip1.ItemClicked

    End Sub


    Private Sub chkAUTOSCALE_CheckedChanged(sender As Object, e As EventArgs)

    End Sub


    Private Sub txtUPDATERATE_TextChanged(sender As Object, e As EventArgs)

    End Sub


    Private Sub txtUPDATERATE_Validated(sender As Object, e As EventArgs)

    End Sub

    Private Sub txtUPDATERATE_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs)

    End Sub

    Private Sub updownUPDATERATE_ValueChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub updownSPAN_ValueChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub txtJUMP_TextChanged(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Steps run in this order: confirm, stop logging, disconnect and hide MQTT if connected, stop
    ''' acquisition, hide this form, then show the centred options form.
    ''' </summary>
    Private Sub btnOPTIONS_Click(sender As Object, e As EventArgs) Handles btnOPTIONS.Click
        Dim iRes As MsgBoxResult
        iRes = MsgBox("Launching the options page will stop any logging and" & vbCr & "clear the chart in the current data acquisition session." & vbCr & vbCr & "Are you sure you want to launch the main options page?", CType(MsgBoxStyle.Critical + MsgBoxStyle.YesNo, MsgBoxStyle), MYTITLE)
        ' With a Yes/No box only No can cancel, so every other path carries on.
        If iRes = MsgBoxResult.No Then Exit Sub

        If LoggingForm.AmLogging = True Then LoggingForm.StopLogging(False)

        If MqttForm.MqttClient.IsConnected Then
            MqttForm.MqttClient.DisconnectAsync()
            MqttForm.Visible = False
        End If

        StopMainAcquisition()

        Hide()

        CentreForm(OptionsForm)
        OptionsForm.Show()


    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub txtSPAN_Click(sender As Object, e As EventArgs) Handles txtSPAN.Click

    End Sub


    Private Sub txtSPAN_EnabledChanged(sender As Object, e As EventArgs) Handles txtSPAN.EnabledChanged

    End Sub

    Private Sub txtSPAN_Enter(sender As Object, e As EventArgs) Handles txtSPAN.Enter

    End Sub

    ''' <summary>
    ''' Enter with no modifier commits the span. The text must be numeric and from 2 to 6000
    ''' minutes, the same range TextChanged colours black. Entering 30 stores ChartSpan 30 and sets
    ''' the X-axis minimum to thirty minutes before the current maximum.
    ''' </summary>
    Private Sub txtSPAN_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSPAN.KeyDown
        If e.KeyData = Keys.Enter Then

            Dim Tmp As String = txtSPAN.Text
            If IsNumeric(Tmp) Then
                If CInt(Tmp) > 1 And CInt(Tmp) < 6001 Then
                    ChartSpan = CInt(Tmp)
                    graphMAIN.XAxis.MinDateValue = graphMAIN.XAxis.MaxDateValue.AddMinutes(-CDbl(Tmp))
                End If
            End If

        End If

    End Sub


    Private Sub txtSPAN_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSPAN.KeyPress

    End Sub

    ''' <summary>
    ''' Colours the box red for non-numeric text or a value outside 2 to 6000, and black otherwise.
    ''' Nothing is committed here: "1" turns red, "6000" stays black.
    ''' </summary>
    Private Sub txtSPAN_TextChanged(sender As Object, e As EventArgs) Handles txtSPAN.TextChanged

        Dim Tmp As String = txtSPAN.Text

        If Not IsNumeric(Tmp) Then
            txtSPAN.ForeColor = Color.Red
        Else
            If CInt(Tmp) < 2 Or CInt(Tmp) > 6000 Then
                txtSPAN.ForeColor = Color.Red
            Else
                txtSPAN.ForeColor = Color.Black
            End If
        End If
    End Sub


    Private Sub txtSPAN_Validated(sender As Object, e As EventArgs) Handles txtSPAN.Validated

    End Sub

    Private Sub txtSPAN_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtSPAN.Validating

    End Sub

    Private Sub SpanminsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SpanminsToolStripMenuItem.Click

    End Sub

    Private Sub JumpToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles JumpToolStripMenuItem.Click

    End Sub

    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click

    End Sub


    Private Sub RightToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RightToolStripMenuItem.Click

    End Sub


    Private Sub tableNAVBAR_Paint(sender As Object, e As PaintEventArgs) Handles tableNAVBAR.Paint

    End Sub

    ''' <summary>
    ''' Each click builds a new about form and shows it modally.
    ''' </summary>
    Private Sub picLOGO_Click(sender As Object, e As EventArgs) Handles picLOGO.Click
        aboutForm = New frmABOUT(Me)
        aboutForm.ShowDialog()

    End Sub

    ''' <summary>
    ''' Shown modally and owned by this form, so the main form waits until it closes.
    ''' </summary>
    Private Sub btnCHARTTOOLS_Click(sender As Object, e As EventArgs) Handles btnCHARTTOOLS.Click
        CentreForm(ChartOptionsForm)
        ChartOptionsForm.ShowDialog(Me)

    End Sub

    Private Sub updownJUMP_ValueChanged(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Each tick puts the default cursor back once the mouse has left the graph. Refresh runs only
    ''' when the cursor actually changes, so idle ticks do not repaint.
    ''' </summary>
    Private Sub tmrTRACKMOUSE_Tick(sender As Object, e As EventArgs) Handles tmrTRACKMOUSE.Tick

        Dim InGraph As Boolean = MouseIsOverGraph()
        If Not InGraph Then
            If Me.Cursor <> Windows.Forms.Cursors.Default Then
                Cursor = Cursors.Default
                Refresh()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Converts the screen mouse position into graph client coordinates and tests it against the
    ''' graph's client rectangle.
    ''' </summary>
    Public Function MouseIsOverGraph() As Boolean
        Return graphMAIN.ClientRectangle.Contains(graphMAIN.PointToClient(Control.MousePosition))
    End Function

    ''' <summary>
    ''' Resets ZoomCount to zero at any zoom depth, so later zoom-outs start counting from normal
    ''' view.
    ''' </summary>
    Private Sub graphMAIN_ZoomedNormal(sender As Object, e As EventArgs) Handles graphMAIN.ZoomedNormal
        ChartZoomed = False
        ZoomCount = 0
        ChartMode(1) = "Normal view"
        UpdateChartStatusDescription()

    End Sub

    ''' <summary>
    ''' The status goes back to "Normal view" only when the count reaches zero. From depth 2, one
    ''' zoom-out leaves ZoomCount at 1 and changes nothing visible.
    ''' </summary>
    Private Sub graphMAIN_ZoomedOut(sender As Object, e As EventArgs) Handles graphMAIN.ZoomedOut
        ZoomCount -= 1
        If ZoomCount = 0 Then
            ChartZoomed = False
            ChartMode(1) = "Normal view"
            UpdateChartStatusDescription()
        End If

    End Sub

    ''' <summary>
    ''' Joins the two halves, for example "Paused / Zoomed in".
    ''' </summary>
    Private Sub UpdateChartStatusDescription()
        lblCHARTMODE.Text = ChartMode(0) & " / " & ChartMode(1)
    End Sub

    Private Sub ChartMarker_MarkerChanged(sender As Object, e As EventArgs) Handles ChartMarker.MarkerChanged

        Dim Args As CursorEventArgs = TryCast(e, CursorEventArgs)

        lblMARKERVALS.Text = "MARKER VALUES:"
        If gridMarker.RowCount - 1 < UBound(Args.Values) Then
            gridMarker.Rows.Add(Args.Values.Count())
        End If

        gridMarker.Item(0, 0).Value = "Date Time"
        gridMarker.Item(1, 0).Value = Args.Values(0).ToString()

        ' Index 0 is skipped because row 0 is already written above. Values [time, 3.2, 7.1] give
        ' rows "Date Time", then Plots(0).Name with 3.2, then Plots(1).Name with 7.1.
        For I As UInt16 = 0 To UBound(Args.Values)
            If I > 0 Then
                gridMarker.Item(0, I).Value = graphMAIN.Plots(I - 1).Name
                gridMarker.Item(1, I).Value = Args.Values(I).ToString()
            End If
        Next
    End Sub


    ''' <summary>
    ''' The popup position is 2 pixels below the button's bottom edge. When the button text is
    ''' "modbus" in any case, the Modbus editor opens modally instead. Any earlier instance is
    ''' disposed first, and the new one is disposed once it closes.
    ''' </summary>
    Private Sub btnTOOLS_Click(sender As Object, e As EventArgs) Handles btnTOOLS.Click

        Dim Pos As Point

        Pos = PointToScreen(New Point(0 + btnTOOLS.Left, 0 + btnTOOLS.Top + btnTOOLS.Height + 2))

        If LCase(btnTOOLS.Text) = "modbus" Then
            If modBusEdit Is Nothing = False Then
                modBusEdit.Dispose()
                modBusEdit = Nothing
            End If

            modBusEdit = New frmmodBusEdit
            modBusEdit.StartPosition = FormStartPosition.CenterParent
            modBusEdit.ShowDialog(Me)
            modBusEdit.Dispose()
            modBusEdit = Nothing
        Else
            menuTOOLS.Show(Pos)
        End If


    End Sub

    ''' <summary>
    ''' The editor is created, centred, shown modally, then disposed, and the field is cleared so no
    ''' closed instance stays referenced.
    ''' </summary>
    Private Sub ShowModbusDialog()
        modBusEdit = New frmmodBusEdit

        CentreForm(modBusEdit)
        modBusEdit.ShowDialog(Me)
        modBusEdit.Dispose()
        modBusEdit = Nothing


    End Sub

    ''' <summary>
    ''' Sender is cleared first so a stale sender from an earlier request is not kept. Routing tests
    ''' the lower-cased item text in order: "mqtt", "vds" and "terminal" as substrings, then "modbus
    ''' utility" as an exact match. The first hit wins, and all other items fall through to register
    ''' handling.
    ''' </summary>
    Private Sub menuTOOLS_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles menuTOOLS.ItemClicked

        WritePending.Sender = Nothing
        If InStr(e.ClickedItem.ToString.ToLower, "mqtt") > 0 Then
            MqttForm.Show()
            MqttForm.BringToFront()
            Exit Sub

        ElseIf InStr(e.ClickedItem.ToString.ToLower, "vds") > 0 Then

            ' DigIO is created and set up only once. If setup fails it is set back to Nothing, so
            ' the next click tries again.
            If DigIO Is Nothing Then
                DigIO = New classDIO
                Dim Res As Boolean = DigIO.InitIO("")
                If Res = False Then
                    MsgBox("The digital I/O module could not be found and/or initialised." & vbCr & "Ensure the module is installed correctly and connected to the PC.", vbExclamation, MYTITLE)
                    DigIO = Nothing
                    Exit Sub
                End If
            End If

            ' An open profiling form is reused. A new one is built only when none exists or the
            ' old one has been disposed by closing.
            If ProfilingForm Is Nothing Then
                ProfilingForm = New frmPROFILING(HumGenerator.VDS, False, "")
            Else
                If ProfilingForm Is Nothing = False Then
                    If ProfilingForm.IsDisposed = True Then
                        ProfilingForm = Nothing
                        ProfilingForm = New frmPROFILING(HumGenerator.VDS, False, "")
                    End If
                End If
            End If

            ProfilingForm.Show()
            ProfilingForm.BringToFront()
            Exit Sub

        ElseIf InStr(e.ClickedItem.ToString.ToLower, "terminal") > 0 Then

            Dim iRes As MsgBoxResult
            iRes = MsgBox("Terminal will pause all main acquisition activity." & vbCr & "Are you sure you want to launch terminal?", CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question, MsgBoxStyle), MYTITLE)
            If iRes = MsgBoxResult.No Then Exit Sub

            ' The worker is asked to cancel, then polled every 50 ms for up to 10 seconds.
            ' DoEvents keeps the UI responsive while it waits.
            If MyDeviceInterface.MainPageBackWorker.IsBusy Then
                MyDeviceInterface.MainPageBackWorker.CancelAsync()
                Dim TermStopWatch As New Stopwatch
                TermStopWatch.Restart()
                Do
                    System.Threading.Thread.Sleep(50)
                    Application.DoEvents()
                Loop Until Not MyDeviceInterface.MainPageBackWorker.IsBusy Or TermStopWatch.ElapsedMilliseconds > 10000
                TermStopWatch.Stop()
                TermStopWatch = Nothing
            End If


            ' The terminal opens only once the worker has stopped, and it gets the Modbus serial
            ' port.
            If Not MyDeviceInterface.MainPageBackWorker.IsBusy Then
                With modBUS
                    Dim terminalForm As frmTERMINAL
                    terminalForm = New frmTERMINAL(.SerialPort)
                    terminalForm.ShowDialog(Me)
                    terminalForm.Dispose()
                    terminalForm = Nothing

                    ' Once the terminal closes, the worker is started again, even if it was idle
                    ' before.
                    MyDeviceInterface.MainPageBackWorker.RunWorkerAsync()
                End With
                Exit Sub
            Else
                MsgBox("Couldn't stop background communications. Aborting operation.", MsgBoxStyle.Exclamation, MYTITLE)
                Exit Sub
            End If
        ElseIf LCase(e.ClickedItem.ToString) = "modbus utility" Then

            ' Unless AmIServiceVersion is True, a password dialog guards the utility. One pwform
            ' instance is reused across retries, and Cancel disposes it and leaves.
            Dim pwform As frmPASSWORD = Nothing

            If Not AmIServiceVersion() Then


Passwordretry:
                Dim Password As String = ""

                If pwform Is Nothing Then pwform = New frmPASSWORD

                pwform.ShowDialog(Me)

                If pwform.DialogResult = DialogResult.Cancel Then
                    pwform.Dispose()
                    Exit Sub
                End If
                If pwform.DialogResult = DialogResult.OK Then

                    Password = pwform.txtPW.Text

                    ' The entry is compared with a fixed string. A match disposes the dialog and
                    ' opens the Modbus editor.
                    If Password = "<SERVICE_PASSWORD>" Then
                        pwform.Dispose()
                        ShowModbusDialog()
                        Exit Sub
                    Else

                        ' Yes jumps back to Passwordretry and shows the same dialog again. No
                        ' disposes it and leaves.
                        If MsgBox("Incorrect password. Try again?", CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question, MsgBoxStyle), MYTITLE) = MsgBoxResult.Yes Then GoTo Passwordretry

                        pwform.Dispose()
                        Exit Sub

                    End If
                End If
            Else
                ShowModbusDialog()
                Exit Sub
            End If


        End If

        'if get to here, it's a button press on the bottons menu for the registers.
        Dim Stopwatch As System.Diagnostics.Stopwatch

        ' A tool whose Label equals the item text and that names an InteractivePage opens in its
        ' own modal form. No register write is made in that case.
        For I = 0 To MyDeviceInterface.MyDeviceDescription.MainPage.Tools.Length - 1
            If MyDeviceInterface.MyDeviceDescription.MainPage.Tools(I).Label = e.ClickedItem.ToString Then
                If Not String.IsNullOrEmpty(MyDeviceInterface.MyDeviceDescription.MainPage.Tools(I).InteractivePage) Then
                    InteractiveForm = New frmMAIN_INTERACTIVE(MyDeviceInterface.MyDeviceDescription.MainPage.Tools(I))
                    InteractiveForm.ShowDialog(Me)
                    Exit Sub
                End If
            End If
        Next

        ' The Tag is a pipe-separated list. Join is field 1, and the count below checks the
        ' non-empty fields.
        Dim Join As String = e.ClickedItem.Tag

        Join = Join.Split(CChar("|"))(1)

        Dim Toggl() As String

        Toggl = e.ClickedItem.Tag.Split("|")

        Dim IsChoice As Boolean = False
        Dim NumToggl As Int32 = 0
        Dim NumRegs As Int32 = 0

        ' A non-empty field that contains "reg" counts as a toggle. "|reg 5 1|reg 6 0" gives two
        ' fields and two toggles, so it is a choice. "|reg 5 1|x" gives two fields but one toggle,
        ' so it is not.
        For I = 0 To Toggl.Count - 1

            If Toggl(I).Length > 0 Then

                If InStr(Toggl(I).ToLower, "reg") > 0 Then
                    NumToggl = NumToggl + 1
                    NumRegs = NumRegs + 1
                Else
                    NumRegs = NumRegs + 1
                End If

            End If
        Next

        If NumRegs = NumToggl And NumToggl > 1 Then IsChoice = True

        ' The loop exists so Continue While can restart the whole request after a timeout. Every
        ' path that finishes ends at Exit While.
        While True

            If IsChoice Then

                ' Each non-empty field is written in turn. The field's third space-separated token
                ' is the value, so "reg 5 1" writes 1.
                For i As Int32 = 0 To Toggl.Count - 1
                    If Not String.IsNullOrEmpty(Toggl(i)) Then
                        Dim rValue As UInt16 = GetRegNumber(Toggl(i))
                        Dim oValue As UInt16 = CUShort(Toggl(i).Split(CChar(" "))(2))

                        WritePending.WriteReg = rValue
                        WritePending.WriteValue = oValue
                        WritePending.Sender = sender
                        WritePending.Absolute = True
                        WritePending.WritePending = True

                        Stopwatch = New Stopwatch
                        Stopwatch.Restart()

                        ' Polls every 100 ms, with DoEvents, until the write flag is cleared or 8
                        ' seconds pass.
                        Do
                            System.Threading.Thread.Sleep(100)
                            Application.DoEvents()
                        Loop Until Not WritePending.WritePending Or Stopwatch.ElapsedMilliseconds > 8000

                        ' On timeout, No abandons the request. Yes waits 200 ms and restarts from
                        ' the first field, so writes that already succeeded are sent again.
                        If Stopwatch.ElapsedMilliseconds > 8000 Then
                            Stopwatch.Stop()
                            Stopwatch = Nothing

                            If MsgBox("Operation timed-out. Would you like to try again?", CType(MsgBoxStyle.YesNo + MsgBoxStyle.Critical, MsgBoxStyle), MYTITLE) = MsgBoxResult.No Then
                                Exit While
                            End If
                            System.Threading.Thread.Sleep(200)
                            Continue While

                        End If
                        Stopwatch.Stop()
                        Stopwatch = Nothing
                        ' Leaves a 200 ms gap before the next field's write is raised.
                        System.Threading.Thread.Sleep(200)

                    End If
                Next


            Else
                ' A Join field containing "reg" while the button reads "modbus" asks for a typed
                ' value. The register number is token 1 of Join.
                If InStr(LCase(Join), "reg") And LCase(btnTOOLS.Text) = "modbus" Then 'numeric entry.

                    ' The text between parentheses in the item caption prefills the box. The
                    ' password dialog is reused with visible characters and placed just under
                    ' btnTOOLS.
                    Dim VarDescription As String = PickStringBetween("(", ")", e.ClickedItem.ToString)
                    Dim InvalidEntry As Boolean = False
                    Dim RegNum As UInt16 = CUShort(Join.Split(CChar(" "))(1))

                    Dim pwform As New frmPASSWORD
                    pwform.txtPW.PasswordChar = Nothing
                    pwform.lblTITLE.Text = "Register edit"
                    pwform.lblDESCRIPTION.Text = "Enter the new value for register " & RegNum
                    pwform.txtPW.Text = VarDescription
                    pwform.StartPosition = FormStartPosition.Manual
                    pwform.Location = btnTOOLS.PointToScreen(New Point(0, btnTOOLS.Height))
                    pwform.ShowDialog(Me)

                    If pwform.DialogResult = DialogResult.Cancel Then
                        pwform.Dispose()
                        Exit Sub
                    End If
                    Dim Tx As String = ""
                    If pwform.DialogResult = DialogResult.OK Then
                        Tx = pwform.txtPW.Text
                    End If
                    pwform.Dispose()
                    pwform = Nothing

                    ' An empty entry is ignored silently. Text that is not a UInt16, such as
                    ' "70000" or "-1", shows the warning and nothing is written.
                    If Tx Is Nothing Or Tx.Length = 0 Then
                        Exit Sub
                    End If

                    If Not Tx Is Nothing Then
                        Dim Value As UInt16
                        If UInt16.TryParse(Tx, Value) Then
                            InvalidEntry = False
                        Else
                            InvalidEntry = True
                        End If
                    End If
                    If InvalidEntry Then
                        MsgBox("Invalid or no value entered." & vbCr & "Write will be ignored.", MsgBoxStyle.Exclamation, MYTITLE)
                        Exit Sub
                    End If

                    Dim oValue As UInt16 = Convert.ToUInt16(Tx)

                    WritePending.WriteReg = RegNum
                    WritePending.WriteValue = oValue
                    WritePending.Absolute = True

                Else

                    ' Otherwise a fixed write is built from Join: the register comes from
                    ' GetRegNumber, the value from token 2 and an optional mask from token 4. "reg
                    ' 5 1" has no token 4, so the lookup throws and the write is marked Absolute.
                    Dim rValue As UInt16 = GetRegNumber(Join)

                    Dim oValue As UInt16 = CUShort(Join.Split(CChar(" "))(2))

                    Try
                        Dim WriteMP As UInt16 = CUShort(Join.Split(CChar(" "))(4))

                        WritePending.WriteMask = WriteMP
                        WritePending.Absolute = False

                    Catch ex As Exception
                        WritePending.Absolute = True
                    End Try

                    WritePending.WriteReg = rValue
                    WritePending.WriteValue = oValue

                End If

                ' The flag is raised last, once register and value are set. menuTOOLS is disabled
                ' so no other item can overwrite this request while it is pending.
                WritePending.Sender = sender
                WritePending.WritePending = True
                menuTOOLS.Enabled = False

            End If

            Exit While



        End While

    End Sub


    ''' <summary>
    ''' Pause and Run enable each other's button, so only one is enabled at a time. Here they change
    ''' only the buttons and ChartMode(0).
    ''' </summary>
    Private Sub btnCHARTPAUSE_Click(sender As Object, e As EventArgs) Handles btnCHARTPAUSE.Click
        btnCHARTPAUSE.Enabled = False
        btnCHARTRUN.Enabled = True
        ChartMode(0) = "Paused"
        UpdateChartStatusDescription()
    End Sub

    Private Sub btnCHARTRUN_Click(sender As Object, e As EventArgs) Handles btnCHARTRUN.Click
        btnCHARTRUN.Enabled = False
        btnCHARTPAUSE.Enabled = True
        ChartMode(0) = "Running"
        UpdateChartStatusDescription()

    End Sub

    Private Sub SplitContainer1_Paint(sender As Object, e As PaintEventArgs) Handles SplitContainer1.Paint

    End Sub


    Private Sub Item1ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Item1ToolStripMenuItem.Click

    End Sub

    Private Sub menuTOOLS_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles menuTOOLS.Opening

    End Sub

    ''' <summary>
    ''' This handler is the one wired to btnZOOMOUT.Click.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles btnZOOMOUT.Click
        graphMAIN.ZoomOut()
    End Sub


    ''' <summary>
    ''' ZoomNormal raises ZoomedNormal, whose handler resets ZoomCount and the status.
    ''' </summary>
    Private Sub btnZOOM100_Click(sender As Object, e As EventArgs) Handles btnZOOM100.Click
        MainForm.graphMAIN.ZoomNormal()
    End Sub

    Private Sub gridLIVE_CellContentClick_1(sender As Object, e As DataGridViewCellEventArgs) Handles gridLIVE.CellContentClick

    End Sub

    ''' <summary>
    ''' Shows the help cursor only over a data cell that has tooltip text. Header cells, whose row
    ''' or column index is -1, are excluded.
    ''' </summary>
    Private Sub gridLIVE_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles gridLIVE.CellMouseEnter
        If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 AndAlso Not String.IsNullOrEmpty(gridLIVE(e.ColumnIndex, e.RowIndex).ToolTipText) Then
            gridLIVE.Cursor = Cursors.Help

        Else
            gridLIVE.Cursor = Cursors.Default
        End If

    End Sub

    Private Sub gridLIVE_CellMouseLeave(sender As Object, e As DataGridViewCellEventArgs) Handles gridLIVE.CellMouseLeave

    End Sub

    Private Sub gridLIVE_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles gridLIVE.CellPainting


    End Sub

    Private Sub gridLIVE_ColumnAdded(sender As Object, e As DataGridViewColumnEventArgs) Handles gridLIVE.ColumnAdded

    End Sub

    ''' <summary>
    ''' A click on the split container gives keyboard focus to the live grid.
    ''' </summary>
    Private Sub SplitContainer1_MouseClick(sender As Object, e As MouseEventArgs) Handles SplitContainer1.MouseClick
        gridLIVE.Focus()
    End Sub

End Class
