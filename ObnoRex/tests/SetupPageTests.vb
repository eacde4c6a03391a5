Imports System.IO
Imports System.Reflection

''' <summary>
''' Setup pages of the shipped hygrometer against the Modbus RTU stand-in on a socat pty pair.
''' </summary>
Public Class SetupPageTests
    Implements IDisposable

    Private ReadOnly Dev As New StandIn(44, "rtu", "--tcp 15045")
    Private ReadOnly Forms As New List(Of Form)

    Public Sub New()
        MyTheme = New Theme
        MySerialMethod = SerialMethod.SERIAL
        MyDeviceInterface.MyDeviceDescription = Nothing
        Assert.True(MyXML.ReadXML(Path.Combine(StandIn.Root, "ObnoRex", "src", "Devices", "hygrometer_mh1.xml"), MyDeviceInterface.MyDeviceDescription))
        Assert.Equal(classModBUSV2.ErrCode.OK, MyDeviceInterface.Connect(Dev.Port, 1))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In Forms : f.Dispose() : Next
        MyDeviceInterface.Disconnect()
        Dev.Dispose()
    End Sub

    <Fact>
    Public Sub SettingsPageAppliesTextBoxComboAndButton()
        Dev.Send("set 23 0")
        Dim f = ViaHub(0)
        Dim alarm As TextBox = f.ToolPanel.GetControlFromPosition(2, 1)
        alarm.Text = "45.5"
        ' Only the edited value is written, and the page reads back
        Assert.Equal({"20 = 455"}, Writes(Sub() StandIn.Answer(Sub() f.btnAPPLY.PerformClick())))
        Assert.Equal("45.5", f.ToolPanel.GetControlFromPosition(1, 1).Text)
        Assert.Equal("Values applied and read back OK", f.statusLABEL.Text)
        CType(f.ToolPanel.GetControlFromPosition(2, 4), ComboBox).SelectedIndex = 1
        Assert.Equal({"23 = 1"}, Writes(Sub() StandIn.Answer(Sub() f.btnAPPLY.PerformClick())))

        ' Out of the input's limits: refused with the code's message, nothing written
        alarm.Text = "150"
        Assert.Contains("more than the maximum of 100", StandIn.Answer(Sub() f.btnAPPLY.PerformClick()))
        Assert.Equal(455, CInt(Regs(20, 1)(0)))

        ' The button writes its value after the confirmation
        Assert.Contains("Clear alarms set successfully", StandIn.Answer(Sub() CType(f.ToolPanel.GetControlFromPosition(2, 5), Button).PerformClick()))
        Assert.Equal(0, CInt(Regs(8, 1)(0)))
    End Sub

    <Fact>
    Public Sub CalibrationTableCellIsWrittenToTheBlockShown()
        Dim f = ViaHub(1)
        Assert.Equal("13.1", GetCell(1, 2, f.gridTABLE))
        ' Six points in blocks of three: Forward stops at the second block
        f.btnSTEPFORWARD.PerformClick()
        Assert.False(f.btnSTEPFORWARD.Enabled)
        Assert.Equal({"13.7", "14.0"}, {GetCell(1, 2, f.gridTABLE), GetCell(2, 2, f.gridTABLE)})
        f.gridTABLE(1, 2).Value = "55.5"
        Assert.Equal({"37 = 555"}, Writes(Sub() StandIn.Answer(Sub() f.btnAPPLY.PerformClick())))
        Assert.Equal("55.5", GetCell(1, 2, f.gridTABLE))
    End Sub

    <Fact>
    Public Sub TableCellGoesOverTcpOnTcpLink()
        Dim f = OpenPage(1)
        Dim Was = winTECHForm
        winTECHForm = New frmWINTECH
        Try
            Assert.Equal(classModBUSV2.ErrCode.OK, winTECHForm.ConnectTCP(1, "127.0.0.1", 15045))
            MyDeviceInterface.Disconnect()
            MySerialMethod = SerialMethod.TCPIP
            Assert.Equal(classModBUSV2.ErrCode.OK, Invoke(f, "WriteTableValue", "55.5", "Reg(31).A1"))
            Assert.Equal(555, CInt(Regs(31, 1)(0)))
        Finally
            MySerialMethod = SerialMethod.SERIAL
            winTECHForm.Disconnect()
            winTECHForm.Dispose()
            winTECHForm = Was
        End Try
    End Sub

    <Fact>
    Public Sub FloatAndTablePagingRules()
        Dim f = OpenPage(1)
        ' 1.1 is &H3F8CCCCD: the high word goes to Regnum, the low word to Regnum + 1
        Assert.Equal(classModBUSV2.ErrCode.OK, Invoke(f, "WriteTextValue", "1.1|40|FLOATB0B1_STARTDECR|0|100||", New UShort(99) {}, 0))
        Assert.Equal(New UShort() {&H3F8C, &HCCCD}, Regs(40, 2))
        ' A type looked up at write time: a high byte keeps the register's low byte
        Dim D = MyDeviceInterface.MyDeviceDescription
        D.LookupValues = D.LookupValues.Append(New UASInterface.LookupValue With {.Name = "VariableLetter", .LogicType = UASInterface.LogicBuild.EXCLUSIVE,
            .Logic = {New UASInterface.LookupValueLogic With {.LogicOperator = UASInterface.LogicOperator.NONE, .Relation = "equals", .ReturnValue = "AH"}}}).ToArray
        MyDeviceInterface.MyDeviceDescription = D
        Dim Cache(99) As UShort
        Cache(41) = &H3456
        Assert.Equal(classModBUSV2.ErrCode.OK, Invoke(f, "WriteTextValue", "18|41|VariableLetter|0|255||", Cache, 0))
        Assert.Equal(New UShort() {&H1256}, Regs(41, 1))

        ' Whole-table writes go out in pages of at most 60 registers
        Assert.Equal({"60..60 = 7"}, WriteAll(f, {"Reg(60).RWALL"}, {"7"}))
        Dim w = WriteAll(f, {"Reg(100).RWALL", "Reg(160).RWALL"}, {"1", "2"})
        Assert.Equal({"100..159", "160..160 = 2"}, {w(0).Split(" "c)(0), w(1)})

        ' A table rule compares only the rows it names: row 3 lies outside rows 1-2 and may be lower
        f.DrawTable(New UASInterface.Input With {.TableColumnHeaders = {"", "v"}, .TableRowHeaders = {"a", "b", "c"}, .TableColumnCells = {New String() {"Reg(60).A1", "Reg(61).A1", "Reg(62).A1"}}}, False)
        For r = 1 To 3 : f.gridTABLE(1, r).Value = CStr({1, 2, 0}(r - 1)) : Next
        Assert.True(Invoke(f, "checkTable", "col1(rows=1-2,max=10,min=0,ascending,dif=5,mindif=0)", New List(Of String)))

        ' An Easidew calibration table shows its row headers in °F when °F is chosen
        Dim WasCorF = Global.ObnoRex.My.Settings.CorF
        Try
            Global.ObnoRex.My.Settings.CorF = "°F"
            MyDeviceInterface.MyDeviceDescription.SpecialFunction = "softwarecorf"
            MyDeviceInterface.MyDeviceDescription.DeviceName = "Easidew"
            f.lblTITLE.Text = "Sensor calibration"
            f.DrawTable(New UASInterface.Input With {.TableColumnHeaders = {"", "v"}, .TableRowHeaders = {"20"}, .TableColumnCells = {New String() {"Reg(60).A1"}}}, False)
            Assert.Equal("68.0", GetCell(0, 1, f.gridTABLE))
        Finally
            Global.ObnoRex.My.Settings.CorF = WasCorF
        End Try
    End Sub

    Private Function WriteAll(f As SetupForm, Cells() As String, Values() As String) As String()
        f.DrawTable(New UASInterface.Input With {.TableColumnHeaders = {"", "v"}, .TableRowHeaders = Values, .TableColumnCells = {Cells}, .WriteAll = True}, False)
        For r = 1 To Values.Length : f.gridTABLE(1, r).Value = Values(r - 1) : Next
        Return Writes(Sub() Assert.True(Invoke(f, "WriteAllTable")))
    End Function

    ''' <summary>Opens setup page Index from its tile on the hub, which reads it.</summary>
    Private Function ViaHub(Index As Integer) As SetupForm
        Dim Hub As New frmOPTIONS
        Forms.Add(Hub)
        Hub.Show()
        ' Tile 0 is the main page.
        CType(Hub.flowMENU.Controls(Index + 1), ObnoRex.MenuItem).MyButton.PerformClick()
        Dim f = Application.OpenForms.OfType(Of SetupForm).Last
        Forms.Add(f)
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>The writes the stand-in logs while Act runs, as "reg = value".</summary>
    Private Function Writes(Act As Action) As String()
        Dim Mark = Dev.Said().Length
        Act()
        Return Dev.Said().Substring(Mark).Split({vbLf}, StringSplitOptions.None).Where(Function(l) l.Contains(" write ")).Select(Function(l) l.Substring(l.IndexOf(" write ") + 7)).ToArray
    End Function

    Private Function OpenPage(Index As Integer) As SetupForm
        Dim Page = MyDeviceInterface.MyDeviceDescription.SetupPages(Index)
        Dim f As New SetupForm With {.PageIndex = Index, .PageType = Page.Type, .Tag = Page.PageName}
        Forms.Add(f)
        f.BuildPage(MyDeviceInterface.MyDeviceDescription.SetupPages, Page.PageName)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Private Shared Function Invoke(f As SetupForm, Name As String, ParamArray Args() As Object) As Object
        Return GetType(SetupForm).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Args)
    End Function

    ''' <summary>The stand-in's registers, asked on its standard input.</summary>
    Private Function Regs(Start As Integer, Count As Integer) As UShort()
        Dim Line = Dev.Send("get " & Start & " " & Count, "[" & Start & "]=")
        Line = Line.Substring(Line.IndexOf("[" & Start & "]="))
        Return Line.Split(" "c).Select(Function(w) CUShort(w.Split("="c)(1))).ToArray
    End Function

End Class
