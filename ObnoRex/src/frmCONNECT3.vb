Imports System.Net
Imports System.Management


Public Class frmCONNECT3
    Private HoveredItem As ListViewItem
    Private flashcounter As Integer = 0
    ''' <summary>
    ''' Set by the port scan and read by OrganiseSerialStuff to decide whether Test can be enabled.
    ''' </summary>
    Private NoPorts As Boolean = False
    ''' <summary>
    ''' An empty string means no supported device is selected.
    ''' </summary>
    Public SelectedDevice As String = ""

    Private WithEvents Client As WebClient = New WebClient
    Private DownLoadLink As Uri = New Uri("http://www.galvedor.example/downloads/GalvedorAppSoft.txt")

    Private MySettings As My.MySettings = New My.MySettings
    Private RefreshPortsButton As Boolean = False
    ''' <summary>
    ''' When True, TCP controls stay enabled even for a device without TCP support.
    ''' </summary>
    Public PeerTCP As Boolean = False
    ''' <summary>
    ''' This is set only after a successful test and compared against in
    ''' xmlWebBrowser_DocumentCompleted.
    ''' </summary>
    Private xmlDownloadLink As Uri


    Private Sub PictureBox1_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub PictureBox1_MouseEnter(sender As Object, e As EventArgs)

    End Sub

    Private Sub PictureBox1_MouseLeave(sender As Object, e As EventArgs)

    End Sub

    'This method will set the TCP or serial control enabled property based on the parameters.
    'If tcp or serial have no valid ports attached to the control tag then that control will never be enabled.
    Private Sub EnableSerial(Enable As Boolean)
        Dim I As UInt16
        For Each ctl As Control In Me.Controls
            If InStr(ctl.Tag, "tcp") Then
                If Enable Then
                    ctl.Enabled = False
                Else
                    ctl.Enabled = True
                End If
            ElseIf InStr(ctl.Tag, "serial") Then
                If Enable Then
                    ctl.Enabled = True
                Else
                    ctl.Enabled = False
                End If
            End If
        Next

        ' txtADDRESS is tagged "serial", so the loop above disables it for TCP. It is re-enabled
        ' here because ConnectTCP also takes the node number from it as the unit address.
        If Not Enable Then txtADDRESS.Enabled = True

        ' The tag loop has just disabled whichever of radSERIAL or radTCP is tagged for the other
        ' method. This step re-enables each radio button the selected device supports, so the user
        ' can still switch back.
        Try
            If MyDeviceInterface.SupportedDevices IsNot Nothing Then
                For I = 0 To UBound(MyDeviceInterface.SupportedDevices)
                    If MyDeviceInterface.SupportedDevices(I).DeviceName = SelectedDevice Then
                        If MyDeviceInterface.SupportedDevices(I).Serial.SupportsSerial Then
                            radSERIAL.Enabled = True
                        End If
                        If MyDeviceInterface.SupportedDevices(I).Serial.SupportsTCP Then
                            radTCP.Enabled = True
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
        End Try

    End Sub

    'Closing the form always ends the program.
    Private Sub frmCONNECT3_FormClosing(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' The close is always cancelled and handed to DoExit. DoExit gets False only for an
        ' Application.Exit call and True for every other close reason.
        e.Cancel = True

        If e.CloseReason = CloseReason.ApplicationExitCall Then
            DoExit(False, Nothing)
        Else
            DoExit(True, Nothing)
        End If

    End Sub

    Public Sub NewDevice()

    End Sub

    Private Sub GetAndDisplaySupportedDevices()
        Dim I As UInt16
        Dim DevicesRetCount As UInt16
        Dim TestImage As Image

        If Not MyDeviceInterface.GetDevices(DevicesRetCount) Then
            MsgBox("An error occured when attempting to read supported devices." & vbCr & vbCr & _
                   "Possible issues are:-" & vbCr & vbCr & _
                   "a) Corrupt or missing device files" & vbCr & _
                   "b) Corrupt or missing devices directory" & vbCr & _
                   "c) Access permissions" & vbCr & vbCr & "The software cannot continue and will abort.", MsgBoxStyle.Critical, MYTITLE)
            DoExit(False, Nothing)
        ElseIf DevicesRetCount = 0 Then
            ' With a zero count the loop is skipped, so UBound is never taken on an empty device
            ' list.
            GoTo EarlyExit
        Else

            'The following will collect supported device images from the disk and display them.
            'UNSUPPORTED DEVICES:-
            'Unsupported devices (devices that the software recognises as present on the disk
            'but they are not supported by this version of software due to the use of things like 
            'custom commands and the like) will be displayed in grey. It is not possible to
            'click on unsupported devices.
            For I = 0 To UBound(MyDeviceInterface.SupportedDevices)
                TestImage = Image.FromFile(MyDeviceInterface.SupportedDevices(I).DeviceImageFile)
                imageListDevices.Images.Add(MyDeviceInterface.SupportedDevices(I).DeviceName, TestImage)
                listviewDEVICES.Items.Add(MyDeviceInterface.SupportedDevices(I).DeviceName, I)

                If Not MyDeviceInterface.SupportedDevices(I).IsSupported Then
                    ' Silver is the only marker of an unsupported device.
                    ' listviewDEVICES_SelectedIndexChanged and listviewDEVICES_MouseMove both test
                    ' for it.
                    listviewDEVICES.Items(I).ForeColor = Color.Silver
                End If

                ' ShowGroups is False, so putting every item in the first group has no visible
                ' effect.
                listviewDEVICES.Items(I).Group = listviewDEVICES.Groups(0)
            Next
        End If

EarlyExit:
        listviewDEVICES.Refresh()

    End Sub

    Private Sub RefreshPorts()
        Dim myPortNames() As String

        comboCOMMPORT.Items.Clear()
        comboCOMMPORT.Refresh()
        comboCOMMPORT.Items.Add("Refresh...")
        comboCOMMPORT.SelectedIndex = 0
        comboCOMMPORT.Refresh()
        System.Threading.Thread.Sleep(150)

        'Obtain a list of available communications ports.
        myPortNames = UASInterface.modBUS.GetPorts()

        'In the event that there are no suitable serial ports present on the machine then don't bother
        'trying to if statement something. Just display a message and get out.
        If myPortNames.Length = 0 Then
            'We didn't get a single serial port in the list BUT TCP port may be available.
            MsgBox("No physical serial ports found on host but Modbus TCP is available for devices which support it.", MsgBoxStyle.Exclamation, MYTITLE)
            Exit Sub
        End If
        Try
            System.Array.Sort(Of String)(myPortNames)
        Catch ex As Exception
        End Try

        comboCOMMPORT.Items.Clear()
        comboCOMMPORT.Items.AddRange(myPortNames)
        comboCOMMPORT.SelectedIndex = 0

    End Sub

    Private Function MyFunc()

        Dim i(200) As UInt16

        i(58) = &H20A

        Dim j As String
        j = i(58).ToString("X4")

        If j = "0300" Or j(1) = "2" Or j(1) = "1" Then
            Return "MasterLayout"
        Else
            Return "MasterLayout2"
        End If
    End Function

    Private Sub frmCONNECT3_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim settingsFilePath As String

        'Calculate the form is being displayed on a device with a scalling set - this is set via
        'Control Panel.
        Using g As System.Drawing.Graphics = Me.CreateGraphics()
            Dim screenDpiX As Integer = CInt(g.DpiX)
            Dim screenDpiY As Integer = CInt(g.DpiY)

            ' Dpi is changed only on displays above 96, and the larger axis wins. For example, 120
            ' by 96 gives 120.
            If screenDpiX > 96 Or screenDpiY > 96 Then
                If screenDpiX > screenDpiY Then
                    Dpi = screenDpiX
                Else
                    Dpi = screenDpiY
                End If
            End If
        End Using

        AppLog("", True)
        AppLog("Session start", False)

        'Get the theme information and apply it.
        MyTheme = getTheme(ThemeFolder & "\" & "theme.xml")
        Me.Text = MyTheme.mainapp.title
        ToolTip1.ToolTipTitle = MyTheme.mainapp.title

        ' The port scan runs in the background while the device list loads. btnTEST_Click refuses
        ' to test until it finishes.
        backgroundGETPORTS.RunWorkerAsync()

        ' Index 0 is the "Busy looking for serial ports..." item added by the designer. Without it
        ' this line would throw.
        comboCOMMPORT.SelectedIndex = 0
        comboCOMMPORT.Refresh()


        Panel1.Height = Panel1.BackgroundImage.Height

        SetDoubleBuffered(listviewDEVICES)

        'collect and display the "supported" devices
        GetAndDisplaySupportedDevices()

        ' Nothing is usable until a device is selected. OrganiseSerialStuff then enables the
        ' controls that device supports.
        DisableAllSerialControls()

        'Test to see if the winTECH form has been loaded, if not load it and initialise it.
        If winTECHForm Is Nothing Then winTECHForm = New frmWINTECH

        'Try to get the settings from disk. If not present:
        '1. Create a blank file on disk.
        '2. Write to the AppLog that the file is present.
        'If present, read it.
        settingsFilePath = ""
        ' Every failure in this block is only logged, and the form still loads. FilePath is
        ' assigned whenever the path was built, even if the file could not be created or read.
        Try
            'Create the ObnoRexSettings folder for each user if it isn't present.
            Dim appSettingsFolder As String
            appSettingsFolder = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) _
             & "\" & "ObnoRexSettings"

            If Not System.IO.Directory.Exists(appSettingsFolder) Then
                System.IO.Directory.CreateDirectory(appSettingsFolder)
            End If

            settingsFilePath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) _
             & "\" & "ObnoRexSettings\AppSettings.xml"
            If Not System.IO.File.Exists(settingsFilePath) Then
                'Try to create the blank AppSettings.xml file.
                If MyUserSettings.CreateBlankFile(settingsFilePath) Then

                    AppLog("Created blank appsettings file", False)
                    MyUserSettings.MyAppSettings = MyUserSettings.getAppSettingsXml(settingsFilePath)

                    'Check we could actually read the file we just created, and write to the AppLog if the check fails.
                    If MyUserSettings Is Nothing Then
                        AppLog("Error - couldn't read blank appsettings file", False)
                    Else
                        AppLog("Read blank appsettings file", False)
                    End If
                Else
                    'The blank file is not present and we can't create it.
                    AppLog("Error - couldn't create blank appsettings file", False)
                End If
            Else
                'Read the appsettings file
                MyUserSettings.MyAppSettings = MyUserSettings.getAppSettingsXml(settingsFilePath)

                'Check we could actually read the file, and write to the AppLog if the check fails.
                If MyUserSettings Is Nothing Then
                    AppLog("Error - couldn't read appsettings file", False)
                Else
                    AppLog("Read appsettings file", False)
                End If
            End If
            'Set the FilePath property so we know where to save the file when we need to.
            MyUserSettings.FilePath = settingsFilePath
            AppLog("Appsettings file location: " & settingsFilePath, False)
        Catch ex As Exception
            AppLog("Error with obnorex settings file: " & settingsFilePath, False)
        End Try

        ' Centring comes last, after Panel1 has been resized to its image.
        CentreForm(Me)

    End Sub

    Private Sub DisableAllSerialControls()
        'Disable all device controls similar to at design time. The serial and TCP
        'buttons will be enabled or disabled when a device is selected thus enabling one or the other.
        For Each ctl As Control In Me.Controls
            ' Unlike EnableSerial, this needs an exact tag match. Only direct children of the form
            ' are scanned, so controls inside panelPROFILING are untouched.
            If ctl.Tag = "serial" Or ctl.Tag = "tcp" Then ctl.Enabled = False
        Next
        ' btnTEST has an empty tag, so the loop does not cover it.
        btnTEST.Enabled = False
    End Sub

    Private Function CheckIPAndName() As String
        'A valid ip address (one entered in the ip octets on the screen) is returned if all ip octets are present, if some are missing then nothing is returned.
        'A valid name is returned if all 4 ip octets are empty.
        Dim bIPEntered As Boolean = False, notused As Integer
        If (Integer.TryParse(txtIP1.Text, notused) And Integer.TryParse(txtIP2.Text, notused) And Integer.TryParse(txtIP3.Text, notused) And Integer.TryParse(txtIP4.Text, notused)) Then
            Return txtIP1.Text & "." & txtIP2.Text & "." & txtIP3.Text & "." & txtIP4.Text
        Else
            If txtPCNAME.Text.Length > 0 Then
                Return txtPCNAME.Text
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the device XML, connects over serial or TCP, and verifies the device through its test
    ''' register. It may then reload an alternative layout, report the interface version and save
    ''' the comms settings. This is the only path that enables Next.
    ''' </summary>
    Private Sub LoadDeviceXMLAndTest()

        Dim Resultz As classModBUSV2.ErrCode
        Dim i As UInt16
        Dim TestReadRegisters(-1) As UInt16
        Dim bReadOK As Boolean
        Dim result As String = ""
        Dim settingIndex As Integer
        Dim mystring As String
        Dim strChoseInterface As String

        'Reset the interface image results.
        picTICK.Visible = False
        picCROSS.Visible = False

        'OK we are actually connecting to this device now, so make sure the old optidew object is
        'destroyed for a new optidew connection is made. The optidew is the only device that actually
        'uses the OldOptidew object.
        OldOptidew = Nothing
        'Create and init the Optidew correction tables.
        If SelectedDevice.ToLower = "optidew" Or SelectedDevice.ToLower = "optidew (service)" Then
            If OldOptidew IsNot Nothing Then OldOptidew = Nothing
            OldOptidew = New classOPTIDEW
            'Get all the correction file information, and load each file into memory.
            Try
                ' The loop only checks whether a matching settings entry exists. Correction tables
                ' load only when that entry's use flag is "true" and its location is longer than
                ' four characters. Any exception is dropped so that a bad correction file does not
                ' stop the connection test.
                For settingIndex = 0 To MyUserSettings.MyAppSettings.devices.Count - 1
                    If MyUserSettings.MyAppSettings.devices(settingIndex).id.ToLower = "optidew" Or MyUserSettings.MyAppSettings.devices(settingIndex).id.ToLower = "optidew (service)" Then
                        Dim item As classAppSettingsFile.appsettingsDevice = MyUserSettings.MyAppSettings.devices.FirstOrDefault(Function(m) m.id.ToLower = "optidew")
                        If item IsNot Nothing AndAlso item.correctionfile IsNot Nothing AndAlso item.correctionfile.location IsNot Nothing Then
                            If item.correctionfile.location.Length > 4 AndAlso item.correctionfile.use.ToLower = "true" Then OldOptidew.initCorrectiontables(item.correctionfile.location)
                        End If
                        Exit For
                    End If
                Next
            Catch ex As Exception

            End Try
        ElseIf SelectedDevice.ToLower.Contains("s4000") Then
            'Create the S4000 connection here using the existing profiling box interface.
            If Not s4000 Is Nothing Then s4000 = Nothing
            ' This runs for any device name containing "s4000", in any letter case.
            s4000 = New classS4000RS
        End If

        ' Next is disabled before any attempt. Only the success path below re-enables it, so every
        ' failure or early exit leaves it off.
        btnNEXT.Enabled = False
        lblTEST.Text = "Busy..."
        lblTEST.Refresh()

        'Get the currently selected supported device.
        For i = 0 To UBound(MyDeviceInterface.SupportedDevices)
            If MyDeviceInterface.SupportedDevices(i).DeviceName = SelectedDevice Then

                'Read the new XML into object
                lblXMLUPDATES2.Image = My.Resources.loading_anim16x16
                lblXMLUPDATES2.Text = "Checking device interface updates..."

                ' The "MasterLayout" section is read first because TestReg and AlternativeXML come
                ' from it. The specific layout can only be chosen after the device answers.
                bReadOK = MyXML.ReadXML(MyDeviceInterface.SupportedDevices(i).XMLFilePath, MyDeviceInterface.MyDeviceDescription, "MasterLayout")
                If bReadOK Then
                    'work out what type of connection we have in order to get the correct connection parameters
                    If MySerialMethod = SerialMethod.SERIAL Then

                        'Set up the serial interface to be used.
                        strChoseInterface = comboCOMMPORT.SelectedItem
                        ' This keeps only the text inside the first pair of parentheses. For
                        ' example, "USB Serial Port (COM3)" becomes "COM3". btnTEST_Click has
                        ' already rejected the "None detected" placeholder.
                        strChoseInterface = Mid(strChoseInterface, InStr(strChoseInterface, "(") + 1, InStr(strChoseInterface, ")") - InStr(strChoseInterface, "(") - 1)
                        ' The node text must convert to a Byte, 0 to 255, for CByte to succeed.
                        ' MaxLength 3 limits the box to three characters.
                        Resultz = MyDeviceInterface.Connect(strChoseInterface, CByte(txtADDRESS.Text), "")

                    ElseIf MySerialMethod = SerialMethod.TCPIP Then

                        'Get the winTECHForm 
                        If winTECHForm Is Nothing Then winTECHForm = New frmWINTECH
                        'Link the winTECH object to a tcp port and ip address. This needs to be done so that the same tcp params as
                        'in the xml file are not used by the tcp APIs. The only thing from the xml that will be used is the register 
                        'information.
                        result = CheckIPAndName()
                        ' btnTEST_Click already rejects a missing address or name. Leaving here
                        ' keeps Next disabled and lblTEST showing "Busy...".
                        If result Is Nothing Then Exit Sub

                        ' For TCP, the unit address, host and port all come from this form; only
                        ' register details are taken from the XML.
                        Resultz = winTECHForm.ConnectTCP(CInt(txtADDRESS.Text), result, txtPORT.Text)
                    End If

                    'The serial/tcp parameters are good but now test to see if the physical connection works by
                    'accessing the test register.
                    If Resultz = classModBUSV2.ErrCode.OK Then

                        'Slave device successfully connected to on master port.
                        'Now make sure we are talking to the right device by reading the test register.
                        If MySerialMethod = SerialMethod.SERIAL Then
                            ' One register is read at TestReg, with 3 as the retry count. This
                            ' confirms that the responding node is the expected device.
                            ' TestReadRegisters is reused below to pick an alternative layout.
                            Resultz = UASInterface.modBUS.ReadSyncRetry(MyDeviceInterface.NodeAddress, MyDeviceInterface.MyDeviceDescription.TestReg, 1, TestReadRegisters, 3, 200)
                        ElseIf MySerialMethod = SerialMethod.TCPIP Then
                            Resultz = winTECHForm.ReadRegistersSyncRetry(MyDeviceInterface.NodeAddress, MyDeviceInterface.MyDeviceDescription.TestReg, 1, TestReadRegisters, 3)
                        End If
                        If Resultz = classModBUSV2.ErrCode.OK Then

                            'we successfully @ comms with required address, so we can now put @ interface into the profiling dialogue
                            'as the appropriate interface detail has been entered. If the profiling dialogue is open then obtain and
                            'set the interface details to the profiling dialogue.
                            If Application.OpenForms().OfType(Of frmPROFILING).Any Then
                                ' An open optical profiling window is given the same port
                                ' selection and marked ready, so it does not have to connect
                                ' separately.
                                If ProfilingForm.HumGenType = UASInterface.HumGenerator.OPTICAL Then
                                    ProfilingForm.comboCOMMPORT.SelectedItem = comboCOMMPORT.SelectedItem
                                    ProfilingForm.picTICK.Image = My.Resources.tick_in_circle
                                    ProfilingForm.panelPORTS.Enabled = False
                                    ProfilingForm.btnSTART.Enabled = True
                                End If
                            End If

                            'Check if an alternative XML file has been specified.
                            'This section will not be entered if MyDeviceDescription.AlternativeXML is not set.
                            If MyDeviceInterface.MyDeviceDescription.AlternativeXML IsNot Nothing Then
                                MyXML = Nothing
                                MyXML = New classXMLReader

                                'Get the X result and put into mystring.
                                If InStr(MyDeviceInterface.MyDeviceDescription.AlternativeXML, "$") Then
                                    ' A "$" in AlternativeXML selects GetInnerDependent with the
                                    ' lookup values. Any other text is compiled and run as code.
                                    ' Both receive the value just read from the test register.
                                    mystring = MyDeviceInterface.GetInnerDependent(MyDeviceInterface.MyDeviceDescription.AlternativeXML, TestReadRegisters, MyDeviceInterface.MyDeviceDescription.LookupValues)
                                Else
                                    mystring = CompileAndRunCode(MyDeviceInterface.MyDeviceDescription.AlternativeXML, TestReadRegisters, Nothing)
                                End If

                                'if mystring is not blank or 'MasterLayout' then we have a compatible layout to load so we can go ahead and get the device xml data.
                                If Not String.IsNullOrEmpty(mystring) And Not mystring.ToLower.Contains("error") And Not mystring.ToLower = "masterlayout" Then
                                    ' The description is cleared and re-read from the layout
                                    ' section named by mystring. When mystring is "MasterLayout"
                                    ' in any case, the description read before the test is kept.
                                    MyDeviceInterface.MyDeviceDescription = Nothing

                                    'Read the new XML into object
                                    bReadOK = MyXML.ReadXML(MyDeviceInterface.SupportedDevices(i).XMLFilePath, MyDeviceInterface.MyDeviceDescription, mystring)

                                ElseIf String.IsNullOrEmpty(mystring) Or mystring.ToLower.Contains("error") Then
                                    MsgBox(mystring, vbExclamation, MYTITLE)
                                    lblTEST.Text = "Device not compatible"
                                    picTICK.Visible = False
                                    picCROSS.Visible = True
                                    lblXMLUPDATES2.Image = My.Resources.QuestionGrey
                                    lblXMLUPDATES2.Text = "Device not compatible"
                                    Exit Sub
                                End If
                            End If

                            Dim myversion As String = SelectedDevice
                            'Connected and the checked device responded to the test OK, but for old style Optidew we need to check and make sure that the
                            'correct device (ie Integer or Legacy) is trying to connect.
                            If moduleGLOBAL.AmIOldOptidew Then
                                OldOptidew.Connected = True
                                If OldOptidew.MyOptidew.Version = "new" Then
                                    myversion = myversion & " (Int.)"
                                ElseIf OldOptidew.MyOptidew.Version = "old" Then
                                    myversion = myversion & " (Leg.)"
                                End If
                            End If
                            Try
                                ' Every lowercase "xml" in the file name becomes "txt", and only
                                ' then is the name lowercased. For example, "device.xml" gives
                                ' "device.txt", but an upper-case ".XML" extension is not
                                ' replaced. The answer is handled in
                                ' xmlWebBrowser_DocumentCompleted, which ignores any page whose
                                ' Url differs from this one.
                                xmlDownloadLink = New Uri("http://www.galvedor.example/downloads/" & "" & LCase(MyDeviceInterface.SupportedDevices(i).XMLFileName.Replace("xml", "txt")))

                                xmlWebBrowser.Navigate(xmlDownloadLink)
                            Catch ex3 As Exception
                                'DO NOTHING AS WE DONT NEED A BROWSER FOR THE DEVICE FILE
                            End Try

                            'Write the results and set a good connection result.
                            'If the old optidew then report things slightly differently.
                            If moduleGLOBAL.AmIOldOptidew Then
                                lblTEST.Text = "I/F: " & MyDeviceInterface.MyDeviceDescription.softwareNumber & " " & myversion & ", Ver: " & MyDeviceInterface.MyDeviceDescription.xmlVersion
                            Else
                                lblTEST.Text = "I/F: " & MyDeviceInterface.MyDeviceDescription.softwareNumber & ", Ver: " & MyDeviceInterface.MyDeviceDescription.xmlVersion
                            End If

                            'Save the setting to the obnorex settings
                            If MySerialMethod = SerialMethod.SERIAL Then
                                ' The stored format is "SERIAL|<full combo text>" or
                                ' "TCPIP|<host>|<port>". backgroundGETPORTS_ProgressChanged splits
                                ' on "|" to restore it. The full combo text is stored, not the
                                ' extracted COM name, because restoring sets SelectedItem to this
                                ' exact string.
                                MySettings.CommsSettings = "SERIAL|" & comboCOMMPORT.SelectedItem
                            ElseIf MySerialMethod = SerialMethod.TCPIP Then
                                MySettings.CommsSettings = "TCPIP|" & result & "|" & txtPORT.Text
                            End If

                            btnNEXT.Enabled = True
                            picTICK.Visible = True
                            picCROSS.Visible = False
                            MySettings.Save()

                            Exit Sub
                        Else
                            'Slave device did not respond fully.
                            lblTEST.Text = SelectedDevice & " not detected"
                            picTICK.Visible = False
                            picCROSS.Visible = True
                            lblXMLUPDATES2.Image = My.Resources.QuestionGrey
                            lblXMLUPDATES2.Text = SelectedDevice & " not detected"
                            lblTEST.Refresh()
                        End If
                    Else
                        'Slave device could not connect on master port.
                        lblTEST.Text = "Could not connect"
                        picTICK.Visible = False
                        picCROSS.Visible = True
                        lblXMLUPDATES2.Image = My.Resources.QuestionGrey
                        lblXMLUPDATES2.Text = "Could not connect"
                    End If
                Else
                    'This section is entered if the software cannot get to the new version of XML file from its known location.
                    lblTEST.Text = "File error"
                    lblTEST.Refresh()
                    lblXMLUPDATES2.Image = My.Resources.QuestionGrey
                    lblXMLUPDATES2.Text = "File error"
                End If
            End If
        Next

    End Sub

    Private Sub btnTEST_Click(sender As Object, e As EventArgs) Handles btnTEST.Click

        Dim mystr As String
        'Don't allow a new optidew connection if the profiling box is already connected on an optical
        If SelectedDevice.ToLower = "optidew (service)" Or SelectedDevice.ToLower = "optidew" Then
            If Application.OpenForms.OfType(Of frmPROFILING).Any AndAlso Not ProfilingForm Is Nothing Then
                If ProfilingForm.HumGenType = UASInterface.HumGenerator.OPTICAL Then
                    If ProfilingForm.GenSerialPort IsNot Nothing AndAlso ProfilingForm.GenSerialPort.IsOpen = True Then
                        MsgBox("An Optidew cannot be connected after" & vbCr & "Optical profiling has been connected." & vbCr & _
                        "Closing the profiling window will allow" + vbCr + "an Optidew connection." & vbCr & vbCr & _
                        "If Optidew has already been connected," & vbCr & "click [Next >] to continue.", MsgBoxStyle.Information, MYTITLE)
                        Exit Sub
                    End If
                End If
            End If
        End If
        'Do the following depending on the selected device.
        If SelectedDevice = "" Then
            MsgBox("Please select a device first.", MsgBoxStyle.Exclamation, MYTITLE)
            Exit Sub
        End If

        If backgroundGETPORTS.IsBusy Then
            MsgBox("Communications ports have not yet been discovered, please wait.", MsgBoxStyle.Exclamation, MYTITLE)
            Exit Sub
        End If

        'Check we have a valid serial port chosen. If not then exit.
        mystr = LCase(comboCOMMPORT.SelectedItem)
        ' "none" matches the lowercased "None detected" placeholder added when the scan finds no
        ' ports.
        If InStr(mystr, "none") And MySerialMethod = SerialMethod.SERIAL Then
            MsgBox("Not a valid serial port.", MsgBoxStyle.Exclamation, MYTITLE)
            Exit Sub
        End If

        'Check whether we have a valid IP address entered or system name, exit if none.
        If CheckIPAndName() Is Nothing And MySerialMethod = SerialMethod.TCPIP Then
            MsgBox("IP address and system location name invalid.", MsgBoxStyle.Exclamation, MYTITLE)
            Exit Sub
        End If

        ' The test runs on the UI thread and blocks it. Refresh repaints the disabled button and
        ' wait cursor before that happens.
        btnTEST.Enabled = False
        Cursor = Cursors.WaitCursor
        Me.Refresh()
        LoadDeviceXMLAndTest()
        Cursor = Cursors.Default
        btnTEST.Enabled = True

    End Sub

    Private Sub OrganiseSerialStuff(Device As String)
        Dim I As UInt16
        'Do things differently depending on the supported serial protocols.
        For I = 0 To UBound(MyDeviceInterface.SupportedDevices)
            ' Checking radSERIAL at the end raises CheckedChanged only if TCP was checked before.
            ' When serial was already checked, EnableSerial does not run again for the newly
            ' chosen device.
            If (MyDeviceInterface.SupportedDevices(I).DeviceName = Device) Then
                If MyDeviceInterface.SupportedDevices(I).Serial.SupportsSerial Then
                    For Each ctl As Control In Me.Controls
                        If ctl.Tag = "serial" Then ctl.Enabled = True
                    Next
                End If
                If MyDeviceInterface.SupportedDevices(I).Serial.SupportsTCP Then
                    radTCP.Enabled = True
                ElseIf Not PeerTCP Then
                    For Each ctl As Control In Me.Controls
                        If ctl.Tag = "tcp" Then ctl.Enabled = False
                    Next
                End If

                'Default the protocol be serial.
                radSERIAL.Checked = True

                Exit For
            End If
        Next

        If MyDeviceInterface.SupportedDevices(I).Serial.SupportsSerial And NoPorts = True And Not MyDeviceInterface.SupportedDevices(I).Serial.SupportsTCP Then
            btnTEST.Enabled = False
        Else
            btnTEST.Enabled = True
        End If

    End Sub

    Private Sub listviewDEVICES_MouseLeave(sender As Object, e As EventArgs) Handles listviewDEVICES.MouseLeave

    End Sub

    Private Sub listviewDEVICES_MouseMove(sender As Object, e As MouseEventArgs) Handles listviewDEVICES.MouseMove
        Dim info As ListViewItem = listviewDEVICES.GetItemAt(e.X, e.Y)
        ' The tooltip is only redrawn when the pointer moves to a different item, not on every
        ' mouse move.
        If info IsNot HoveredItem Then
            HoveredItem = info
            If info Is Nothing Then
                ToolTip1.Hide(listviewDEVICES)
            Else
                Dim mystr As String
                If info.ForeColor = Color.Silver Then
                    ToolTip1.ToolTipIcon = ToolTipIcon.Warning
                    mystr = info.Text & " is not supported" & vbCr & _
                    "on this version of software." & vbCr & vbCr & _
                    "Install latest version of software."
                Else
                    ToolTip1.ToolTipIcon = ToolTipIcon.Info
                    mystr = "Click " & info.Text & " to select it."
                End If
                ToolTip1.Show(mystr, listviewDEVICES, info.Position.X, info.Position.Y + 80, 3000)
            End If
        End If
    End Sub

    'RFC - on initial window load, the program trys to load the alreay handled event when the theme.xml file
    'is loading even though a device has yet to be selected. It makes no sense and needs to be trapped.
    Private Sub listviewDEVICES_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles listviewDEVICES.SelectedIndexChanged
        If listviewDEVICES.SelectedItems.Count > 0 Then

            'An item has been selected

            'If the ForeColor is grey then it means that the device is not supported.
            'If not disallow it being selected.
            If listviewDEVICES.SelectedItems(0).ForeColor = Color.Silver Then
                ' Deselecting raises SelectedIndexChanged again with nothing selected. That second
                ' call takes the Else branch and clears the selection state as well.
                listviewDEVICES.SelectedItems(0).Focused = False
                listviewDEVICES.SelectedItems(0).Selected = False
                SelectedDevice = ""
                ChosenDeviceImage = Nothing
            Else

                'Set the global image for use later on by other forms
                SelectedDevice = listviewDEVICES.SelectedItems(0).Text
                ' ImageIndex equals the device's position in SupportedDevices, set in
                ' GetAndDisplaySupportedDevices.
                ChosenDeviceImage = listviewDEVICES.SelectedItems(0).ImageList.Images(listviewDEVICES.SelectedItems(0).ImageIndex)
                OrganiseSerialStuff(SelectedDevice)
            End If
        Else

            'This can be hit when the main theme.xml file has loaded. Flag no device selected.
            SelectedDevice = ""
            ChosenDeviceImage = Nothing

        End If
    End Sub

    Private Sub radSERIAL_CheckedChanged(sender As Object, e As EventArgs) Handles radSERIAL.CheckedChanged
        Try
            If radSERIAL.Checked Then
                EnableSerial(True)
                MySerialMethod = SerialMethod.SERIAL
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub radTCP_CheckedChanged(sender As Object, e As EventArgs) Handles radTCP.CheckedChanged
        If radTCP.Checked Then
            EnableSerial(False)
            MySerialMethod = SerialMethod.TCPIP
        End If
    End Sub

    Private Sub lblHELP_MouseEnter(sender As Object, e As EventArgs)

    End Sub

    Private Sub lblHELP_MouseLeave(sender As Object, e As EventArgs)

    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub btnCONNECTSLAVE_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' The name and the IP octets are kept mutually exclusive. A box clears the others only when
    ''' it holds text, so the clears they fire back leave it alone.
    ''' </summary>
    Private Sub txtPCNAME_TextChanged(sender As Object, e As EventArgs) Handles txtPCNAME.TextChanged
        If txtPCNAME.Text = "" Then Exit Sub
        txtIP1.Text = ""
        txtIP2.Text = ""
        txtIP3.Text = ""
        txtIP4.Text = ""
    End Sub

    Private Sub txtIP1_TextChanged(sender As Object, e As EventArgs) Handles txtIP1.TextChanged
        If txtIP1.Text <> "" Then txtPCNAME.Text = ""
    End Sub

    Private Sub txtIP2_TextChanged(sender As Object, e As EventArgs) Handles txtIP2.TextChanged
        If txtIP2.Text <> "" Then txtPCNAME.Text = ""
    End Sub

    Private Sub txtIP3_TextChanged(sender As Object, e As EventArgs) Handles txtIP3.TextChanged
        If txtIP3.Text <> "" Then txtPCNAME.Text = ""
    End Sub

    Private Sub txtIP4_TextChanged(sender As Object, e As EventArgs) Handles txtIP4.TextChanged
        If txtIP4.Text <> "" Then txtPCNAME.Text = ""
    End Sub

    Private Sub btnREFRESHPORTS_Click(sender As Object, e As EventArgs) Handles btnREFRESHPORTS.Click
        ' Calling RunWorkerAsync while the worker is busy throws, so a scan already in progress is
        ' left to finish.
        If backgroundGETPORTS.IsBusy Then Exit Sub
        ' This flag stops ProgressChanged from overwriting the user's current entries with the
        ' saved settings.
        RefreshPortsButton = True
        btnREFRESHPORTS.Enabled = False
        comboCOMMPORT.Items.Clear()
        comboCOMMPORT.Items.Add("Busy looking for serial ports...")
        comboCOMMPORT.SelectedIndex = 0
        comboCOMMPORT.Refresh()
        backgroundGETPORTS.RunWorkerAsync()
    End Sub

    Private Sub lblHELP_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub btnHELP_CONNECT_Click(sender As Object, e As EventArgs) Handles btnHELP_CONNECT.Click
        EWriterHelp("500")

    End Sub

    Private Sub Client_DownloadStringCompleted(sender As Object, e As System.Net.DownloadStringCompletedEventArgs) Handles Client.DownloadStringCompleted
        If e.Error Is Nothing Then
            If e.Result.Length >= 6 Then
                Dim newVersion As String = e.Result
                Dim oldversion As String = Application.ProductVersion
                If newVersion <> oldversion Then
                    Dim result As Microsoft.VisualBasic.MsgBoxResult
                    result = MsgBox("New software version available." & vbCr & _
                                     vbCr & "This version:" & vbTab & oldversion & vbCr & _
                                     "New version:" & vbTab & newVersion & vbCr & vbCr & _
                                     "Would you like to open the Galvedor download website now?", MsgBoxStyle.Information Or MsgBoxStyle.YesNo, MYTITLE)
                    If result = MsgBoxResult.Yes Then
                        Try
                            System.Diagnostics.Process.Start("http://www.galvedor.example/uk/support/sware-downloads.php")
                        Catch ex As Exception
                            MsgBox("Could not open Galvedor software downloads website." + vbCr + vbCr + ex.Message, MsgBoxStyle.Exclamation, MYTITLE)
                        End Try
                    End If
                    Client.Dispose()
                End If
            End If
        Else
            MsgBox("Error trying to get latest version information from server." & vbCr & _
                   vbCr & e.Error.ToString, MsgBoxStyle.Exclamation, MYTITLE)
        End If
    End Sub

    Public Sub StartVersionCheck()
        lblUPDATES2.Image = My.Resources.loading_anim16x16
        lblDOWNLOAD2.Visible = False
        lblVERSIONS2.Visible = False
        lblUPDATES2.Text = "Checking software updates..."
        lblUPDATES2.Visible = True
        tmrGETVERSION.Start()
    End Sub

    Private Sub frmCONNECT3_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        StartVersionCheck()
        If MyDeviceInterface.SupportedDevices Is Nothing Then
            MsgBox("No devices installed." & vbCr & "Devices are installed separately.", vbInformation, MYTITLE)
        End If
    End Sub

    Private Sub WebBrowser_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser.DocumentCompleted
        Dim XMLVer As String, CurVer As String
        Dim XMLVerInt As UInt16, CurVerInt As UInt16
        ' DocumentCompleted also fires for other navigations, including the empty initial Url.
        ' Only the version page is handled.
        If WebBrowser.Url <> DownLoadLink Then
            Exit Sub
        End If

        XMLVer = WebBrowser.Document.Body.InnerText
        CurVer = Application.ProductVersion

        'Need to convert the newly found version string into an integer so that it can be compared.
        'Strip out any version delimiters.
        If Not IsNumeric(Replace(XMLVer, ".", "")) Then
            'means version file could not be collected, download failed so can be because proxy set or no internet connection available.
            lblUPDATES2.Text = "Problem retrieving version information:"
            lblUPDATES2.Image = My.Resources.QuestionOrange
            lblDOWNLOAD2.Text = "Click here to try the downloads website"
            lblDOWNLOAD2.Visible = True
            lblVERSIONS2.Text = "Version URL or web connection error"
            lblVERSIONS2.Visible = True
            Exit Sub
        End If
        'Convert both server version and current version into UInt16 a.bb = 0abb
        If XMLVer.Length > 6 And CurVer.Length > 6 Then
            XMLVerInt = CInt(Replace(XMLVer, ".", ""))
            CurVerInt = CInt(Replace(CurVer, ".", ""))

            ' Only a strictly greater server number counts as new; an equal or lower one reports
            ' up-to-date.
            If XMLVerInt > CurVerInt Then

                lblUPDATES2.Text = "A new version of software is available:"
                lblUPDATES2.Image = My.Resources.Exclamation2
                lblDOWNLOAD2.Visible = True
                lblVERSIONS2.Text = "This v" & CurVer & ", new v" & XMLVer
                lblVERSIONS2.Visible = True

            Else
                lblUPDATES2.Text = "Software is up-to-date"
                lblUPDATES2.Image = My.Resources.tick_in_circle
            End If
        End If

    End Sub

    Private Sub tmrGETVERSION_Tick(sender As Object, e As EventArgs) Handles tmrGETVERSION.Tick
        ' Stopping on the first tick makes the timer one-shot. The designer starts it enabled with
        ' 2500 ms, so the check begins about 2.5 s after the form is created.
        tmrGETVERSION.Stop()

        WebBrowser.Navigate(DownLoadLink)

    End Sub

    Private Sub lblDOWNLOAD2_Click(sender As Object, e As EventArgs) Handles lblDOWNLOAD2.Click
        Try
            System.Diagnostics.Process.Start("http://www.galvedor.example/uk/support/sware-downloads.php")
        Catch ex As Exception
            MsgBox("Could not open downloads webpage." & vbCr & vbCr & "Go to http://www.galvedor.example/uk/support/sware-downloads.php", MsgBoxStyle.Exclamation, MYTITLE)
        End Try
    End Sub

    Private Sub backgroundGETPORTS_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles backgroundGETPORTS.DoWork

        Dim comlist As New List(Of String)
        Try
            comlist = GetPortsList()
            backgroundGETPORTS.ReportProgress(100, comlist)

        Catch ex As ManagementException
            'could not get ports
            'use reportprogress to pass 0 (failed) or 100 (success) to show whether ports were found.
            backgroundGETPORTS.ReportProgress(0)
        End Try

    End Sub

    ''' <summary>
    ''' ProgressChanged runs on the UI thread, which is why the combo box is updated here rather
    ''' than in DoWork.
    ''' </summary>
    Private Sub backgroundGETPORTS_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles backgroundGETPORTS.ProgressChanged
        Dim comlist As New List(Of String)
        Dim sz As SizeF = New SizeF
        Dim newWidth, maxWidth As Integer
        Dim gr As Graphics = comboCOMMPORT.CreateGraphics()

        newWidth = 0
        maxWidth = 0

        Select Case e.ProgressPercentage
            Case 0
                'Ports could not be discovered.
            Case 100
                comlist = CType(e.UserState, List(Of String))
                comboCOMMPORT.Items.Clear()

                'For us, if there are no ports we will just have to wing it because asking the user for something when we can only accept win names is too much.
                If comlist Is Nothing Then
                    NoPorts = True
                ElseIf comlist.Count = 0 Then
                    NoPorts = True
                Else
                    'normal behaviour if ports have been found is...
                    For c As Integer = 0 To comlist.Count - 1
                        comboCOMMPORT.Items.Add(comlist(c).ToString)

                        'Add item so that MeasureString can find it as a string with font parameter in the 'GetItemText' which retrieves the item text to measure
                        sz = gr.MeasureString(comboCOMMPORT.GetItemText(comboCOMMPORT.Items(c)), comboCOMMPORT.Font)

                        newWidth = sz.Width
                        If newWidth > maxWidth Then
                            maxWidth = newWidth
                        End If
                    Next c

                    NoPorts = False
                    ' The drop-down is widened to the longest measured port name so long names are
                    ' not clipped.
                    comboCOMMPORT.DropDownWidth = maxWidth
                End If

                'Update the UI on the form with the dropdown detail and set the text box for the default setting.
                If NoPorts Then comboCOMMPORT.Items.Add("None detected")
                comboCOMMPORT.SelectedIndex = 0

                comboCOMMPORT.Refresh()
                ' Saved settings are restored only after the start-up scan, not after a
                ' refresh-button scan.
                If RefreshPortsButton = False Then
                    Dim myAnswer As String

                    If InStr(MySettings.CommsSettings, "SERIAL") Then
                        myAnswer = Split(MySettings.CommsSettings, "|")(1)
                        Try
                            comboCOMMPORT.SelectedItem = myAnswer
                        Catch ex As Exception
                            'Problem with IndexOutOfRange can happen but not too worried as default setting of 0 (eg default comport) will get chosen if not set to something else. Not a big problem!
                        End Try
                    ElseIf InStr(MySettings.CommsSettings, "TCPIP") Then
                        Dim myAnswer1 As String

                        myAnswer = Split(MySettings.CommsSettings, "|")(1)
                        myAnswer1 = Split(MySettings.CommsSettings, "|")(2)

                        ' Any saved host with exactly three dots is restored into the four octet
                        ' boxes. Other hosts go into the name box.
                        If Split(myAnswer, ".").Length = 4 Then
                            txtIP1.Text = Split(myAnswer, ".")(0)
                            txtIP2.Text = Split(myAnswer, ".")(1)
                            txtIP3.Text = Split(myAnswer, ".")(2)
                            txtIP4.Text = Split(myAnswer, ".")(3)
                        Else
                            'A system name was saved rather than an IP address.
                            txtPCNAME.Text = myAnswer
                        End If
                        txtPORT.Text = myAnswer1

                    End If

                Else
                    RefreshPortsButton = False
                End If
        End Select

        ' The refresh button follows radSERIAL, so it comes back only when serial controls are
        ' usable.
        btnREFRESHPORTS.Enabled = radSERIAL.Enabled

    End Sub

    Private Sub chkPROFILING_CheckedChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub btnLAUNCHPROFILING_Click(sender As Object, e As EventArgs) Handles btnLAUNCHPROFILING.Click

        ' Any open profiling window is closed and disposed first, so only one exists at a time.
        If Application.OpenForms.OfType(Of frmPROFILING).Any Then
            ProfilingForm.Close()
            ProfilingForm.Dispose()
            ProfilingForm = Nothing
        End If
        '24.08.2016 Added options to allow the user then select which humidity generator is to be used.

        If optVDS.Checked Then
            '24.08.2016 Initialise the digital io and make sure it is OK to work.
            DigIO = New classDIO
            Dim Msg As String = ""
            ' If the digital I/O fails to start, this exits before a profiling window is created.
            If Not DigIO.InitIO(Msg) Then
                MsgBox("The digital I/O module could not be found and/or initialised." & vbCr & "Ensure the module is installed correctly and connected to the PC.", MsgBoxStyle.Exclamation, MYTITLE)
                Exit Sub
            End If
            ProfilingForm = New frmPROFILING(UASInterface.HumGenerator.VDS, False, "")

        ElseIf optDG4.Checked Then
            ProfilingForm = New frmPROFILING(UASInterface.HumGenerator.DG4, False, "")
            'The optical profiling can be used in combination with the Optidew. An Optidew cannot connect if the profiling box is connected
            'because it will be talking to the optidew rather than the profiling box. We therefore need to ask the user which they would prefer.
        ElseIf optOPTICAL.Checked Then
            Dim myResult As Microsoft.VisualBasic.MsgBoxResult

            Dim proceed As Boolean = False
            ' The Optidew warning is shown only when no Optidew is connected yet.
            If OldOptidew IsNot Nothing Then
                If OldOptidew.Connected = False Then proceed = True
            Else
                proceed = True
            End If

            If proceed Then
                myResult = MsgBox("PLEASE NOTE:" & vbCr & vbCr & _
                                  "An Optidew cannot be connected after the" & vbCr & _
                                  "Optical profiling window has been launched." & vbCr & vbCr & _
                                  "If both an Optidew connection and Optical profiling" & vbCr & _
                                  "is required then please connect the Optidew first" & vbCr & _
                                  "and then launch the Optical profiling window." & vbCr & vbCr & _
                                  "Do you want to continue to profiling?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, MYTITLE)
                If myResult = MsgBoxResult.No Then Exit Sub
            End If

            If OldOptidew IsNot Nothing Then
                ' A connected Optidew passes True and the current port item, so profiling uses
                ' that same port.
                If OldOptidew.Connected Then
                    'The optidew is connected, so now make sure that the humidity profiling port details 
                    'give access to the optical sensor.
                    ProfilingForm = New frmPROFILING(UASInterface.HumGenerator.OPTICAL, True, comboCOMMPORT.SelectedItem)
                Else
                    ProfilingForm = New frmPROFILING(UASInterface.HumGenerator.OPTICAL, False, "")
                End If
            Else
                ProfilingForm = New frmPROFILING(UASInterface.HumGenerator.OPTICAL, False, "")
            End If

        End If

        ' The three options share panelPROFILING, so exactly one branch above always runs. The
        ' panel is then disabled so the launch cannot be repeated from here.
        If ProfilingForm.IsDisposed Then
        Else
            panelPROFILING.Enabled = False
            ProfilingForm.Show()

            'This made sure that the form was on top when the user pressed one or other of the launch buttons on the 
            'connect form to launch profiling.
            ProfilingForm.BringToFront()
        End If

    End Sub


    Private Sub comboCOMMPORT_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comboCOMMPORT.SelectedIndexChanged

    End Sub

    Public Sub New()
        InitializeComponent()
        ' btnNEXT is wired here rather than with Handles.
        AddHandler btnNEXT.Click, AddressOf btnNEXT_Click
    End Sub

    ''' <summary>
    ''' Enabled only after a passing Test: the connect window steps aside for the options hub.
    ''' </summary>
    Private Sub btnNEXT_Click(sender As Object, e As EventArgs)
        Me.Hide()
        CentreForm(OptionsForm)
        OptionsForm.Show()
    End Sub

    Private Sub btnABOUT_Click(sender As Object, e As EventArgs) Handles btnABOUT.Click
        aboutForm = New frmABOUT(Me)
        aboutForm.ShowDialog(Me)

    End Sub

    Private Sub tmrflashStart_Tick(sender As Object, e As EventArgs) Handles tmrflashStart.Tick
        flashcounter = flashcounter + 1
        ' The counter cycles over twelve ticks: black for ticks 1 to 10, then silver for ticks 11
        ' and 12, before it resets.
        If flashcounter > 10 Then
            lblSELECTDEVICE.ForeColor = Color.Silver
        Else
            lblSELECTDEVICE.ForeColor = Color.Black
        End If

        If flashcounter > 11 Then
            flashcounter = 0

        End If

    End Sub

    Private Sub Panel1_Paint(sender As Object, e As PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub xmlWebBrowser_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles xmlWebBrowser.DocumentCompleted
        Dim XMLatServer As String, XMLDevice As String
        Dim XMLVerInt As UInt16, XMLCurDevInt As UInt16
        If xmlWebBrowser.Url <> xmlDownloadLink Then
            Exit Sub
        End If

        XMLatServer = xmlWebBrowser.Document.Body.InnerText
        XMLDevice = MyDeviceInterface.MyDeviceDescription.xmlVersion

        'Need to convert the newly found version string into an integer so that it can be compared.
        'Strip out any version delimiters.
        If Not IsNumeric(Replace(XMLatServer, ".", "")) Then
            'means version file could not be collected, download failed so can be because proxy set or no internet connection available.

            lblXMLUPDATES2.Image = My.Resources.QuestionOrange
            lblXMLUPDATES2.Text = "Device I/F version not available"

            Exit Sub
        End If

        'Convert both server version and current version into UInt16 a.bb = 0abb
        If XMLatServer.Length >= 5 And XMLDevice.Length >= 5 Then
            ' The device check accepts strings of five characters or more, where the software
            ' check needs more than six. For example, "1.2.3" becomes 123.
            XMLVerInt = CInt(Replace(XMLatServer, ".", ""))
            XMLCurDevInt = CInt(Replace(XMLDevice, ".", ""))

            If XMLVerInt > XMLCurDevInt Then
                lblXMLUPDATES2.Image = My.Resources.Exclamation2
                lblXMLUPDATES2.Text = "New I/F Available. This v" & XMLDevice & ", New v" & XMLatServer
                lblDOWNLOAD2.Visible = True
            Else
                ' "Up-to-date" is shown only while lblTEST still holds an "I/F" result from a
                ' successful test. Otherwise the failure text is kept.
                If InStr(LCase(lblTEST.Text), "i/f") > 0 Then
                    lblXMLUPDATES2.Image = My.Resources.tick_in_circle
                    lblXMLUPDATES2.Text = "Device I/F is up-to-date"
                End If
            End If
        End If

    End Sub

    Private Sub ToolTip1_Disposed(sender As Object, e As EventArgs) Handles ToolTip1.Disposed

    End Sub

    Private Sub ToolTip1_Draw(sender As Object, e As DrawToolTipEventArgs) Handles ToolTip1.Draw

    End Sub

    ''' <summary>
    ''' ToolTip1 is shared, so the Warning icon set in listviewDEVICES_MouseMove would otherwise
    ''' persist on other controls' tooltips.
    ''' </summary>
    Private Sub ToolTip1_Popup(sender As Object, e As PopupEventArgs) Handles ToolTip1.Popup
        'So the tooltip text changes back to normal for controls other than the listview box 
        If Not TypeOf (e.AssociatedControl) Is ListView Then
            ToolTip1.ToolTipIcon = ToolTipIcon.Info
        End If
    End Sub
End Class
