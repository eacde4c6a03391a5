Imports System.IO
Imports System.Reflection
Imports System.Threading

''' <summary>The Modbus RTU stand-in on a socat pty pair (/dev/ttyS36 for the program, ttyS37 for it).</summary>
Public Class MainPageRig
    Inherits StandIn
    ''' <summary>
    ''' Passes 36 and "rtu" to StandIn. Because MainPageTests takes this class as an xUnit class
    ''' fixture, one rig is built for the whole test class and handed to every test, so register
    ''' values set by one test remain until another sets them again.
    ''' </summary>
    Public Sub New()
        MyBase.New(36, "rtu")
    End Sub
End Class

''' <summary>Hands the acquisition worker's callbacks to the test thread, which pumps them.</summary>
Friend Class TestUiContext
    Inherits SynchronizationContext
    ''' <summary>
    ''' Callbacks go through this hidden control's message queue, so they run on the thread that
    ''' created it, and only while that thread pumps messages.
    ''' </summary>
    Private ReadOnly C As New Control
    Public Sub New()
        ' Reading Handle creates the window handle here, on the constructing thread, because
        ' BeginInvoke and Invoke need one to exist.
        Dim H = C.Handle
    End Sub
    ''' <summary>
    ''' Queues the callback and returns at once; it runs the next time the test thread pumps.
    ''' </summary>
    Public Overrides Sub Post(d As SendOrPostCallback, state As Object)
        C.BeginInvoke(d, state)
    End Sub
    ''' <summary>
    ''' Blocks the calling worker until the test thread pumps and runs the callback.
    ''' </summary>
    Public Overrides Sub Send(d As SendOrPostCallback, state As Object)
        C.Invoke(d, state)
    End Sub
    ''' <summary>
    ''' Returns the same instance, so every copy posts through the one control and thread.
    ''' </summary>
    Public Overrides Function CreateCopy() As SynchronizationContext
        Return Me
    End Function
End Class

