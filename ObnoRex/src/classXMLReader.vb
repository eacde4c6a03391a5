Imports System.Xml.XPath
Imports ObnoRex.UASInterface


''' <summary>
''' Reads instrument description XML into UASInterface structures. The Shared readers give quick
''' access to serial and basic device data. ReadXML is an instance method because it uses the
''' private instance helpers that parse tools, setup pages, lookups and properties. Element lookups
''' by name go through GetInnerNode, which matches direct children by exact, case-sensitive name and
''' returns Nothing when none matches. Optional settings are therefore wrapped in Try blocks whose
''' Catch supplies the default.
''' </summary>
Public Class classXMLReader

    ''' <summary>
    ''' Reads only the TCP and serial support flags from Instrument/General/Serial. It returns False
    ''' when the file cannot be loaded or that node is missing, because the ChildNodes access then
    ''' throws. If the failure comes before the assignments, neither ByRef flag is changed.
    ''' </summary>
    Public Shared Function ReadSerialInfo(ByVal Path As String, ByRef Serial As Boolean, ByRef TCP As Boolean) As Boolean
        Dim Doc As New Xml.XmlDocument
        Dim nd As Xml.XmlNode
        Dim ndl As Xml.XmlNodeList


        Try
            Doc.Load(Path)
            nd = Doc.SelectSingleNode("Instrument/General/Serial")
            ndl = nd.ChildNodes

            ' A missing SupportsTCP element yields Nothing, which cannot convert to Boolean. The
            ' exception lands here and TCP defaults to False, and text that is not a Boolean does
            ' the same.
            Try
                TCP = GetInnerNode("SupportsTCP", ndl)
            Catch ex As Exception
                TCP = False
            End Try

            ' Serial support defaults to True, the opposite of the TCP default, so a file that
            ' omits both flags describes a serial-only device.
            Try
                Serial = GetInnerNode("SupportsSerial", ndl)
            Catch ex As Exception
                Serial = True
            End Try
            Return True
        Catch ex As Exception
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Fills the name, image file, serial settings and minimum app version of MyDevice, reading
    ''' only the Instrument/MasterLayout section. Description, Image and the Serial node are
    ''' required. A missing one raises a NullReferenceException and the method returns False,
    ''' possibly after some fields of MyDevice were already set.
    ''' </summary>
    Public Shared Function ReadXMLBasics(ByVal Path As String, ByRef MyDevice As UASInterface.Devices) As Boolean
        Dim Doc As New Xml.XmlDocument
        Dim nd As Xml.XmlNode
        Dim ndl As Xml.XmlNodeList

        Try
            Doc.Load(Path)
            nd = Doc.SelectSingleNode("Instrument/MasterLayout/General/Description")
            MyDevice.DeviceName = nd.InnerText
            nd = Doc.SelectSingleNode("Instrument/MasterLayout/General/Image")
            MyDevice.DeviceImageFile = nd.InnerText

            nd = Doc.SelectSingleNode("Instrument/MasterLayout/General/Serial")
            ndl = nd.ChildNodes
            '<Serial><Baud>9600</Baud><Bits>8</Bits><Parity>none</Parity><StopBits>1</StopBits></Serial>

            MyDevice.Serial.Baud = GetInnerNode("Baud", ndl)
            ' Baud and Bits are converted to their field types without a Try, so a conversion
            ' exception ends the read with False. Parity and StopBits never throw here: missing or
            ' unknown text maps to None.
            MyDevice.Serial.Bits = GetInnerNode("Bits", ndl)
            MyDevice.Serial.Parity = GetParity(GetInnerNode("Parity", ndl))
            MyDevice.Serial.StopBits = GetStopBits(GetInnerNode("StopBits", ndl))
            ' Same defaults as ReadSerialInfo (TCP False, serial True), but read from the
            ' MasterLayout section.
            Try
                MyDevice.Serial.SupportsTCP = GetInnerNode("SupportsTCP", ndl)
            Catch ex As Exception
                MyDevice.Serial.SupportsTCP = False
            End Try
            Try
                MyDevice.Serial.SupportsSerial = GetInnerNode("SupportsSerial", ndl)
            Catch ex As Exception
                MyDevice.Serial.SupportsSerial = True
            End Try
            ' MinimumAppVersion sits directly under General, so the child list is taken again from
            ' that node. Failure to read it leaves an empty string.
            nd = Doc.SelectSingleNode("Instrument/MasterLayout/General")
            ndl = nd.ChildNodes
            Try
                MyDevice.MinimumAppVersion = GetInnerNode("MinimumAppVersion", ndl)
            Catch ex As Exception
                MyDevice.MinimumAppVersion = ""
            End Try

            Doc = Nothing
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Parses the full device description under Instrument/&lt;Instrument&gt;; the default gives
    ''' paths such as Instrument/MasterLayout/General/Serial. Required nodes raise when absent and
    ''' make the method return False: Serial, Image, Description, RegisterOrder,
    ''' MainPage/modBUSBlockReads, MainPage/DisplayProperties and Properties. Other settings fall
    ''' back to defaults. The file signature is compared only after all parsing, so on a mismatch
    ''' MyDescription is already populated but the result is False.
    ''' </summary>
    Public Function ReadXML(ByVal Path As String, ByRef MyDescription As UASInterface.DeviceDescription, Optional ByVal Instrument As String = "MasterLayout") As Boolean
        Dim Doc As New Xml.XmlDocument
        Dim Signature$ = ""
        Dim nd As Xml.XmlNode
        Dim ndl As Xml.XmlNodeList
        Dim Reg$
        Dim tx$ = ""

        ' The optional argument names a section under Instrument. For example, "Alt" makes every
        ' lookup below start at Instrument/Alt.
        Instrument = "Instrument/" & Instrument

        Try

            Dim sr As System.IO.StreamReader


            Dim s$ = ""
            Dim InFile$


            InFile = ""
            ' The signature covers the raw text, not the parsed XML. Every line whose lower-case
            ' form contains "signature" is dropped and the rest are joined before being passed to
            ' getSHA1Hash. The stored signature element, and any other line mentioning the word,
            ' is thus kept out of its own hash.
            Try
                sr = New System.IO.StreamReader(Path)
                ' Each kept line is followed by vbNewLine, including the last one.
                For Each line In System.IO.File.ReadLines(Path)
                    If Not line.ToLower.Contains("signature") Then
                        s = s & line & vbNewLine
                    End If


                Next
                Signature = getSHA1Hash(s)

                sr.Close()

            Catch
                ' When the text cannot be read, Signature stays empty, and the final comparison
                ' then fails for any file that carries a non-empty signature element.
                Signature = ""
            End Try

            ' The XML is parsed separately from the text pass; a malformed file throws here and
            ' the method returns False.
            Doc.Load(Path)

            nd = Doc.SelectSingleNode(Instrument & "/General/Serial")
            ndl = nd.ChildNodes
            '<Serial><Baud>9600</Baud><Bits>8</Bits><Parity>none</Parity><StopBits>1</StopBits></Serial>

            MyDescription.Serial.Baud = GetInnerNode("Baud", ndl)
            MyDescription.Serial.Bits = GetInnerNode("Bits", ndl)
            MyDescription.Serial.Parity = GetParity(GetInnerNode("Parity", ndl))
            MyDescription.Serial.StopBits = GetStopBits(GetInnerNode("StopBits", ndl))
            Try
                MyDescription.Serial.SupportsTCP = GetInnerNode("SupportsTCP", ndl)
            Catch ex As Exception
                MyDescription.Serial.SupportsTCP = False
            End Try
            Try
                MyDescription.Serial.SupportsSerial = GetInnerNode("SupportsSerial", ndl)
            Catch ex As Exception
                MyDescription.Serial.SupportsSerial = True
            End Try

            ' A missing node throws on InnerText, and a value outside UInt16 such as "70000" or
            ' "-5" throws OverflowException. Both give 200.
            Try
                nd = Doc.SelectSingleNode(Instrument & "/General/InterPacketDelaymS")
                MyDescription.InterPacketDelaymS = Convert.ToUInt16(nd.InnerText)
            Catch ex As Exception
                MyDescription.InterPacketDelaymS = 200
            End Try
            ' The text is lower-cased before storing. With no SpecialFunction element the Catch
            ' does nothing, so the field keeps whatever value the caller's MyDescription already
            ' held.
            Try
                nd = Doc.SelectSingleNode(Instrument & "/General/SpecialFunction")
                MyDescription.SpecialFunction = LCase(nd.InnerText)
            Catch

            End Try

            ' TestReg defaults to 1 when the element is missing or its text is not an integer.
            Try
                nd = Doc.SelectSingleNode(Instrument & "/General/TestReg")
                MyDescription.TestReg = CInt(nd.InnerText)
            Catch
                MyDescription.TestReg = 1
            End Try

            ' A missing element gives Nothing rather than an empty string.
            Try
                nd = Doc.SelectSingleNode(Instrument & "/General/AlternativeXMLOnTestReg")
                MyDescription.AlternativeXML = nd.InnerText
            Catch
                MyDescription.AlternativeXML = Nothing
            End Try
            ' Group defaults to 4 when the element is absent or unconvertible.
            Try
                nd = Doc.SelectSingleNode(Instrument & "/General/Group")
                MyDescription.Group = nd.InnerText
            Catch
                MyDescription.Group = 4
            End Try
            ' The version and softwarenumber element names are lower case, and XPath matching is
            ' case-sensitive, so an element written as "Version" is not found and "Unknown" is
            ' stored.
            Try
                nd = Doc.SelectSingleNode(Instrument & "/General/version")
                MyDescription.xmlVersion = nd.InnerText
            Catch
                MyDescription.xmlVersion = "Unknown"
            End Try

            Try
                nd = Doc.SelectSingleNode(Instrument & "/General/softwarenumber")
                MyDescription.softwareNumber = nd.InnerText
            Catch
                MyDescription.softwareNumber = "Unknown"
            End Try

            ' Image and Description are not guarded: a missing one ends the read with False.
            nd = Doc.SelectSingleNode(Instrument & "/General/Image")
            MyDescription.ImageName = nd.InnerText
            nd = Doc.SelectSingleNode(Instrument & "/General/Description")

            MyDescription.DeviceName = nd.InnerText

            ' RegisterOrder is required. Its text is compared case-insensitively with "lo" and
            ' "hi"; any other text leaves RegisterOrder at its previous value.
            nd = Doc.SelectSingleNode(Instrument & "/General/RegisterOrder")
            Reg$ = nd.InnerText
            If LCase(Reg) = "lo" Then
                MyDescription.RegisterOrder = RegOrder.LOFIRST
            ElseIf LCase(Reg) = "hi" Then
                MyDescription.RegisterOrder = RegOrder.HIFIRST
            End If

            ' ShowModbusSlave defaults to True when missing or not convertible to Boolean.
            Try
                nd = Doc.SelectSingleNode(Instrument & "/General/ShowModbusSlave")
                MyDescription.ShowModbusSlave = nd.InnerText
            Catch
                MyDescription.ShowModbusSlave = True
            End Try
            ' The stored signature text is kept in tx for the final check. If the element is
            ' absent, tx is empty, which skips that check.
            Try


                nd = Doc.SelectSingleNode(Instrument & "/General/signature")
                tx = nd.InnerText

            Catch
                tx = ""
            End Try
            ' This node is required. It feeds both the list of Block ranges and the single
            ' SmallBlock range.
            nd = Doc.SelectSingleNode(Instrument & "/MainPage/modBUSBlockReads")
            ndl = nd.ChildNodes
            MyDescription.MainPage.BlockReads = GetBlockReads(ndl)

            nd = Doc.SelectSingleNode(Instrument & "/MainPage/modBUSBlockReads")
            ndl = nd.ChildNodes
            MyDescription.MainPage.SmallBlockRead = GetSmallBlockReads(ndl)

            ' The readings layout is optional and becomes Nothing when absent.
            Try
                nd = Doc.SelectSingleNode(Instrument & "/MainPage/readingslayout")
                MyDescription.MainPage.liveReadslayout = nd.InnerText
            Catch
                MyDescription.MainPage.liveReadslayout = Nothing
            End Try
            ' DisplayProperties is required and holds comma-separated property numbers, e.g.
            ' "1,4,7" becomes {1,4,7}. An entry that is not a number in UInt16 range aborts the
            ' whole read.
            nd = Doc.SelectSingleNode(Instrument & "/MainPage/DisplayProperties")
            Reg = nd.InnerText
            MyDescription.MainPage.PropertiesToDisplay = GetPropertiesToDisplay(Reg)
            ' MenuTools is optional. ButtonText comes from the same child list as the Tool
            ' elements. When MenuTools is missing only Tools is reset, and ButtonText keeps its
            ' previous value.
            Try
                nd = Doc.SelectSingleNode(Instrument & "/MainPage/MenuTools")
                ndl = nd.ChildNodes
                MyDescription.MainPage.Tools = GetTools(ndl)
                MyDescription.MainPage.ButtonText = GetInnerNode("ButtonText", ndl)
            Catch
                MyDescription.MainPage.Tools = Nothing
            End Try

            ' Each chart setting becomes Nothing when its element is missing or its text does not
            ' convert.
            Try
                nd = Doc.SelectSingleNode(Instrument & "/General/ChartXSpanMins")
                MyDescription.ChartXSpanMins = nd.InnerText

            Catch
                MyDescription.ChartXSpanMins = Nothing
            End Try
            Try
                nd = Doc.SelectSingleNode(Instrument & "/General/ChartYMax")
                MyDescription.ChartYMax = nd.InnerText
            Catch
                MyDescription.ChartYMax = Nothing
            End Try

            Try
                nd = Doc.SelectSingleNode(Instrument & "/General/ChartYMin")
                MyDescription.ChartYMin = nd.InnerText
            Catch
                MyDescription.ChartYMin = Nothing
            End Try

            ' The Properties section is required; without it the method returns False.
            nd = Doc.SelectSingleNode(Instrument & "/Properties")
            ndl = nd.ChildNodes
            MyDescription.DeviceProperties = GetProperties(ndl)

            ' LookupVariables is optional. When absent, LookupValues is left untouched, whereas a
            ' missing SetupPages section sets SetupPages to Nothing.
            nd = Doc.SelectSingleNode(Instrument & "/LookupVariables")
            If Not nd Is Nothing Then
                ndl = nd.ChildNodes
                MyDescription.LookupValues = GetLookupVariables(ndl)
            End If

            nd = Doc.SelectSingleNode(Instrument & "/SetupPages")
            If Not nd Is Nothing Then
                ndl = nd.ChildNodes
                MyDescription.SetupPages = GetSetupPages(ndl)
            Else
                MyDescription.SetupPages = Nothing
            End If


            ' The check runs only when the file carries a non-empty signature element, so a file
            ' without one is accepted. A mismatch shows a message box and returns False after
            ' MyDescription has already been filled.
            Try
                If (String.IsNullOrEmpty(tx) = False) Then
                    If (tx <> Signature) Then

                        MsgBox("Device interface signature is incorrect. Aborting connection.", MsgBoxStyle.Exclamation, MYTITLE)
                        Return False
                    End If
                End If
            Catch
            End Try
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Collects one Tools entry per Tool child, in document order; other children such as
    ''' ButtonText are skipped. The array starts empty (upper bound -1) and grows by one per match
    ''' with ReDim Preserve. A list without Tool elements therefore returns a zero-length array, not
    ''' Nothing.
    ''' </summary>
    Private Function GetTools(List As Xml.XmlNodeList) As UASInterface.Tools()
        Dim Tools(-1) As UASInterface.Tools

        Dim i As Integer = 0

        For Each N As Xml.XmlNode In List
            If N.Name = "Tool" Then
                Dim subList As Xml.XmlNodeList = N.ChildNodes
                ReDim Preserve Tools(i)
                With Tools(i)
                    .Name = GetInnerNode("Name", subList)
                    .Label = GetInnerNode("Label", subList)
                    .ValueNow = GetInnerNode("ValueNow", subList)
                    .Write = GetInnerNode("Write", subList)
                    .Icon = GetInnerNode("Icon", subList)
                    .InteractivePage = GetInnerNode("Interactive", subList)
                End With
                ' i advances only on Tool elements, so skipped siblings leave no gaps in the
                ' array.
                i = i + 1
            End If

        Next
        Return Tools
    End Function

    ''' <summary>
    ''' Matches the page Type text case-insensitively. Any other text returns Nothing, which for an
    ''' enum return type is the enum's zero value.
    ''' </summary>
    Private Function GetPageType(ByVal St As String) As SetupPageType
        St = LCase(St)
        If St = "table" Then Return SetupPageType.Table
        If St = "normal" Then Return SetupPageType.Normal
        If St = "tabbed" Then Return SetupPageType.Tabbed
        If St = "mixed" Then Return SetupPageType.Mixed
        Return Nothing
    End Function
    ''' <summary>
    ''' Builds one SetupPage per SetupPage child, each holding Category entries that hold Input
    ''' entries. The counters i, j and k number the pages, the categories in the current page and
    ''' the inputs in the current category. Each array grows by one with ReDim Preserve as a match
    ''' is found. Category and modBUSBlockReads children of a page are handled in one pass over its
    ''' child list; other settings are read by name through GetInnerNode.
    ''' </summary>
    Private Function GetSetupPages(ByVal List As Xml.XmlNodeList) As UASInterface.SetupPage()
        Dim SetupPage(-1) As UASInterface.SetupPage

        Dim i, j, k As UInt16
        Dim subList, subsubList As Xml.XmlNodeList

        i = 0
        Dim Tabs As List(Of String)
        For Each N As Xml.XmlNode In List
            If N.Name = "SetupPage" Then
                subList = N.ChildNodes
                ReDim Preserve SetupPage(i)
                With SetupPage(i)
                    .PageName = GetInnerNode("Name", subList)
                    .PageDescription = GetInnerNode("Description", subList)
                    Tabs = New List(Of String)
                    ' Tabs is passed ByRef into GetInnerNode. When the Type text is "tabbed", that
                    ' element's tabs attribute, e.g. tabs="Main|Advanced", becomes the list
                    ' ["Main","Advanced"]; for other types Tabs stays an empty list. A tabbed Type
                    ' element without a tabs attribute throws, and ReadXML then returns False.
                    SetupPage(i).Type = GetPageType(GetInnerNode("Type", subList, Tabs))
                    SetupPage(i).Tabs = Tabs
                    'setup initialisation
                    Try
                        ' The optional settings below share one pattern: the Catch writes the
                        ' default. That happens when the text does not convert, or when the
                        ' element is missing and the field's type cannot take Nothing.
                        .CategoryChoice = GetInnerNode("CategoryChoice", subList)
                    Catch
                        SetupPage(i).CategoryChoice = Nothing
                    End Try
                    Try
                        .CategoryChoiceRegs = GetInnerNode("CategoryChoiceRegs", subList)
                    Catch
                        SetupPage(i).CategoryChoiceRegs = Nothing
                    End Try
                    Try
                        .Visible = GetInnerNode("Visible", subList)
                    Catch
                        SetupPage(i).Visible = Nothing
                    End Try
                    Try
                        .isvisible = GetInnerNode("isvisible", subList)
                    Catch
                        SetupPage(i).isvisible = Nothing
                    End Try
                    Try
                        .IsolatedWrites = GetInnerNode("IsolateWrites", subList)
                    Catch
                        SetupPage(i).IsolatedWrites = Nothing
                    End Try
                    Try
                        .PasswordCorrectAction = GetInnerNode("PasswordCorrectAction", subList)
                    Catch
                        SetupPage(i).PasswordCorrectAction = Nothing
                    End Try
                    Try
                        ' Both values share one Try, so a failure on ShowWithMainPage also clears
                        ' MainPageButtonText.
                        .ShowWithMainPage = GetInnerNode("ShowWithMainPage", subList)
                        .MainPageButtonText = GetInnerNode("MainPageButtonText", subList)
                    Catch
                        SetupPage(i).ShowWithMainPage = False
                        SetupPage(i).MainPageButtonText = Nothing
                    End Try
                    Try
                        ' "|" separates notes, so "Isolate power|Check wiring" gives two notes. A
                        ' missing element returns Nothing, Split then throws, and Notes becomes
                        ' Nothing.
                        .Notes = GetInnerNode("CriticalNotes", subList).Split("|")
                    Catch
                        SetupPage(i).Notes = Nothing
                    End Try

                    Try
                        .ReadOnlyPage = GetInnerNode("ReadOnly", subList)
                    Catch
                        SetupPage(i).ReadOnlyPage = False
                    End Try
                    Try
                        .BlockReader = GetInnerNode("BlockReads", subList)
                    Catch
                        SetupPage(i).BlockReader = Nothing
                    End Try
                    ' ReadAfterWrite defaults to True when missing or unconvertible.
                    Try
                        .ReadAfterWrite = GetInnerNode("ReadAfterWrite", subList)
                    Catch
                        SetupPage(i).ReadAfterWrite = True
                    End Try
                    Try
                        ' Each "|" in the message becomes a carriage return, so "Saved|Restart
                        ' device" shows on two lines. A missing element makes Replace throw and
                        ' leaves Nothing.
                        .MessageAfterWrite = GetInnerNode("MessageAfterWrite", subList)
                        SetupPage(i).MessageAfterWrite = SetupPage(i).MessageAfterWrite.Replace("|", vbCr)
                    Catch
                        SetupPage(i).MessageAfterWrite = Nothing
                    End Try
                    Try
                        .PasswordRequired = GetInnerNode("PasswordRequired", subList)
                    Catch
                        SetupPage(i).PasswordRequired = False
                    End Try
                    Try
                        .Menu = GetInnerNode("Menu", subList)

                    Catch
                        SetupPage(i).Menu = Nothing
                    End Try
                    ' The category counter restarts for every page.
                    j = 0
                    For Each M As Xml.XmlNode In subList
                        If M.Name = "Category" Then
                            ' The Category array grows by one per Category child. k restarts so
                            ' that each category's Input array begins at index 0.
                            ReDim Preserve SetupPage(i).Category(j)
                            k = 0
                            subsubList = M.ChildNodes
                            SetupPage(i).Category(j).Name = GetInnerNode("CategoryName", subsubList)
                            For Each ni As Xml.XmlNode In subsubList
                                If ni.Name = "Input" Then
                                    ReDim Preserve SetupPage(i).Category(j).Input(k)
                                    Dim nl As Xml.XmlNodeList = ni.ChildNodes
                                    With SetupPage(i).Category(j).Input(k)

                                        .Description = GetInnerNode("InputName", nl)
                                        .ValueNow = GetInnerNode("ValueNow", nl)
                                        .RegType = GetRegType(GetInnerNode("RegisterType", nl))
                                        ' For VARIABLE and FORMAT the raw RegisterType text is
                                        ' kept as well, since the enum value alone does not carry
                                        ' the text that selected it.
                                        If .RegType = RegType.VARIABLE Then .VariableRegTypeName = GetInnerNode("RegisterType", nl)
                                        If .RegType = RegType.FORMAT Then .FormatReg = GetInnerNode("RegisterType", nl)
                                        .LogicType = GetLogicType(GetInnerNode("LogicType", nl))
                                        Try
                                            .Register = GetInnerNode("Register", nl)
                                        Catch
                                            .Register = False
                                        End Try
                                        Try
                                            ' Input visibility defaults to True, while the
                                            ' page-level isvisible defaults to Nothing.
                                            .isVisible = GetInnerNode("isvisible", nl)
                                        Catch
                                            .isVisible = True
                                        End Try
                                        Try
                                            .Dps = GetInnerNode("Dps", nl)
                                        Catch
                                            .Dps = Nothing
                                        End Try
                                        Try
                                            .WriteAll = GetInnerNode("WriteAll", nl)
                                        Catch
                                            .WriteAll = False
                                        End Try
                                        Try
                                            .ReadRegister = GetInnerNode("ReadRegister", nl)
                                        Catch
                                            .ReadRegister = Nothing
                                        End Try
                                        Try
                                            .RegCode = GetInnerNode("Code", nl)
                                        Catch
                                            .RegCode = Nothing
                                        End Try
                                        Try
                                            .NewCategory = GetInnerNode("CategoryTitle", nl)
                                        Catch
                                            .NewCategory = Nothing
                                        End Try
                                        Try
                                            .NewCategoryHelp = GetInnerNode("CategoryHelp", nl)
                                        Catch
                                            .NewCategoryHelp = Nothing
                                        End Try

                                        Try
                                            .LocalHelp = GetInnerNode("LocalHelp", nl)
                                        Catch
                                            .LocalHelp = Nothing
                                        End Try

                                        Try
                                            .PostWrite = GetInnerNode("PostWrite", nl)
                                        Catch
                                            .PostWrite = Nothing
                                        End Try

                                        ' Notes is read without a Try; a missing element stores
                                        ' Nothing.
                                        .Notes = GetInnerNode("Notes", nl)
                                        Try
                                            .loadFile = GetInnerNode("loadfile", nl)
                                        Catch
                                            .loadFile = Nothing
                                        End Try

                                        Try
                                            ' ni("Condition") is the first child element named
                                            ' Condition. When present it needs Test, True and
                                            ' False children. If any is missing, its InnerText
                                            ' throws and the whole InputCondition is replaced by a
                                            ' fresh one, discarding values already copied.
                                            Dim cnd As Xml.XmlNode = ni("Condition")
                                            If Not cnd Is Nothing Then
                                                SetupPage(i).Category(j).Input(k).InputCondition.Test = cnd("Test").InnerText
                                                SetupPage(i).Category(j).Input(k).InputCondition.IfTrue = cnd("True").InnerText
                                                SetupPage(i).Category(j).Input(k).InputCondition.IfFalse = cnd("False").InnerText
                                            End If
                                        Catch
                                            SetupPage(i).Category(j).Input(k).InputCondition = New InputCondition
                                        End Try
                                        ' The Tool text both selects the control kind and, for
                                        ' combos, carries the option lists.
                                        Dim Tool$ = GetInnerNode("Tool", nl)

                                        .Tool = GetToolType(Tool$)
                                        ' The control from GetToolType serves only as a type
                                        ' marker here. Each TypeOf branch reads just the extra
                                        ' elements that control kind needs, and a Tool of Nothing
                                        ' matches no branch.
                                        If TypeOf SetupPage(i).Category(j).Input(k).Tool Is ComboBox Then
                                            ' For a Tool text such as "combo{Off|On}[0|1]",
                                            ' ComboOptions becomes ["Off","On"] and
                                            ' ComboWriteOptions ["0","1"]. The braces and brackets
                                            ' are required: without them a Split index fails and
                                            ' ReadXML returns False.
                                            SetupPage(i).Category(j).Input(k).ComboOptions = GetComboItems(Tool$)

                                            SetupPage(i).Category(j).Input(k).ComboWriteOptions = GetComboWrites(Tool$)


                                        ElseIf TypeOf SetupPage(i).Category(j).Input(k).Tool Is TextBox Then

                                            ' A missing MaxValue or MinValue gives Nothing, which
                                            ' IsNumeric rejects, so the field receives Nothing.
                                            ' Non-numeric text is stored as written, and numeric
                                            ' text goes through LocaliseVal.
                                            Dim St$ = GetInnerNode("MaxValue", nl)

                                            Dim Sm$ = GetInnerNode("MinValue", nl)

                                            If IsNumeric(St) Then
                                                SetupPage(i).Category(j).Input(k).MaxValue = LocaliseVal(St)
                                            Else
                                                SetupPage(i).Category(j).Input(k).MaxValue = St

                                            End If
                                            If IsNumeric(Sm) Then
                                                SetupPage(i).Category(j).Input(k).MinValue = LocaliseVal(Sm)

                                            Else
                                                SetupPage(i).Category(j).Input(k).MinValue = Sm
                                            End If

                                        ElseIf TypeOf SetupPage(i).Category(j).Input(k).Tool Is DataGridView Then
                                            Dim ColCount As UInt16 = 0
                                            Dim ColHead As String = ""
                                            Dim ColHeaders(-1) As String

                                            ' TableRowHeaders text has the form
                                            ' "Header[row1|row2|...]". The part before "[" becomes
                                            ' column header 0, and the bracketed part becomes the
                                            ' row headers.
                                            Dim Col0 As String = GetInnerNode("TableRowHeaders", nl).Split("[")(0)
                                            ReDim ColHeaders(0)
                                            ColHeaders(0) = Col0
                                            ' Reads TableColumn1, TableColumn2 and so on until one
                                            ' is missing. The & operator binds looser than +, so
                                            ' "TableColumn" & ColCount + 1 yields "TableColumn1"
                                            ' when ColCount is 0. A String compared to Nothing
                                            ' with = is also True for "", so an empty TableColumn
                                            ' element ends the loop too.
                                            Do
                                                ColHead = GetInnerNode("TableColumn" & ColCount + 1, nl)
                                                If ColHead = Nothing Then
                                                    Exit Do
                                                End If
                                                ReDim Preserve SetupPage(i).Category(j).Input(k).TableColumnCells(ColCount)
                                                Dim s() As String = GetTableCells(ColHead)
                                                ' Headers are offset by one because index 0 holds
                                                ' the row-header column. For example, TableColumn1
                                                ' "Gain[1|2|3]" puts "Gain" at ColHeaders(1) and
                                                ' ["1","2","3"] at TableColumnCells(0).
                                                ReDim Preserve ColHeaders(ColCount + 1)
                                                ColHeaders(ColCount + 1) = ColHead.Split("[")(0)
                                                SetupPage(i).Category(j).Input(k).TableColumnCells(ColCount) = s
                                                ColCount = ColCount + 1
                                            Loop
                                            SetupPage(i).Category(j).Input(k).TableColumnHeaders = ColHeaders

                                            SetupPage(i).Category(j).Input(k).TableRowHeaders = GetTableRowHeaders(GetInnerNode("TableRowHeaders", nl))

                                            SetupPage(i).Category(j).Input(k).MaxValue = GetInnerNode("MaxValue", nl)

                                            SetupPage(i).Category(j).Input(k).MinValue = GetInnerNode("MinValue", nl)
                                            ' The rules are copied to the page as well, so when a
                                            ' page holds several table inputs the last one's rules
                                            ' remain on the page.
                                            Try
                                                SetupPage(i).Category(j).Input(k).TableRules = GetInnerNode("Rules", nl)
                                                SetupPage(i).TableRules = SetupPage(i).Category(j).Input(k).TableRules

                                            Catch
                                                SetupPage(i).Category(j).Input(k).TableRules = ""
                                                SetupPage(i).TableRules = ""
                                            End Try

                                            ' Interpolate is read without a Try.
                                            SetupPage(i).Category(j).Input(k).Interpolate = GetInnerNode("Interpolate", nl)

                                        ElseIf TypeOf SetupPage(i).Category(j).Input(k).Tool Is Button Then

                                            ' Button inputs carry a value to write and a
                                            ' Multiwrite setting.
                                            SetupPage(i).Category(j).Input(k).WriteValue = GetInnerNode("WriteValue", nl)

                                            SetupPage(i).Category(j).Input(k).Multiwrite = GetInnerNode("Multiwrite", nl)

                                        End If

                                    End With

                                    ' k advances only on Input children, so CategoryName and other
                                    ' siblings leave no gaps in the Input array.
                                    k = k + 1
                                End If
                            Next
                            j = j + 1
                        ElseIf M.Name = "modBUSBlockReads" Then
                            subsubList = M.ChildNodes
                            SetupPage(i).ReadBlock = GetBlockReads(subsubList)

                        End If
                    Next

                End With
                i = i + 1
            End If
        Next

        Return SetupPage
    End Function
    ''' <summary>
    ''' Returns the "|"-separated items between the first "[" and the next "]", e.g. "Gain[1|2|3]"
    ''' gives ["1","2","3"]. Text without "[" throws.
    ''' </summary>
    Private Function GetTableCells(ByVal St As String) As String()
        Dim s$ = St
        Dim ss() As String
        ss = s.Split("[")
        Dim sIn = ss(1)
        ss = sIn.Split("]")
        Dim sItems = ss(0)
        ss = sItems.Split("|")
        Return ss
    End Function

    ''' <summary>
    ''' Takes everything after the first "[" and drops its last character, so the text must end with
    ''' "]". For example, "Temp[10|20|30]" gives ["10","20","30"].
    ''' </summary>
    Private Function GetTableRowHeaders(ByVal St As String) As String()
        Dim s$ = St
        Dim ss() As String
        ss = s.Split("[")
        ss(1) = ss(1).Substring(0, ss(1).Length - 1)
        Dim sRowHeaders = ss(1)
        ss = sRowHeaders.Split("|")
        Return ss
    End Function
    ''' <summary>
    ''' Splits on "#" and keeps the part before "[" of each piece, e.g. "A[1|2]#B[3]" gives
    ''' ["A","B"].
    ''' </summary>
    Private Function GetTableColumnHeaders(ByVal St As String) As String()
        Dim s$ = St
        Dim ss() As String
        ss = s.Split("#")
        Dim ssHead(UBound(ss)) As String
        Dim i As UInt16
        For i = 0 To UBound(ss)
            ssHead(i) = ss(i).Split("[")(0)
        Next
        Dim sInColHead = ssHead

        Return sInColHead
    End Function

    ''' <summary>
    ''' Returns the "|"-separated items between the first "[" and the following "]"; text without
    ''' "[" throws.
    ''' </summary>
    Private Function GetComboWrites(ByVal St As String) As String()
        Dim s$ = St
        Dim ss$
        Dim ssp() As String
        ss = s.Split("[")(1)
        ss = ss.Split("]")(0)
        ssp = ss.Split("|")
        Return ssp
    End Function
    ''' <summary>
    ''' Takes the text before the first "}", then the piece after the first "{" within it, split on
    ''' "|". Text without "{" throws.
    ''' </summary>
    Private Function GetComboItems(ByVal St As String) As String()
        Dim s$ = St
        Dim ss$
        Dim ssp() As String
        ss = s.Split("}")(0)
        ss = ss.Split("{")(1)
        ssp = ss.Split("|")
        Return ssp
    End Function

    ''' <summary>
    ''' Tests for substrings case-insensitively in a fixed order, so text containing both "combo"
    ''' and "table" yields a ComboBox. InStr returns a position, and any non-zero position counts as
    ''' True. "readonly" also yields a TextBox, and unmatched text yields Nothing.
    ''' </summary>
    Private Function GetToolType(ByVal St As String) As Control
        St = LCase(St)
        If InStr(St, "combo") Then
            Return New ComboBox
        ElseIf InStr(St, "textbox") Then

            Return New TextBox
        ElseIf InStr(St, "table") Then
            Return New DataGridView
        ElseIf InStr(St, "button") Then
            Return New Button
        ElseIf InStr(St, "readonly") Then
            Return New TextBox
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds one LookupValue per LookUp child, and each Condition child of it adds one Logic
    ''' entry. j restarts for every LookUp.
    ''' </summary>
    Private Function GetLookupVariables(ByVal List As Xml.XmlNodeList) As UASInterface.LookupValue()
        Dim LookupValue(-1) As UASInterface.LookupValue

        Dim j As UInt16, i As UInt16
        Dim subList, subsubList As Xml.XmlNodeList

        i = 0
        For Each N As Xml.XmlNode In List
            If N.Name = "LookUp" Then
                Dim var As String
                Dim R$, V$


                subList = N.ChildNodes
                ReDim Preserve LookupValue(i)
                With LookupValue(i)
                    .Name = GetInnerNode("Name", subList)
                    .LogicType = GetLogicType(GetInnerNode("Type", subList))
                    j = 0
                    For Each M As Xml.XmlNode In subList
                        If M.Name = "Condition" Then
                            ReDim Preserve LookupValue(i).Logic(j)

                            subsubList = M.ChildNodes
                            ' A Condition with a Code element stores only the code and skips every
                            ' other field of that entry.
                            var = GetInnerNode("Code", subsubList)

                            If var IsNot Nothing Then
                                LookupValue(i).Logic(j).Code = var
                            Else
                                ' Register text that parses as UInt16 (0 to 65535) is stored as a
                                ' register number. Other text containing "value" is a property
                                ' reference. For example, "Value 3.1" is stored whole as
                                ' PropertyString, and the part of "3.1" before the dot, "3",
                                ' becomes PropertyNumber. Such text without a space throws, and
                                ' ReadXML then returns False.
                                R = GetInnerNode("Register", subsubList)
                                Dim t As UInt16
                                If UInt16.TryParse(R, t) Then
                                    LookupValue(i).Logic(j).Register = GetInnerNode("Register", subsubList)
                                ElseIf InStr(LCase(R), "value") Then
                                    LookupValue(i).Logic(j).PropertyString = R
                                    V = Split(R, " ")(1)
                                    LookupValue(i).Logic(j).PropertyNumber = Split(V, ".")(0)
                                End If
                                LookupValue(i).Logic(j).LogicOperator = GetLogicOperator(GetInnerNode("Logic", subsubList))
                                LookupValue(i).Logic(j).Operand = GetInnerNode("Operand", subsubList)
                                LookupValue(i).Logic(j).Result = GetInnerNode("Result", subsubList)
                                LookupValue(i).Logic(j).ReturnValue = GetInnerNode("Return", subsubList)
                                LookupValue(i).Logic(j).ReturnMessage = GetInnerNode("Message", subsubList)
                                ' Warning text maps through GetAlertType, so a missing element
                                ' gives NONE.
                                LookupValue(i).Logic(j).Alert = GetAlertType(GetInnerNode("Warning", subsubList))
                                LookupValue(i).Logic(j).Relation = GetInnerNode("Relation", subsubList)

                                Try
                                    LookupValue(i).Logic(j).SpecialFunction = GetInnerNode("SpecialFunction", subsubList)
                                Catch ex As Exception

                                End Try


                            End If
                            j = j + 1
                        End If
                    Next

                End With
                i = i + 1
            End If
        Next

        Return LookupValue
    End Function
    ''' <summary>
    ''' Matches case-insensitively. For a missing element LCase yields Nothing, which VB string
    ''' comparison treats as "", so it matches the first case. Unknown text also gives NONE.
    ''' </summary>
    Public Shared Function GetAlertType(ByVal St As String) As UASInterface.Alert
        St = LCase(St)
        Select Case St
            Case "", "none"
                Return UASInterface.Alert.NONE
            Case "warning"
                Return UASInterface.Alert.WARNING
            Case "critical"
                Return UASInterface.Alert.CRITICAL
        End Select
        Return UASInterface.Alert.NONE
    End Function
    ''' <summary>
    ''' Only "and" and "or", in any case, map to operators; anything else, including a missing
    ''' element, gives NONE.
    ''' </summary>
    Private Function GetLogicOperator(ByVal St As String) As UASInterface.LogicOperator
        St = LCase(St)
        Select Case St
            Case "and"
                Return UASInterface.LogicOperator.LOGIC_AND
            Case "or"
                Return UASInterface.LogicOperator.LOGIC_OR

        End Select
        Return UASInterface.LogicOperator.NONE
    End Function
    ''' <summary>
    ''' Maps "single" to EXCLUSIVE and "multiple" to BUILD, case-insensitively. Any other text,
    ''' including a missing element, gives UNKNOWN.
    ''' </summary>
    Friend Shared Function GetLogicType(ByVal St As String) As UASInterface.LogicBuild
        St = LCase(St)
        Select Case St
            Case "single"
                Return UASInterface.LogicBuild.EXCLUSIVE
            Case "multiple"
                Return UASInterface.LogicBuild.BUILD
        End Select
        Return UASInterface.LogicBuild.UNKNOWN
    End Function


    ''' <summary>
    ''' Builds one DeviceProperty per Property child. Fields read only when present
    ''' (SpecialFunction, Persist, Code, UnitCode) otherwise keep the default of the new array
    ''' element. Enabled and Dps default to "", and Log, Chart and ExpandView default to False.
    ''' </summary>
    Private Function GetProperties(ByVal List As Xml.XmlNodeList) As UASInterface.DeviceProperty()

        Dim Propertie(-1) As UASInterface.DeviceProperty
        Dim i As UInt16
        Dim subList As Xml.XmlNodeList

        i = 0
        For Each N As Xml.XmlNode In List
            If N.Name = "Property" Then
                Dim tx$, rc$, eD$, Sf$
                subList = N.ChildNodes
                ReDim Preserve Propertie(i)
                With Propertie(i)
                    .PropertyNumber = GetInnerNode("Number", subList)
                    rc = GetInnerNode("Register", subList)
                    Propertie(i).RegNumber = rc
                    Sf = GetInnerNode("SpecialFunction", subList)
                    ' Persist is read only for properties that have a SpecialFunction, and a
                    ' failure to convert it is ignored.
                    If Sf IsNot Nothing Then
                        Propertie(i).SpecialFunction = Sf
                        Try
                            .Persist = GetInnerNode("Persist", subList)
                        Catch ex As Exception

                        End Try
                    End If
                    eD = GetInnerNode("Code", subList)
                    If eD IsNot Nothing Then Propertie(i).RegCode = eD
                    tx = GetInnerNode("Enabled", subList)
                    If (tx IsNot Nothing) Then Propertie(i).EnabledDecision = tx Else Propertie(i).EnabledDecision = ""
                    Dim u = GetInnerNode("UnitCode", subList)
                    If u IsNot Nothing Then Propertie(i).UnitCode = u
                    Dim d$ = GetInnerNode("Dps", subList)
                    If (d IsNot Nothing) Then Propertie(i).Dps = d Else Propertie(i).Dps = ""
                    .Description = GetInnerNode("Description", subList)
                    .RegType = GetRegType(GetInnerNode("RegisterType", subList))
                    ' As for setup inputs, VARIABLE and FORMAT types also keep the raw
                    ' RegisterType text.
                    If (Propertie(i).RegType = RegType.VARIABLE) Then
                        .VariableRegTypeName = GetInnerNode("RegisterType", subList)
                    End If
                    If (Propertie(i).RegType = RegType.FORMAT) Then
                        .FormatReg = GetInnerNode("RegisterType", subList)
                    End If
                    .ValueOrLookup = GetInnerNode("Value", subList)
                    .Unit = GetInnerNode("Unit", subList)
                    Dim St$ = GetInnerNode("Log", subList)
                    ' A missing or empty Log or Chart element means False; other text is converted
                    ' to the field's type on assignment.
                    If String.IsNullOrEmpty(St) Then
                        Propertie(i).Log = False
                    Else
                        Propertie(i).Log = St
                    End If
                    St = GetInnerNode("Chart", subList)
                    If String.IsNullOrEmpty(St) Then
                        Propertie(i).Chart = False
                    Else
                        Propertie(i).Chart = St
                    End If
                    ' "small" and "large", in any case, map to Small and Large. "medium", empty,
                    ' missing or unknown text all give Normal.
                    St = GetInnerNode("Font", subList)
                    If St Is Nothing Then
                        Propertie(i).FontSize = "Normal"
                    ElseIf (St.Length = 0) Then
                        Propertie(i).FontSize = "Normal"
                    ElseIf LCase(St) = "small" Then
                        Propertie(i).FontSize = "Small"
                    ElseIf LCase(St) = "medium" Then
                        Propertie(i).FontSize = "Normal"
                    ElseIf LCase(St) = "large" Then
                        Propertie(i).FontSize = "Large"
                    Else
                        Propertie(i).FontSize = "Normal"
                    End If
                    St = GetInnerNode("ExpandView", subList)
                    If St Is Nothing Then
                        Propertie(i).ExpandView = False
                    Else
                        Propertie(i).ExpandView = St
                    End If
                    St = GetInnerNode("Visible", subList)
                    If St Is Nothing Then
                        Propertie(i).Visible = Nothing
                    Else
                        Propertie(i).Visible = St
                    End If

                End With
                i = i + 1
            End If
        Next
        Return Propertie
    End Function

    ''' <summary>
    ''' The checks run in order. Any "$" or the word "variable" gives VARIABLE, text containing
    ''' "format" gives FORMAT, and empty or missing text gives NONE. Any other text is compared
    ''' case-insensitively with every RegType member name. GetNames and GetValues list members in
    ''' the same order, so index i pairs each name with its value. No match gives NONE.
    ''' </summary>
    Public Shared Function GetRegType(ByVal Reg As String) As UASInterface.RegType
        If InStr(Reg, "$") Or LCase(Reg) = "variable" Then Return UASInterface.RegType.VARIABLE
        If InStr(LCase(Reg), "format") Then Return UASInterface.RegType.FORMAT
        If Reg = "" Then Return UASInterface.RegType.NONE
        Dim Rg$, R$
        Rg = LCase(Reg)
        For i As UInt16 = 0 To [Enum].GetValues(GetType(UASInterface.RegType)).Length - 1
            R = LCase([Enum].GetNames(GetType(UASInterface.RegType))(i))
            If R = Rg Then
                Return [Enum].GetValues(GetType(UASInterface.RegType)).GetValue(i)

            End If
        Next
        Return UASInterface.RegType.NONE
    End Function
    ''' <summary>
    ''' Splits on "," and converts each piece to UInt16 implicitly, e.g. "2,5" gives {2,5}. An
    ''' empty, negative or non-numeric piece throws.
    ''' </summary>
    Private Function GetPropertiesToDisplay(ByVal Str As String) As UInt16()
        Dim Prpt() As String = Str.Split(",")
        Dim Prp(Prpt.Length - 1) As UInt16

        For i As UInt16 = 0 To UBound(Prpt)

            Prp(i) = Prpt(i)
        Next
        Return Prp
    End Function
    ''' <summary>
    ''' The result starts as the default structure, and each SmallBlock child overwrites it, so the
    ''' last one wins and none leaves the default. The range comes from the element's first and last
    ''' child by position, not by name. For example,
    ''' &lt;SmallBlock&gt;&lt;From&gt;10&lt;/From&gt;&lt;To&gt;40&lt;/To&gt;&lt;/SmallBlock&gt;
    ''' gives 10 to 40.
    ''' </summary>
    Private Function GetSmallBlockReads(ByVal Nd As Xml.XmlNodeList) As UASInterface.SmallBlockRead
        Dim N As Xml.XmlNode
        Dim i As UInt16

        Dim SmallBlockRead As UASInterface.SmallBlockRead = Nothing


        i = 0
        For Each N In Nd
            If N.Name = "SmallBlock" Then

                SmallBlockRead.blockFrom = N.FirstChild.InnerText
                SmallBlockRead.blockTo = N.LastChild.InnerText

            End If
        Next

        Return SmallBlockRead
    End Function
    ''' <summary>
    ''' Adds one range per Block child, taken like SmallBlock from its first and last child; a Block
    ''' with a single child uses it for both ends. No Block children give a zero-length array.
    ''' </summary>
    Private Function GetBlockReads(ByVal Nd As Xml.XmlNodeList) As UASInterface.BlockReads()
        Dim N As Xml.XmlNode
        Dim Blk(-1) As UASInterface.BlockReads
        Dim i As UInt16


        i = 0
        For Each N In Nd
            If N.Name = "Block" Then
                ReDim Preserve Blk(i)
                Blk(i).blockFrom = N.FirstChild.InnerText
                Blk(i).blockTo = N.LastChild.InnerText
                i = i + 1
            End If
        Next
        Return Blk
    End Function
    ''' <summary>
    ''' Matches the text exactly, so "1.5" works but "1,5" or " 1" fall through to None; "0" also
    ''' gives None.
    ''' </summary>
    Private Shared Function GetStopBits(ByVal Sb As String) As IO.Ports.StopBits
        Select Case Sb

            Case "0"
                Return IO.Ports.StopBits.None
            Case "1"
                Return IO.Ports.StopBits.One
            Case "1.5"
                Return IO.Ports.StopBits.OnePointFive
            Case "2"
                Return IO.Ports.StopBits.Two
        End Select
        Return IO.Ports.StopBits.None
    End Function
    ''' <summary>
    ''' Matches case-insensitively; unrecognised or missing text gives None.
    ''' </summary>
    Private Shared Function GetParity(ByVal P As String) As IO.Ports.Parity
        P = LCase(P)
        Select Case P
            Case "none"
                Return IO.Ports.Parity.None
            Case "even"
                Return IO.Ports.Parity.Even
            Case "odd"
                Return IO.Ports.Parity.Odd
            Case "mark"
                Return IO.Ports.Parity.Mark
            Case "space"
                Return IO.Ports.Parity.Space
        End Select
        Return IO.Ports.Parity.None
    End Function

    ''' <summary>
    ''' Searches only the given list, not deeper descendants, for the first node whose Name equals
    ''' Name exactly. It returns that node's InnerText, or Nothing when no node matches. A match
    ''' whose text is "tabbed", in any case, also fills Tabs from its tabs attribute split on "|".
    ''' That attribute must exist, or the lookup throws.
    ''' </summary>
    Private Shared Function GetInnerNode(ByVal Name As String, ByVal NodeList As Xml.XmlNodeList, Optional ByRef Tabs As List(Of String) = Nothing) As String
        Dim N As Xml.XmlNode

        For Each N In NodeList
            If N.Name = Name Then
                If LCase(N.InnerText) = "tabbed" Then
                    Tabs = N.Attributes("tabs").InnerText.Split("|").ToList
                End If
                Return N.InnerText
            End If
        Next
        Return Nothing
    End Function
End Class
