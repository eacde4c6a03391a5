Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Setup pages of the shipped hygrometer against the Modbus RTU stand-in on a socat pty pair.
''' </summary>
Public Class SetupPageTests
    Implements IDisposable

    Private ReadOnly Root As String = FindRoot(AppDomain.CurrentDomain.BaseDirectory)
    Private ReadOnly Socat, Dev As Process
    Private ReadOnly Lines As New List(Of String)
    Private ReadOnly Forms As New List(Of Form)

    Public Sub New()
        Socat = Start("socat", "pty,raw,echo=0,link=/dev/ttyS44 pty,raw,echo=0,link=/dev/ttyS45")
        WaitFor(Function() File.Exists("/dev/ttyS45"))
        Dev = Start("mono", Directory.GetFiles(Path.Combine(Root, "stubs", "Devices", "bin"), "Devices.exe", SearchOption.AllDirectories)(0) & " rtu /dev/ttyS45 --tcp 15045")
        WaitFor(Function() Said().Contains("running"))
        MyTheme = New Theme
        MySerialMethod = SerialMethod.SERIAL
        MyDeviceInterface.MyDeviceDescription = Nothing
        Assert.True(MyXML.ReadXML(Path.Combine(Root, "001_ObnoRex", "src", "Devices", "hygrometer_mh1.xml"), MyDeviceInterface.MyDeviceDescription))
        Assert.Equal(classModBUSV2.ErrCode.OK, MyDeviceInterface.Connect("/dev/ttyS44", 1))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In Forms : f.Dispose() : Next
        MyDeviceInterface.Disconnect()
        For Each p In {Dev, Socat}
            ' SIGTERM lets socat remove its /dev links
            If Not p.HasExited Then Process.Start("kill", p.Id.ToString).WaitForExit()
            If Not p.WaitForExit(3000) Then p.Kill()
        Next
    End Sub

    <Fact>
    Public Sub SettingsPageAppliesTextBoxComboAndButton()
        Dim f = OpenPage(0)
        f.RefreshProperties(True)
        Dim alarm As TextBox = f.ToolPanel.GetControlFromPosition(2, 1)
        alarm.Text = "45.5"
        CType(f.ToolPanel.GetControlFromPosition(2, 4), ComboBox).SelectedIndex = 1
        Answer(Sub() f.btnAPPLY.PerformClick())
        Assert.Equal(New UShort() {455, 121, 122, 1}, Regs(20, 4))
        Assert.Equal("45.5", f.ToolPanel.GetControlFromPosition(1, 1).Text)
        Assert.Equal("Values applied and read back OK", f.statusLABEL.Text)

        ' Out of the input's limits: refused with the code's message, nothing written
        alarm.Text = "150"
        Assert.Contains("more than the maximum of 100", Answer(Sub() f.btnAPPLY.PerformClick()))
        Assert.Equal(455, CInt(Regs(20, 1)(0)))

        ' The button writes its value after the confirmation
        Assert.Contains("Clear alarms set successfully", Answer(Sub() CType(f.ToolPanel.GetControlFromPosition(2, 5), Button).PerformClick()))
        Assert.Equal(0, CInt(Regs(8, 1)(0)))
    End Sub

    <Fact>
    Public Sub CalibrationTableCellIsWritten()
        Dim f = OpenPage(1)
        f.RefreshProperties()
        Assert.Equal("13.1", GetCell(1, 2, f.gridTABLE))
        f.gridTABLE(1, 2).Value = "55.5"
        Answer(Sub() f.btnAPPLY.PerformClick())
        Assert.Equal(New UShort() {130, 555, 132}, Regs(30, 3))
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

        ' Whole-table writes go out in pages of at most 60 registers
        Assert.Equal({"60..60 = 7"}, WriteAll(f, {"Reg(60).RWALL"}, {"7"}))
        Dim w = WriteAll(f, {"Reg(100).RWALL", "Reg(160).RWALL"}, {"1", "2"})
        Assert.Equal({"100..159", "160..160 = 2"}, {w(0).Split(" "c)(0), w(1)})
    End Sub

    Private Function WriteAll(f As SetupForm, Cells() As String, Values() As String) As String()
        f.DrawTable(New UASInterface.Input With {.TableColumnHeaders = {"", "v"}, .TableRowHeaders = Values, .TableColumnCells = {Cells}, .WriteAll = True}, False)
        For r = 1 To Values.Length : f.gridTABLE(1, r).Value = Values(r - 1) : Next
        Dim Mark = Said().Length
        Assert.True(Invoke(f, "WriteAllTable"))
        Return Said().Substring(Mark).Split({vbLf}, StringSplitOptions.None).Where(Function(l) l.Contains(" write ")).Select(Function(l) l.Substring(l.IndexOf(" write ") + 7)).ToArray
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

    ''' <summary>Runs Act, answering each message box it opens with Yes; returns their texts.</summary>
    Private Function Answer(Act As Action) As String
        Dim Texts As String = ""
        Dim t As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each m In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList
                                   For Each fi In m.GetType.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(String))
                                       Texts &= fi.GetValue(m) & vbLf
                                   Next
                                   m.DialogResult = DialogResult.Yes
                               Next
                           End Sub
        t.Start()
        Act()
        t.Dispose()
        Return Texts
    End Function

    ''' <summary>The stand-in's registers, asked on its standard input.</summary>
    Private Function Regs(Start As Integer, Count As Integer) As UShort()
        Dim Mark = Said().Length
        Dev.StandardInput.WriteLine("get " & Start & " " & Count)
        WaitFor(Function() Said().IndexOf("[" & Start & "]=", Mark) >= 0)
        Dim Line = Said().Substring(Said().IndexOf("[" & Start & "]=", Mark)).Split({vbLf}, StringSplitOptions.None)(0)
        Return Line.Split(" "c).Select(Function(w) CUShort(w.Split("="c)(1))).ToArray
    End Function

    Private Function Said() As String
        SyncLock Lines
            Return String.Join(vbLf, Lines) & vbLf
        End SyncLock
    End Function

    Private Function Start(Exe As String, Args As String) As Process
        Dim p As New Process With {.StartInfo = New ProcessStartInfo(Exe, Args) With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}}
        AddHandler p.OutputDataReceived, Sub(s, e)
                                             SyncLock Lines
                                                 If e.Data IsNot Nothing Then Lines.Add(e.Data)
                                             End SyncLock
                                         End Sub
        p.Start()
        p.BeginOutputReadLine()
        Return p
    End Function

    Private Shared Sub WaitFor(Cond As Func(Of Boolean))
        Dim Until = DateTime.Now.AddSeconds(10)
        Do Until Cond()
            Assert.True(DateTime.Now < Until, "timed out")
            Thread.Sleep(50)
        Loop
    End Sub

    Private Shared Function FindRoot(Dir As String) As String
        Do Until Directory.Exists(Path.Combine(Dir, "stubs"))
            Dir = Path.GetDirectoryName(Dir.TrimEnd("/"c))
        Loop
        Return Dir
    End Function

End Class