''' <summary>
''' The main page of the shipped hygrometer opened from the hub's tile, reading the stand-in
''' through the program's own acquisition worker.
''' </summary>
Public Class MainPageTests
    Implements IClassFixture(Of MainPageRig)
    Private ReadOnly Rig As MainPageRig
    ''' <summary>
    ''' The test output folder, where the Theme and Devices folders are read from.
    ''' </summary>
    Private ReadOnly Base As String = AppDomain.CurrentDomain.BaseDirectory

    Public Sub New(Rig As MainPageRig)
        Me.Rig = Rig
    End Sub

    ''' <summary>The main grid's value for a description (grid row 0 is the header).</summary>
    Private Function Value(Name As String) As String
        ' Scans every row and compares column 0 with Name. It returns Nothing when no row matches,
        ' so a Pump condition built on it stays false until the row appears.
        For Each R As DataGridViewRow In MainForm.gridLIVE.Rows
            If CStr(R.Cells(0).Value) = Name Then Return CStr(R.Cells(1).Value)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Opens the main page against the rig and waits for the first reading before running Body. The
    ''' Finally block stops the worker before disconnecting and restores the previous context, so
    ''' the next test starts with no polling page left over.
    ''' </summary>
    Private Sub WithMainPage(Body As Action)
        ' Saved so the Finally block can put it back.
        Dim OldCtx = SynchronizationContext.Current
        ThemeFolder = Path.Combine(Base, "Theme")
        ' The theme is loaded before any form is built.
        MyTheme = getTheme(Path.Combine(ThemeFolder, "theme.xml"))
        MySerialMethod = SerialMethod.SERIAL
        Assert.True(MyXML.ReadXML(Path.Combine(Base, "Devices", "hygrometer_mh1.xml"), MyDeviceInterface.MyDeviceDescription))
        ' Connects to slave address 1 on the rig's port and must report OK before the page is
        ' opened.
        Assert.Equal(classModBUSV2.ErrCode.OK, MyDeviceInterface.Connect(Rig.Port, 1))
        ' Seeds the device before the worker starts, so the first reading is known. Register 1 =
        ' 125 shows as "12.5" and 2 = 231 as "23.1", while registers 20 and 21 supply the 450 and
        ' 60 that the alarm-settings tool reads.
        For Each L In {"set 1 125", "set 2 231", "set 3 456", "setf 4 101.3", "set 6 0", "set 7 0", "set 8 5", "set 20 450", "set 21 60"} : Rig.Send(L) : Next
        ' Installed before the hub and main page are built, so the worker they start reports back
        ' through TestUiContext to this thread, where StandIn.Pump runs the callbacks.
        SynchronizationContext.SetSynchronizationContext(New TestUiContext)
        Try
            ' Cleared so the tile click builds a fresh main page, and the expanded-view test can
            ' check that no view has been opened yet.
            MainForm = Nothing
            expandedForm = Nothing
            OptionsForm = New frmOPTIONS
            OptionsForm.Show()
            ' The hub's first tile is the main page.
            CType(OptionsForm.flowMENU.Controls(0), ObnoRex.MenuItem).MyButton.PerformClick()
            ' Pumps until the seeded dew point is in the grid; if that never happens, the
            ' assertion fails with the given message.
            Assert.True(StandIn.Pump(Function() Value("Dew point") = "12.5"), "no reading reached the grid")
            Body()
        Finally
            ' Acquisition is stopped before Disconnect, so the worker does not poll a closed port.
            If MainForm IsNot Nothing Then MainForm.StopMainAcquisition() : MainForm.Hide()
            OptionsForm.Hide()
            MyDeviceInterface.Disconnect()
            expandedForm = Nothing
            SynchronizationContext.SetSynchronizationContext(OldCtx)
        End Try
    End Sub

    <Fact>
    Public Sub MainPage_ShowsReadingsInGridAndChart_AndFollowsTheDevice()
        WithMainPage(
            Sub()
                ' Pressure comes from a float register and is shown with two decimals, while the
                ' multi-value Alarms row shows a prompt instead of its values.
                Assert.Equal({"23.1", "45.6", "101.30", "OK", "<< Double click to view >>"},
                             {Value("Temperature"), Value("Relative humidity"), Value("Pressure"), Value("Status"), Value("Alarms")})
                ' The chart's data, as chart options saves it: one column per charted property.
                Dim F As String = Path.GetTempFileName
                ' The chart may not hold a point yet, so the save is repeated until a row carries
                ' all four values, "#"-separated after the time.
                Assert.True(StandIn.Pump(Function()
                                     MainForm.graphMAIN.SaveToTextFile(F, False, 2, "HH:mm:ss", "#")
                                     Return File.ReadAllText(F).Contains("#12.50#23.10#45.60#101.30")
                                 End Function), "no chart point")
                ' The header row names the charted properties in chart order, joined by "#".
                Assert.StartsWith("Date Time#Dew point#Temperature#Relative humidity#Pressure", File.ReadAllText(F))
                File.Delete(F)
                ' Register 1 going from 125 to 150 must reach the grid as "15.0" without reopening
                ' the page.
                Rig.Send("set 1 150")
                Assert.True(StandIn.Pump(Function() Value("Dew point") = "15.0"))
                ' A table with no rows leaves the header row alone.
                Dim Empty As New DataTable
                For Each C In {"Description", "Value", "Unit", "Status", "Notes"} : Empty.Columns.Add(C) : Next
                MainForm.FillDataTableManually(Empty)
                ' Only the header row is left, so the earlier reading rows were cleared.
                Assert.Equal(1, MainForm.gridLIVE.RowCount)
            End Sub)
    End Sub

    <Fact>
    Public Sub ChartOptionsClose_LeavesTheStoredChartSettings()
        ' StandIn.WithBlankSettings hands the body the path of the settings file to compare.
        StandIn.WithBlankSettings(
            Sub(Settings)
                ' A snapshot of the file before the chart options are touched.
                Dim Before = File.ReadAllText(Settings)
                Assert.True(MyXML.ReadXML(Path.Combine(Base, "Devices", "s4000.xml"), MyDeviceInterface.MyDeviceDescription))
                MainForm = New FormMAIN
                ' InitChart is called before Show, as the main page needs its chart built from the
                ' device description.
                MainForm.InitChart(MyDeviceInterface.MyDeviceDescription)
                MainForm.Show()
                ' This is no service build, so there is no "use settings" box to tick.
                ChartOptionsForm.Show()
                ' A changed span, which Close must not write to the settings file.
                ChartOptionsForm.updownXSPAN.Value = 5
                ChartOptionsForm.btnCLOSE.PerformClick()
                ChartOptionsForm.Hide()
                MainForm.Hide()
                ' A byte-for-byte comparison, so any saved setting fails the test.
                Assert.Equal(Before, File.ReadAllText(Settings))
            End Sub)
    End Sub

    <Fact>
    Public Sub LayoutDevice_ReadingGoesToItsLayoutCell()
        ThemeFolder = Path.Combine(Base, "Theme")
        MyTheme = getTheme(Path.Combine(ThemeFolder, "theme.xml"))
        ' No connection or worker is used here; readings are formatted by hand and passed to the
        ' page directly.
        Assert.True(MyXML.ReadXML(Path.Combine(Base, "Devices", "s4000.xml"), MyDeviceInterface.MyDeviceDescription))
        Dim D = MyDeviceInterface.MyDeviceDescription
        ' Twenty zeroed registers, so only register 0 changes between readings.
        Dim Regs(19) As UShort
        ' Formats the registers and hands them to the main page as the acquisition worker does.
        Dim Receive = Sub(DewPointHighWord As UShort)
                          Regs(0) = DewPointHighWord ' dew point as a float, high word first
                          ' Resized on every call to one slot per device property.
                          ReDim D.FormattedOutputValues(UBound(D.DeviceProperties))
                          For i = 0 To UBound(D.DeviceProperties)
                              D.FormattedOutputValues(i) = MyDeviceInterface.GetFormattedProperty(D.DeviceProperties(i), Regs, D, 1)
                          Next
                          MyDeviceInterface.MyDeviceDescription = D
                          ' Calls the page's private receive method by reflection, with an empty
                          ' table and no strings, as the worker would deliver a reading.
                          GetType(FormMAIN).GetMethod("MainAcquisitionReceived", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(MainForm, {D, New DataTable, New String() {}})
                      End Sub
        MainForm = New FormMAIN
        MainForm.InitChart(D)
        MainForm.Show()
        Try
            ' Layout rows 0 to 4 are all there before the first reading.
            Assert.Equal(5, MainForm.gridLIVE.RowCount)
            ' 0x4120 with a zero low word is the float 0x41200000: sign 0, exponent 130 − 127 = 3,
            ' mantissa 1.25, giving 1.25 × 8 = 10.0.
            Receive(&H4120) ' 10.0
            ' Layout "1:0,0": label, value and unit of property 1 from grid column 0 of row 0.
            Assert.Equal({"Dew point", "10.0", "°C"}, {0, 1, 2}.Select(Function(c) CStr(MainForm.gridLIVE.Item(c, 0).Value)))
            ' Mono draws a cell's text only in a row at least 4 px taller than its font.
            Assert.True(MainForm.gridLIVE.Rows(0).Height >= MainForm.gridLIVE.Columns(1).DefaultCellStyle.Font.Height + 4)
            ' A value that grows widens its column, so it is not cut short.
            Receive(&HC1A0) ' -20.0
            Assert.Equal("-20.0", CStr(MainForm.gridLIVE.Item(1, 0).Value))
            ' The column must be at least as wide as the cell's preferred width for the new text.
            Assert.True(MainForm.gridLIVE.Columns(1).Width >= MainForm.gridLIVE.Item(1, 0).PreferredSize.Width)
        Finally
            MainForm.Hide()
        End Try
    End Sub

    <Fact>
    Public Sub ConnectWindow_NameTypedAfterAnIpAddressKeepsItsFirstCharacter()
        Using F As New frmCONNECT3
            ' Fills the first and last IP fields before the name is typed.
            F.txtIP1.Text = "127" : F.txtIP4.Text = "1"
            ' Typing a name clears the IP fields, but the single character typed must survive.
            F.txtPCNAME.Text = "l"
            Assert.Equal({"l", "", ""}, {F.txtPCNAME.Text, F.txtIP1.Text, F.txtIP4.Text})
            ' Typing into an IP field clears the name in turn.
            F.txtIP1.Text = "1"
            Assert.Equal({"", "1"}, {F.txtPCNAME.Text, F.txtIP1.Text})
        End Using
    End Sub

    <Fact>
    Public Sub Logging_AppendsTheShownReadings_AndStops()
        WithMainPage(
            Sub()
                Dim F As String = Path.GetTempFileName
                ' Only a free name is wanted; deleting the file lets logging create it.
                File.Delete(F)
                LoggingForm = New frmLOGGING
                LoggingForm.txtFILE.Text = F
                LoggingForm.Show()
                LoggingForm.btnSTART.PerformClick()
                ' Three lines mean the header plus two logged readings.
                Assert.True(StandIn.Pump(Function() File.Exists(F) AndAlso File.ReadAllLines(F).Length >= 3))
                LoggingForm.StopLogging(False)
                Dim Lines = File.ReadAllLines(F)
                ' Pumps for 1.5 s with no condition, so any write still due after the stop gets
                ' its chance to appear.
                StandIn.Pump(Function() False, 1.5)
                Assert.Equal(Lines.Length, File.ReadAllLines(F).Length)
                ' Columns are tab-separated, with the date and time first and then each shown
                ' reading.
                Assert.Equal("Date/Time	Dew point	Temperature	Relative humidity	Pressure	Status	Alarms", Lines(0))
                ' The multi-value Alarms reading is logged as its values joined by "; ".
                Assert.EndsWith("	12.5	23.1	45.6	101.30	OK	High humidity; Sensor contamination", Lines(2))
                LoggingForm.Hide()
                File.Delete(F)
            End Sub)
    End Sub

    <Fact>
    Public Sub DoubleClickOnMultiValueRow_OpensExpandedViewWithItsValues()
        WithMainPage(
            Sub()
                ' The grid index of the Alarms row, found by its description.
                Dim Row = MainForm.gridLIVE.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = "Alarms").Index
                Dim Seen As String = Nothing
                ' The view is modal: read it and close it from a timer.
                Dim T As New System.Windows.Forms.Timer With {.Interval = 300}
                AddHandler T.Tick, Sub()
                                       ' Ticks do nothing until the expanded view is open and
                                       ' visible.
                                       If expandedForm Is Nothing OrElse Not expandedForm.Visible Then Exit Sub
                                       ' Stopped first, so the view is read only once.
                                       T.Stop()
                                       ' The view's title, then one "column1:column3" pair per
                                       ' row, all joined by "|".
                                       Seen = expandedForm.Text & "|" & String.Join("|", From r As DataGridViewRow In expandedForm.gridVIEW.Rows Select $"{r.Cells(1).Value}:{r.Cells(3).Value}")
                                       expandedForm.Close()
                                   End Sub
                ' A double click on the column headers (row -1, which Mono's grid doesn't raise) opens nothing
                GetType(FormMAIN).GetMethod("gridLIVE_CellDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(MainForm, {MainForm.gridLIVE, New DataGridViewCellEventArgs(1, -1)})
                ' Still Nothing, so the header double click opened no view.
                Assert.Null(expandedForm)
                T.Start()
                ' Raised through the grid itself, so it reaches the page's handler by its event
                ' wiring. The call returns only after the timer has closed the modal view.
                GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(MainForm.gridLIVE, {New DataGridViewCellEventArgs(1, Row)})
                T.Stop()
                Assert.Equal("Alarms - expanded view|High humidity:WARNING|Sensor contamination:CRITICAL", Seen)
            End Sub)
    End Sub

    <Fact>
    Public Sub ToolsMenuWrite_ReachesTheRegisterThroughTheWorker()
        WithMainPage(
            Sub()
                ' The Tools item is found by the start of its text.
                Dim Item = MainForm.menuTOOLS.Items.Cast(Of ToolStripItem).First(Function(i) i.Text.StartsWith("Start self-check"))
                ' Raises the menu's ItemClicked event by reflection, as a real click would.
                GetType(ToolStrip).GetMethod("OnItemClicked", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(MainForm.menuTOOLS, {New ToolStripItemClickedEventArgs(Item)})
                ' The Mode row shows "Self-check" once the write has gone through the worker and a
                ' reading has come back.
                Assert.True(StandIn.Pump(Function() Value("Mode") = "Self-check"))
                ' Rig.Said holds the rig's log of requests, which must show register 7 written
                ' with 1.
                Assert.Contains("write 7 = 1", Rig.Said())
                ' The next acquisition frees the menu for another write.
                Assert.True(StandIn.Pump(Function() MainForm.menuTOOLS.Enabled, 3))
            End Sub)
    End Sub

    <Fact>
    Public Sub InteractiveTool_ReadsAndWritesThroughTheWorker()
        WithMainPage(
            Sub()
                ' The main page's tool named "alarmsettings".
                Dim Tool = MyDeviceInterface.MyDeviceDescription.MainPage.Tools.First(Function(t) t.Name = "alarmsettings")
                MainForm.InteractiveForm = New frmMAIN_INTERACTIVE(Tool)
                Dim G = MainForm.InteractiveForm.gridITEMS
                MainForm.InteractiveForm.Show()
                ' Column 2 of rows 0 and 1 shows registers 20 and 21 once the tool's first read
                ' arrives.
                Assert.True(StandIn.Pump(Function() CStr(G.Rows(0).Cells(2).Value) = "450" AndAlso CStr(G.Rows(1).Cells(2).Value) = "60"))
                ' The edited cell is made current before its value is set.
                G.CurrentCell = G.Rows(1).Cells(2)
                G.Rows(1).Cells(2).Value = "30"
                ' Changed on the device only: the read after the write must bring it.
                Rig.Send("set 20 470")
                MainForm.InteractiveForm.btnWRITE.PerformClick()
                ' Row 0 shows the device-side 470 and row 1 the written 30, so the write was
                ' followed by a fresh read.
                Assert.True(StandIn.Pump(Function() CStr(G.Rows(0).Cells(2).Value) = "470" AndAlso CStr(G.Rows(1).Cells(2).Value) = "30"))
                Assert.Contains("write 21 = 30", Rig.Said())
                ' Typed text that is no value is refused with the form's message, and nothing is written
                Dim Said = Rig.Said().Length
                G.BeginEdit(True)
                ' Non-numeric text is typed into the open cell editor.
                G.EditingControl.Text = "abc"
                ' StandIn.Answer runs the click and captures the message it shows.
                Assert.Contains("Invalid or no value entered.", StandIn.Answer(Sub() MainForm.InteractiveForm.btnWRITE.PerformClick()))
                ' Pumps 1 s so any stray write would have time to reach the log.
                StandIn.Pump(Function() False, 1)
                Assert.DoesNotContain(" write ", Rig.Said().Substring(Said))
                MainForm.InteractiveForm.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub Terminal_SendsAndShowsText_WhileTheWorkerIsStopped()
        WithMainPage(
            Sub()
                ' The worker is stopped so the terminal alone uses the serial port.
                MainForm.StopMainAcquisition()
                Dim Term As New frmTERMINAL(UASInterface.modBUS.SerialPort)
                Term.Show()
                Term.txtTX.Text = "ver"
                Term.btnSEND.PerformClick()
                ' 76 65 72 0D are the ASCII bytes of "v", "e", "r" and a carriage return.
                Assert.True(StandIn.Pump(Function() Rig.Said().Contains("76 65 72 0D"), 5))
                ' Writes straight into the rig's device, the other end of the pair, so the text
                ' arrives as a device reply.
                Using W As New FileStream(Rig.Dev, FileMode.Open, FileAccess.Write)
                    ' Thirteen characters plus the carriage return make the 14 bytes written.
                    W.Write(Text.Encoding.ASCII.GetBytes("Optidew 36062" & vbCr), 0, 14)
                End Using
                ' The terminal shows the received carriage return as a CRLF line end.
                Assert.True(StandIn.Pump(Function() Term.txtRX.Text.Contains("Optidew 36062" & vbCrLf), 5))
                Term.Close()
            End Sub)
    End Sub

End Class
