''' <summary>
''' The program's shared state: the one live device interface, the open forms, the theme and the
''' helpers that the forms and classes share.
''' </summary>
Public Module moduleGLOBAL

    Public MyDeviceInterface As New UASInterface
    Public MyXML As New classXMLReader
    Public MyUserSettings As New classAppSettingsFile
    Public MainForm As FormMAIN
    Public OptionsForm As New frmOPTIONS
    Public LoggingForm As New frmLOGGING
    Public MqttForm As frmMQTT
    Public ChartOptionsForm As frmCHARTOPTIONS
    Public aboutForm As frmABOUT
    Public modBusEdit As frmmodBusEdit
    Public expandedForm As frmVIEWEXPANDED
    Public winTECHForm As frmWINTECH
    Public ProfilingForm As frmPROFILING
    Public DigIO As classDIO
    Public OldOptidew As classOPTIDEW
    Public s4000 As classS4000RS

    Public MyTheme As Theme
    Public ThemeFolder As String = IO.Path.Combine(Application.StartupPath, "Theme")
    Public Dpi As Integer = 96
    Public ChosenDeviceImage As Image
    Public MySerialMethod As SerialMethod = SerialMethod.SERIAL
    Public LOGBLOCK As Int16 = 0
    Public ChartSettings As ChartSetting

    Public Enum SerialMethod
        SERIAL
        TCPIP
    End Enum

    Public Structure ChartSetting
        Dim xAutoScroll As Boolean
        Dim xAutoScale As Boolean
        Dim yAutoScale As Boolean
        Dim xSpan As Double
        Dim yMax As Double
        Dim yMin As Double
        Dim updateRate As Double
        Dim legendPosition As String
    End Structure

    ''' <summary>The theme file's contents (theme.xml in ThemeFolder).</summary>
    Public Class Theme
        Public mainapp As New ThemeMainApp
        Public about As New ThemeAbout
        <Xml.Serialization.XmlIgnore> Public appIcon As Icon
        <Xml.Serialization.XmlIgnore> Public appLogo As Image
    End Class

    Public Class ThemeMainApp
        Public title As String
        Public icon As String
        Public logo As String
    End Class

    Public Class ThemeAbout
        Public softwarename As String
        Public softwarenumber As String
        Public weblinkdescription As String
        Public weblinkdisplay As String
        Public fullweblink As String
        Public email As String
    End Class

    ''' <summary>Message box title: the software name from the theme.</summary>
    Public ReadOnly Property MYTITLE As String
        Get
            If MyTheme Is Nothing Then Return Application.ProductName
            Return MyTheme.about.softwarename
        End Get
    End Property

    Public Function getTheme(path As String) As Theme
        Dim t As Theme
        Using sr As New IO.StreamReader(path)
            t = CType(New Xml.Serialization.XmlSerializer(GetType(Theme), New Xml.Serialization.XmlRootAttribute("theme")).Deserialize(sr), Theme)
        End Using
        t.appIcon = New Icon(IO.Path.Combine(ThemeFolder, t.mainapp.icon))
        t.appLogo = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(IO.Path.Combine(ThemeFolder, t.mainapp.logo))))
        Return t
    End Function

    ''' <summary>
    ''' Ends the program. With ask True the user confirms first. The process ends here, so no
    ''' FormClosing handler runs again.
    ''' </summary>
    Public Sub DoExit(ask As Boolean, caller As Form)
        If ask AndAlso MsgBox("Do you want to exit?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, MYTITLE) = MsgBoxResult.No Then Exit Sub
        Try
            MyDeviceInterface.MainAcquisition(False)
            UASInterface.modBUS.Disconnect("")
        Catch ex As Exception
        End Try
        ' The VDS outputs are zeroed and the ports set to input, as ShutDownIO does for safety.
        If DigIO IsNot Nothing Then DigIO.ShutDownIO()
        AppLog("Session end", False)
        My.Settings.Save()
        Environment.Exit(0)
    End Sub

    ''' <summary>Appends a line to the program's log file; plain lines carry no time stamp.</summary>
    Public Sub AppLog(text As String, plain As Boolean)
        Try
            IO.File.AppendAllText(IO.Path.Combine(Application.StartupPath, "applog.txt"), If(plain, text, Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & text) & Environment.NewLine)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub EWriterHelp(topic As String)
        Dim HelpFile As String = IO.Path.Combine(Application.StartupPath, "help.chm")
        Try
            ' Mono's ShowHelp returns quietly when the file is missing.
            If Not IO.File.Exists(HelpFile) Then Throw New IO.FileNotFoundException(HelpFile)
            Help.ShowHelp(Nothing, HelpFile, HelpNavigator.TopicId, topic)
        Catch ex As Exception
            MsgBox("Help is not available.", MsgBoxStyle.Exclamation, MYTITLE)
        End Try
    End Sub

    Public Sub CentreForm(f As Form)
        Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
        f.StartPosition = FormStartPosition.Manual
        f.Location = New Point(area.Left + (area.Width - f.Width) \ 2, area.Top + (area.Height - f.Height) \ 2)
    End Sub

    Public Sub SetDoubleBuffered(c As Control)
        GetType(Control).GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(c, True, Nothing)
    End Sub

    ''' <summary>Each port as "description (PORT)"; callers take the name between the brackets.</summary>
    Public Function GetPortsList() As List(Of String)
        Return UASInterface.modBUS.GetPorts().OrderBy(Function(p) p).ToList
    End Function

    Public Function CompileAndRunCode(code As String, regs() As UShort, params() As String) As Object
        Return New cVBEvalProvider().Eval(code, regs, params)
    End Function

    Public Function getSHA1Hash(text As String) As String
        Using sha As New Security.Cryptography.SHA1Managed
            Return BitConverter.ToString(sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(text))).Replace("-", "").ToLower
        End Using
    End Function

    ''' <summary>The text between the first open mark and the next close mark; "" when either is missing.</summary>
    Public Function PickStringBetween(open As String, close As String, text As String) As String
        Dim i As Integer = text.IndexOf(open)
        If i < 0 Then Return ""
        i += open.Length
        Dim j As Integer = text.IndexOf(close, i)
        If j < 0 Then Return ""
        Return text.Substring(i, j - i)
    End Function

    ''' <summary>The register number of a "Reg(n)..." expression.</summary>
    Public Function GetRegNumber(text As String) As UShort
        Return CUShort(PickStringBetween("(", ")", text))
    End Function

    ''' <summary>The first run of digits in the text, e.g. 3 for "Property(3)".</summary>
    Public Function GetValueFromString(text As String) As String
        Return System.Text.RegularExpressions.Regex.Match(text, "\d+").Value
    End Function

    ''' <summary>fontSize is points, or a property's FontSize: "Small", "Normal" or "Large".</summary>
    Public Sub SetCellXY(col As Integer, row As Integer, value As Object, grid As DataGridView, fore As Color, back As Color, bold As Boolean, Optional fontSize As Object = Nothing)
        Dim cell As DataGridViewCell = grid.Item(col, row)
        Dim size As Single = grid.Font.Size
        If IsNumeric(fontSize) Then
            size = CSng(fontSize)
        ElseIf LCase(CStr(fontSize)) = "small" Then
            size -= 1
        ElseIf LCase(CStr(fontSize)) = "large" Then
            size += 3
        End If
        cell.Value = value
        cell.Style.ForeColor = fore
        cell.Style.BackColor = back
        cell.Style.Font = New Font(grid.Font.FontFamily, size, If(bold, FontStyle.Bold, FontStyle.Regular))
    End Sub

    ''' <summary>Sets a cell of the readings layout, growing the grid to reach it.</summary>
    Public Sub setcellLivereads(col As Integer, row As Integer, value As Object, grid As DataGridView)
        If grid.ColumnCount <= col Then grid.ColumnCount = col + 1
        If grid.RowCount <= row Then grid.RowCount = row + 1
        grid.Item(col, row).Value = value
    End Sub

    Public Function GetCell(col As Integer, row As Integer, grid As DataGridView) As String
        Return CStr(grid.Item(col, row).Value)
    End Function

    Public Sub FreezeBand(band As DataGridViewBand)
        band.Frozen = True
        band.ReadOnly = True
    End Sub

    ''' <summary>A number written with "." as it reads in the user's culture.</summary>
    Public Function LocaliseVal(text As String) As String
        Return CStr(Val(text))
    End Function

    Public Function DegCtoF(c As Single) As Single
        Return c * 9 / 5 + 32
    End Function

    Public Function DegFtoC(f As Single) As Single
        Return (f - 32) * 5 / 9
    End Function

    ''' <summary>Waits while the user interface keeps running.</summary>
    Public Sub DelaymS(ms As Integer)
        Dim until As Date = Now.AddMilliseconds(ms)
        While Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>y at x on the line through (xA, yA) and (xB, yB).</summary>
    Public Function LinearInterpolate(yA As Double, yB As Double, x As Double, xA As Double, xB As Double) As Double
        If xB = xA Then Return yA
        Return yA + (x - xA) * (yB - yA) / (xB - xA)
    End Function

    Private Function DeviceName() As String
        Return LCase(If(MyDeviceInterface.MyDeviceDescription.DeviceName, ""))
    End Function

    Public Function AmIOldOptidew() As Boolean
        Return DeviceName() = "optidew" OrElse DeviceName() = "optidew (service)"
    End Function

    Public Function AmIQMA() As Boolean
        Return DeviceName().Contains("qma")
    End Function

    Public Function AmIEasidew2Wire() As Boolean
        Return DeviceName().Contains("easidew") AndAlso DeviceName().Contains("2 wire")
    End Function

    Public Function AmICondumaxII() As Boolean
        Return DeviceName().Contains("condumax ii")
    End Function

    Public Function AmICondumaxIIInHouse() As Boolean
        Return AmICondumaxII() AndAlso DeviceName().Contains("in-house")
    End Function

    Public Function AmIJustVDS() As Boolean
        Return DeviceName().Contains("vds")
    End Function

    Public Function AmIDefG() As Boolean
        Return My.Settings.CorF = "°F"
    End Function

    ''' <summary>This build is not the service build.</summary>
    Public Function AmIServiceVersion() As Boolean
        Return False
    End Function

    ''' <summary>The old Optidew is connected and the main page is polling it.</summary>
    Public Function IsOptidewDaqRunning() As Boolean
        Return AmIOldOptidew() AndAlso MyDeviceInterface.MainPageBackWorker.IsBusy
    End Function

End Module
