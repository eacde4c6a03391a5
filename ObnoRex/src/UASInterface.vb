' Talks to one Modbus device described by an XML file. It finds the supported device files, reads
' blocks of registers over serial or TCP/IP, and turns the raw registers into labelled, formatted
' values with units, alerts and messages. A BackgroundWorker runs the main polling loop. Each
' cycle calls ReadMainAcquisition, serves any read or write queued in MainForm.WritePending, and
' reports back through ProgressChanged, which raises MainAcquisitionEvent on the UI thread.
' GetFormattedProperty chooses a decoder by RegType and resolves $Name$ references through
' GetDependant, GetInnerDependent and IsConditionTrue. Merged register arrays hold each register
' at the index equal to its address, and every block read overwrites the shared fields ReadFrom,
' ReadTo and NumRegs.
Imports System.ComponentModel
Imports System.IO.Ports
Imports System.Threading
Imports System.Windows.Forms.ComboBox
Imports System.Windows.Forms.ListBox
Imports System.Windows.Forms.TextBox
Imports MwTrend32
Imports Newtonsoft.Json
Imports System.Management

''' <summary>
''' One instance serves one device at NodeAddress. isPagevisible, isInputvisible, the NONE branch of
''' GetFormattedProperty and GetValueFromRegType read lookups through the global MyDeviceInterface
''' rather than Me, so their results come from that instance's description.
''' </summary>
Public Class UASInterface
    'INTERFACE TO AN ACTUAL REMOTE UAS DEVICE

    'Main class variables
    Public Shared WithEvents modBUS As New classModBUSV2
    ''' <summary>
    ''' New creates it with cancellation and progress reporting enabled. MainAcquisition starts and
    ''' stops it, DoWork polls the device, and ProgressChanged hands the results to the UI thread.
    ''' </summary>
    Friend WithEvents MainPageBackWorker As BackgroundWorker
    ''' <summary>
    ''' Filled from the chosen device's XML. Each acquisition rewrites its FormattedOutputValues,
    ''' which GetPropertyValue, CompareValue, getPropertyval and GetFormattedValue then read back.
    ''' </summary>
    Public MyDeviceDescription As New DeviceDescription 'Holds all the info within an xml file
    ''' <summary>
    ''' Only Connect sets it, and every serial and TCP/IP read and write passes it as the slave
    ''' address.
    ''' </summary>
    Public NodeAddress As Byte = 1 'Address of slave
    ''' <summary>
    ''' Only Connect and Disconnect change it; a Disconnect that does not return OK leaves it True.
    ''' </summary>
    Public SerialConnected As Boolean = False 'Serial connection status
    Dim AcquisitionTimer As New Timers.Timer 'Backup acquisition timer
    ''' <summary>
    ''' Raised only from ProgressChanged, so handlers run on the UI thread. All three arguments are
    ''' Nothing when a polling cycle failed to read.
    ''' </summary>
    Public Event MainAcquisitionEvent(MyDescription As DeviceDescription, Dt As DataTable, St() As String) 'Device has returned all data - raise event
    ''' <summary>
    ''' GetDevices grows it one entry per XML file with ReDim Preserve. A folder with no XML files
    ''' leaves it as it was.
    ''' </summary>
    Public SupportedDevices() As Devices 'List of all supported devices
    Public NumberOfMainReads As UInt64 = 0 'Each time a main acquision read is successful, incriment this counter

    Friend Shared SetupForms() As SetupForm = {}
    Public Shared READINGSETUPPAGE As Boolean = False 'Setup tab is currently active - disables main tab interaction
    Public Shared WRITINGVALUES As Boolean = False 'Editing form is writing holding reg - stop auto comm

    'Fetch all supported device XML files and construct a list of supported devices
    Public Function GetDevices(Optional ByRef NumDevicesFound As UShort = 0) As Boolean
        ' Each *.xml file in the folder becomes one SupportedDevices entry, in the order GetFiles
        ' returns them, and NumDevicesFound receives the count. Any exception, such as a missing
        ' folder or a version text that will not convert, makes the call return False. Entries
        ' added before the failure stay in the array.
        Dim XMLPath As String
        Dim myFile As System.IO.FileInfo
        Try

            ' On one named development machine the XML folder is a fixed absolute path. On every
            ' other machine it is the Devices folder beside the executable.
            If My.Computer.Name = "DEVHOST.example" Then
                XMLPath = "C:\GALVEDOR\PROJECTS\Universal Application Software\UniversalObnoRex\XMLs"
            Else
                XMLPath = IO.Path.Combine(Application.StartupPath, "Devices")
            End If

            Dim di As New System.IO.DirectoryInfo(XMLPath)
            ' Only the top folder is searched. With no matching files GetFiles gives an empty
            ' array, the loop is skipped, NumDevicesFound becomes 0 and the call still returns
            ' True.
            Dim diar1 As System.IO.FileInfo() = di.GetFiles("*.xml")

            Dim Indx As UShort = 0

            Dim appversion As String = My.Application.Info.Version.ToString.Replace(".", "") 'Datetime representation - remove periods

            'Add details of each device to our structure
            For Each myFile In diar1

                ' ReDim Preserve grows the array by one each pass, so earlier entries keep their
                ' data. Indx is a UShort, which caps the number of files that can be counted.
                ReDim Preserve SupportedDevices(Indx)

                SupportedDevices(Indx).XMLFilePath = myFile.FullName
                SupportedDevices(Indx).XMLFileName = myFile.Name

                'Get the device description and add to list
                Dim FileRead As Boolean = classXMLReader.ReadXMLBasics(myFile.FullName, SupportedDevices(Indx))
                ' The XML names the image file relative to the device folder; here it is made
                ' absolute by joining it to that folder.
                SupportedDevices(Indx).DeviceImageFile = IO.Path.Combine(XMLPath, SupportedDevices(Indx).DeviceImageFile)

                'Determine if this version of software supports device
                If Not String.IsNullOrEmpty(SupportedDevices(Indx).MinimumAppVersion) Then 'MinimumAppVersion can be a string that can have ".", to make comparable, remove "." and convert to an integer.
                    Dim AppMinimumVersion As Integer = SupportedDevices(Indx).MinimumAppVersion.Replace(".", "")
                    ' VB converts the text version to a number for this comparison. A device that
                    ' needs a newer application is marked unsupported and the user is told, but
                    ' its entry stays in the list.
                    If appversion < AppMinimumVersion Then
                        SupportedDevices(Indx).IsSupported = False
                        MsgBox("Device '" & SupportedDevices(Indx).DeviceName & "' is not supported by this version of software." & vbCr & vbCr & "Software version: " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & vbCr & "Required version: " & SupportedDevices(Indx).MinimumAppVersion & vbCr & vbCr & "To interface to this device, please install the latest software.", vbExclamation, MYTITLE)
                    Else
                        SupportedDevices(Indx).IsSupported = True
                    End If
                Else 'MinimumAppVersion not stated in XML - what do we do?
                    ' With no minimum version in the XML, the user decides. Yes marks the device
                    ' supported; No keeps the entry but marks it unsupported.
                    If MsgBox("Cannot determine if device " & SupportedDevices(Indx).DeviceName & vbCr & "is supported by this version of software." & vbCr & vbCr & "Assume it is supported?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical, MYTITLE) = MsgBoxResult.Yes Then
                        SupportedDevices(Indx).IsSupported = True
                    Else
                        SupportedDevices(Indx).IsSupported = False
                    End If
                End If
                Indx = Indx + 1

            Next

            ' The number of entries added, equal to the length of SupportedDevices when the array
            ' started empty.
            NumDevicesFound = Indx

            Return True

        Catch ex As Exception
            ' Any exception stops the scan here. NumDevicesFound is not assigned, and
            ' SupportedDevices keeps the entries added before the failure.
            Return False

        End Try

    End Function

    Public Function ReadResourcesFromAssembly()

    End Function

    Private Function CompareValue(PropertyNumber As UShort, Relation As String, ValueToCompare As String) As Boolean

        Relation = LCase(Relation)
        Dim InputVal As Double = Convert.ToDouble(ValueToCompare) 'This is the value we want to compare against the actual value on the device

        For i = 0 To UBound(MyDeviceDescription.FormattedOutputValues)
            If PropertyNumber = MyDeviceDescription.FormattedOutputValues(i).PropertyNumber Then
                Dim PropertyVal As Double = Convert.ToDouble(MyDeviceDescription.FormattedOutputValues(i).Value(0).Value)

                Select Case Relation
                    Case "equal to", "=", "equals"
                        If PropertyVal = InputVal Then Return True Else Return False
                    Case "less than", "<"
                        If PropertyVal < InputVal Then Return True Else Return False
                    Case "more than", ">", "greater than"
                        If PropertyVal > InputVal Then Return True Else Return False
                    Case "less than or equal to", "<="
                        If PropertyVal <= InputVal Then Return True Else Return False
                    Case "more than or equal to", ">=", "greater than or equal to"
                        If PropertyVal >= InputVal Then Return True Else Return False
                    Case "not equal to", "more or less than", "<>" 'Not excactly
                        If Not InputVal = PropertyVal Then Return True Else Return False
                    Case Else

                End Select

            End If
        Next

    End Function

    ''' <summary>
    ''' visString has the form Name|start-end, e.g. Name|100-110. Registers 100 to 110 are read live
    ''' from the device, then the lookup named before the bar is resolved against them. The text
    ''' result is converted to Boolean on return, so the lookup must answer with text such as True
    ''' or False.
    ''' </summary>
    Public Function isPagevisible(visString As String) As Boolean
        Dim res() As String = visString.Split("|")
        Dim regvals() As UShort = {}
        Dim startreg As Integer = (res(1).Split("-")).ElementAt(0)
        Dim endreg As Integer = (res(1).Split("-")).ElementAt(1)
        Dim readres As classModBUSV2.ErrCode = MyDeviceInterface.ReadRegs(startreg, endreg, regvals)
        Dim isVisible As Boolean = MyDeviceInterface.GetInnerDependent(res(0), regvals, MyDeviceInterface.MyDeviceDescription.LookupValues)
        Return isVisible
    End Function

    ''' <summary>
    ''' Works exactly like isPagevisible: it parses Name|start-end, reads that register range from
    ''' the device and converts the lookup's text result to Boolean.
    ''' </summary>
    Public Function isInputvisible(visString As String) As Boolean
        Dim res() As String = visString.Split("|")
        Dim regvals() As UShort = {}
        Dim startreg As Integer = (res(1).Split("-")).ElementAt(0)
        Dim endreg As Integer = (res(1).Split("-")).ElementAt(1)
        Dim readres As classModBUSV2.ErrCode = MyDeviceInterface.ReadRegs(startreg, endreg, regvals)
        Dim isVisible As Boolean = MyDeviceInterface.GetInnerDependent(res(0), regvals, MyDeviceInterface.MyDeviceDescription.LookupValues)
        Return isVisible
    End Function

    ''' <summary>
    ''' Resolves a named lookup against a register array and returns its text. The name is matched
    ''' case-insensitively against every LookupValue. If the first logic entry carries Code, that
    ''' code's result is returned at once. Otherwise each logic entry is tested in order, and an
    ''' EXCLUSIVE lookup returns the ReturnValue of its first true condition; BUILD lookups never
    ''' return from this loop. Callers keep calling while the result still contains $, so a
    ''' ReturnValue can name another lookup.
    ''' </summary>
    Public Function GetInnerDependent(Name As String, Regs() As UShort, DependantVals() As LookupValue) As String

        Dim Reg, Operand, Res As UShort
        Dim RetVal As String = "" 'Value we will output
        'Find dependent value of interest
        For i As UShort = 0 To UBound(DependantVals)
            ' The whole name is compared, so callers must pass the text exactly as the lookup is
            ' named, including any surrounding characters.
            If LCase(Name) = LCase(DependantVals(i).Name) Then 'We need value of this dependant value
                If Not String.IsNullOrEmpty(DependantVals(i).Logic(0).Code) Then 'Special function
                    Return CompileAndRunCode(DependantVals(i).Logic(0).Code, Regs, Nothing)
                Else
                    'We have found value of interest. Interrogate it for its Register number, operand, result, and output string
                    For j As UShort = 0 To UBound(DependantVals(i).Logic)
                        ' Logic.Register is an index into Regs. A register beyond the array throws
                        ' IndexOutOfRangeException here; GetDependant avoids this by checking
                        ' UBound first.
                        Reg = Regs(DependantVals(i).Logic(j).Register)
                        Operand = DependantVals(i).Logic(j).Operand
                        Res = DependantVals(i).Logic(j).Result
                        ' For a moment RetVal holds the relation text, which CompareValue and
                        ' IsConditionTrue both take as their relation argument.
                        RetVal = DependantVals(i).Logic(j).Relation
                        ' IsNumeric on a UShort is always True, so this branch runs whenever
                        ' PropertyString is set. It compares the property's current formatted
                        ' value with Result and, on a match, returns ReturnValue whatever the
                        ' LogicType.
                        If Not DependantVals(i).Logic(j).PropertyString Is Nothing And IsNumeric(DependantVals(i).Logic(j).PropertyNumber) Then 'Check property
                            If CompareValue(DependantVals(i).Logic(j).PropertyNumber, RetVal, Res) Then 'Property correct - display value
                                Return DependantVals(i).Logic(j).ReturnValue
                            End If
                        End If

                        ' The three branches differ only in the operator passed to
                        ' IsConditionTrue, which decides whether Reg is combined with Operand by
                        ' And or by Or before comparing with Result.
                        If DependantVals(i).Logic(j).LogicOperator = LogicOperator.LOGIC_AND Then
                            If IsConditionTrue(LogicOperator.LOGIC_AND, Reg, Operand, RetVal, Res) Then
                                If DependantVals(i).LogicType = LogicBuild.BUILD Then
                                    'String logic - continue if other logic is true
                                ElseIf DependantVals(i).LogicType = LogicBuild.EXCLUSIVE Then
                                    Return DependantVals(i).Logic(j).ReturnValue
                                End If
                            End If
                        ElseIf DependantVals(i).Logic(j).LogicOperator = LogicOperator.LOGIC_OR Then
                            If IsConditionTrue(LogicOperator.LOGIC_OR, Reg, Operand, RetVal, Res) Then
                                If DependantVals(i).LogicType = LogicBuild.BUILD Then
                                    'String logic - continue if other logic is true
                                ElseIf DependantVals(i).LogicType = LogicBuild.EXCLUSIVE Then
                                    Return DependantVals(i).Logic(j).ReturnValue
                                End If
                            End If
                        ElseIf DependantVals(i).Logic(j).LogicOperator = LogicOperator.NONE Then
                            If IsConditionTrue(LogicOperator.NONE, Reg, Operand, RetVal, Res) Then
                                If DependantVals(i).LogicType = LogicBuild.BUILD Then
                                    'String logic - continue if other logic is true
                                ElseIf DependantVals(i).LogicType = LogicBuild.EXCLUSIVE Then
                                    Return DependantVals(i).Logic(j).ReturnValue
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Next
        ' Reached when no lookup has this name or no EXCLUSIVE condition held. Callers that loop
        ' while $ is present stop here, because error contains none.
        Return "error"
    End Function

    'Resolves a condition
    Public Shared Function IsConditionTrue(LogicOperator As LogicOperator, Reg As UShort, Operand As UShort, Relation As String, Result As UShort) As Boolean

        ' Two relations are decided before the operator is looked at: equals or = compares Reg
        ' with Result directly, and between a-b tests a ≤ Reg ≤ b. Otherwise LOGIC_AND (value 1)
        ' compares Reg And Operand with Result, and LOGIC_OR (value 2) uses Reg Or Operand. Any
        ' other operator, NONE included, gives False. Example: Reg 52, Operand 15, Result 4, empty
        ' relation, LOGIC_AND: 52 And 15 = 4, so True.
        If Not String.IsNullOrEmpty(Relation) Then
            Relation = LCase(Relation)

            If Relation = "equals" Or Relation = "=" Then 'Simple look-up - if a value matches, return relevent string
                If Reg = Result Then Return True Else Return False
            ElseIf InStr(Relation, "between") > 0 Then
                Dim re As String = Relation
                Dim retval() As String

                ' The text between 10-20 splits on spaces into between and 10-20, giving from 10
                ' and too 20, so Reg 15 is True and Reg 21 is False. The range must follow one
                ' space and have no spaces around the dash.
                retval = re.Split(New Char() {" "c})
                Dim from As Integer = retval(1).Split("-").ElementAt(0)
                Dim too As Integer = retval(1).Split("-").ElementAt(1)

                If Reg >= from And Reg <= too Then
                    Return True
                Else
                    Return False
                End If

            Else

            End If
        Else
            'No look-up requested for this value
        End If

        'Complex look-up - for each check bit, return a value in a build string

        Select Case LogicOperator

            ' An empty relation matches Case Nothing, because VB treats Nothing and an empty
            ' string as equal. The masked value must then equal Result exactly.
            Case 1 'and operator (our standard method)
                Select Case Relation
                    Case Nothing, 0, 1
                        If (Reg And Operand) = Result Then Return True Else Return False
                    Case "less than", "less", "<"
                        If (Reg And Operand) < Result Then Return True Else Return False
                    Case "more than", "more", "greater", "greater than", ">"
                        If (Reg And Operand) > Result Then Return True Else Return False
                    Case "more or less than", "not equal", "not equal to", "<>", "not" 'Used in instances where we want a value display if NOT in a single state
                        If Not (Reg And Operand) = Result Then Return True Else Return False
                    Case "greater than or equal to", ">="
                        If (Reg And Operand) >= Result Then Return True Else Return False
                End Select

            ' With an empty relation the OR branch compares Reg Or Operand with Result: Reg 4,
            ' Operand 1 and Result 5 gives True.
            Case 2 'or operator
                Select Case Relation
                    Case Nothing
                        If (Reg Or Operand) = Result Then Return True Else Return False
                    Case "less than", "less", "<"
                        If (Reg Or Operand) < Result Then Return True Else Return False
                    Case "more than", "more", "greater", "greater than", ">"
                        If (Reg Or Operand) > Result Then Return True Else Return False
                    Case "more or less than", "not equal to", "not", "not equal", "<>" 'Used in instances where we want a value display if NOT in a single state
                        If Not (Reg Or Operand) = Result Then Return True Else Return False

                End Select

            Case Else

        End Select

        ' Reached for any operator other than AND or OR, and for relation text that no Case lists.
        Return False

    End Function

    'Returns the property value
    Private Function GetPropertyValue(PropNum As UShort) As String

        ' Returns the first value of the first FormattedOutputValues entry with this property
        ' number, or ? when none has it. Entries are rewritten one by one in definition order. A
        ' property that refers to one defined later therefore sees that property's value from the
        ' previous cycle.
        For i As UShort = 0 To UBound(MyDeviceDescription.FormattedOutputValues)
            If PropNum = MyDeviceDescription.FormattedOutputValues(i).PropertyNumber Then
                Return MyDeviceDescription.FormattedOutputValues(i).Value(0).Value
            End If
        Next
        Return "?"

    End Function

    ''' <summary>
    ''' Scans Code case-insensitively for every reg(N) token and records each token together with
    ''' Regs(N) as text, then replaces the tokens in Code with those values. Positions mix 1-based
    ''' Mid with 0-based IndexOf. For reg(12) starting at i = 1, the ) is at index 6, so the token
    ''' length is 6 + 2 − 1 = 7.
    ''' </summary>
    Private Function CodeFormat(Code As String, Regs() As UShort) As String

        'Build code string with current reg values
        Dim i As Integer = 1 '1 - based index
        Dim CodeStart, CodeEnd, RegNumberInText As UShort
        Dim PropStart, PropEnd As Integer
        Dim s As String
        Dim Props(-1), RegValueInText(-1) As String
        Dim Count As Integer = 0
        Do
            If LCase(Mid(Code, i, 4)) = "reg(" Then
                PropEnd = Code.IndexOf(")", i + 4)
                ReDim Preserve Props(Count)
                ReDim Preserve RegValueInText(Count)
                Props(Count) = Mid(Code, i, ((PropEnd + 2) - i))

                PropStart = Props(Count).IndexOf("(")
                PropEnd = Props(Count).IndexOf(")")
                ' PropStart + 2 turns the 0-based bracket index into the 1-based position after
                ' it. PropEnd − PropStart − 1 is the digit count: 6 − 3 − 1 = 2 for reg(12).
                CodeStart = Mid(Props(Count), PropStart + 2, PropEnd - (PropStart + 1)) 'Register number inside brackets
                RegValueInText(Count) = Regs(CodeStart)
                Count = Count + 1
            End If
            i = i + 1
        Loop Until i > Code.Length - 3
        s = ""
        For i = 0 To UBound(Props)
            ' String.Replace is case-sensitive, but each token was recorded in its original
            ' casing, so every occurrence written the same way is replaced.
            s = Code.Replace(Props(i), RegValueInText(i))
            Code = s
        Next

    End Function

    ''' <summary>
    ''' Only softwarecorf is handled; it returns the unit symbol for the temperature mode that
    ''' AmIDefG reports. Any other name returns Nothing, which GetDependant then stores as the
    ''' value.
    ''' </summary>
    Private Function GetSpecialFunctionValue(Sf As String) As String

        Sf = LCase(Sf)

        If Sf = "softwarecorf" Then
            If AmIDefG() Then
                Return "°F"
            Else
                Return "°C"
            End If
        End If

    End Function

    ''' <summary>
    ''' Builds the value or unit list for a lookup-type property. A property SpecialFunction gives a
    ''' single value at once. Otherwise every LookupValue whose Name occurs in the Unit or
    ''' ValueOrLookup text is evaluated entry by entry. BUILD lookups add one RetValue per true
    ''' condition or non-empty code result, across all matching lookups. EXCLUSIVE lookups return a
    ''' single RetValue at their first hit. An empty array means nothing matched.
    ''' </summary>
    Private Function GetDependant(PropertyInfo As DeviceProperty, Regs() As UShort, ByRef DependantVals() As LookupValue) As RetValue()

        Dim LogOp As LogicOperator
        Dim Reg, Operand, Result As UShort
        Dim RetMsg() As RetValue
        Dim ReturnMessage As String = ""
        Dim str As String = "" 'Value we will output
        Dim Relation As String = ""

        ReDim RetMsg(-1)
        Dim i, ValueCount, NumValues As UShort

        ValueCount = 0

        If Not String.IsNullOrEmpty(PropertyInfo.SpecialFunction) Then
            ReDim RetMsg(0)
            RetMsg(0).Value = GetSpecialFunctionValue(PropertyInfo.SpecialFunction)
            Return RetMsg
        Else

            'Find reference to each dependency to be evaluated to build return string
            'Check if dependency is included in units to be shown or actual value
            For i = 0 To UBound(DependantVals) 'Find every instance of this value
                ' InStr gives a 1-based position or 0, and Or of the two positions is nonzero when
                ' either text contains the name. Because this is a substring test, a lookup named
                ' Temp also matches inside TempHigh.
                If InStr(PropertyInfo.Unit, DependantVals(i).Name) Or (InStr(PropertyInfo.ValueOrLookup, DependantVals(i).Name)) Then 'Found our dependant value - Go find it in Regs and store results
                    For logiccount As Integer = 0 To UBound(DependantVals(i).Logic)

                        If Not DependantVals(i).Logic(logiccount).Code Is Nothing Then 'Code given instead of logic
                            If DependantVals(i).LogicType = LogicBuild.BUILD Then
                                ReDim Preserve RetMsg(ValueCount)
                                ' Code results take the form value|message|alert. ERROR or an
                                ' empty string adds no counted value.
                                Dim o = CompileAndRunCode(DependantVals(i).Logic(logiccount).Code, Regs, Nothing)

                                If Not o.ToString = "ERROR" And o.ToString.Length > 0 Then 'If length of o is 0, devices is in an intermidiate state.
                                    ReDim Preserve RetMsg(ValueCount)
                                    Dim t() As String = Split(o, "|")
                                    RetMsg(ValueCount).Value = Trim(t(0))
                                    If t.Length = 2 Then
                                        RetMsg(ValueCount).ReturnMessage = Trim(t(1))
                                    End If
                                    If t.Length = 3 Then
                                        RetMsg(ValueCount).Alert = classXMLReader.GetAlertType(Trim(t(2)))
                                    End If
                                    ValueCount = ValueCount + 1
                                End If
                            ElseIf DependantVals(i).LogicType = LogicBuild.EXCLUSIVE Then
                                ' EXCLUSIVE code returns at its first non-empty, non-ERROR result;
                                ' an empty or ERROR result moves on to the next logic entry.
                                ReDim Preserve RetMsg(0)
                                Dim o = CompileAndRunCode(DependantVals(i).Logic(logiccount).Code, Regs, Nothing)
                                If Not o.ToString = "ERROR" And o.ToString.Length > 0 Then
                                    Dim t() As String = Split(o, "|")
                                    RetMsg(0).Value = Trim(t(0))
                                    ' A value such as Property 74.value is replaced by property
                                    ' 74's current formatted value. The text before the first
                                    ' period is split on its single space, and the second word is
                                    ' parsed as a UShort.
                                    If InStr(LCase(RetMsg(0).Value), "property") Then
                                        Dim PropStr As String = Split(RetMsg(0).Value, ".").ElementAt(0) 'Sub is ...property xxx.value Split to isolate prop num
                                        Dim PropNum As UShort = Convert.ToUInt16(Split(PropStr, " ").ElementAt(1))
                                        RetMsg(0).Value = GetPropertyValue(PropNum)
                                    End If
                                    If t.Length = 2 Then
                                        RetMsg(0).ReturnMessage = Trim(t(1))
                                    End If
                                    If t.Length = 3 Then
                                        RetMsg(0).Alert = classXMLReader.GetAlertType(Trim(t(2)))
                                    End If
                                    Return RetMsg
                                End If

                            End If
                        ElseIf DependantVals(i).Logic(logiccount).Register <= UBound(Regs) Then 'A register needs investigating
                            ' Entries whose register lies beyond the array read so far are skipped
                            ' without indexing it.
                            Reg = Regs(DependantVals(i).Logic(logiccount).Register)
                            Operand = DependantVals(i).Logic(logiccount).Operand
                            Result = DependantVals(i).Logic(logiccount).Result
                            Relation = DependantVals(i).Logic(logiccount).Relation

                            ' The three operator branches are alike apart from the operator passed
                            ' to IsConditionTrue. BUILD grows RetMsg by one per true entry;
                            ' EXCLUSIVE shrinks it to one element and returns.
                            If DependantVals(i).Logic(logiccount).LogicOperator = LogicOperator.LOGIC_AND Then
                                If IsConditionTrue(LogicOperator.LOGIC_AND, Reg, Operand, Relation, Result) Then
                                    If DependantVals(i).LogicType = LogicBuild.BUILD Then
                                        ReDim Preserve RetMsg(ValueCount)
                                        RetMsg(ValueCount).Value = DependantVals(i).Logic(logiccount).ReturnValue
                                        RetMsg(ValueCount).ReturnMessage = DependantVals(i).Logic(logiccount).ReturnMessage
                                        RetMsg(ValueCount).Alert = DependantVals(i).Logic(logiccount).Alert
                                        ValueCount = ValueCount + 1
                                    ElseIf DependantVals(i).LogicType = LogicBuild.EXCLUSIVE Then
                                        ' ReDim Preserve to 0 discards any BUILD results gathered
                                        ' earlier in this call, leaving only this exclusive hit.
                                        ReDim Preserve RetMsg(0)

                                        'Property number in string needs translating to value
                                        RetMsg(0).Value = DependantVals(i).Logic(logiccount).ReturnValue
                                        ' Only this AND branch turns Property N.value text into a
                                        ' value; the OR and NONE branches return ReturnValue as
                                        ' written.
                                        If InStr(LCase(RetMsg(0).Value), "property") Then
                                            Dim PropStr As String = Split(RetMsg(0).Value, ".").ElementAt(0) 'Sub is ...property xxx.value Split to isolate prop num
                                            Dim PropNum As UShort = Convert.ToUInt16(Split(PropStr, " ").ElementAt(1))
                                            RetMsg(0).Value = GetPropertyValue(PropNum)
                                        End If

                                        RetMsg(0).ReturnMessage = DependantVals(i).Logic(logiccount).ReturnMessage
                                        RetMsg(0).Alert = DependantVals(i).Logic(logiccount).Alert
                                        Return RetMsg 'Exclusive - if this value is true, ignore all others

                                    End If
                                End If
                            ElseIf DependantVals(i).Logic(logiccount).LogicOperator = LogicOperator.LOGIC_OR Then
                                If IsConditionTrue(LogicOperator.LOGIC_OR, Reg, Operand, Relation, Result) Then
                                    If DependantVals(i).LogicType = LogicBuild.BUILD Then
                                        ReDim Preserve RetMsg(ValueCount)
                                        RetMsg(ValueCount).Value = DependantVals(i).Logic(logiccount).ReturnValue
                                        RetMsg(ValueCount).ReturnMessage = DependantVals(i).Logic(logiccount).ReturnMessage
                                        RetMsg(ValueCount).Alert = DependantVals(i).Logic(logiccount).Alert
                                        ValueCount = ValueCount + 1
                                    ElseIf DependantVals(i).LogicType = LogicBuild.EXCLUSIVE Then
                                        ReDim Preserve RetMsg(0)
                                        RetMsg(0).Value = DependantVals(i).Logic(logiccount).ReturnValue
                                        RetMsg(0).ReturnMessage = DependantVals(i).Logic(logiccount).ReturnMessage
                                        RetMsg(0).Alert = DependantVals(i).Logic(logiccount).Alert
                                        Return RetMsg 'Exclusive - if this value is true, ignore all others
                                    End If
                                End If
                            ElseIf DependantVals(i).Logic(logiccount).LogicOperator = LogicOperator.NONE Then
                                If IsConditionTrue(LogicOperator.NONE, Reg, Operand, Relation, Result) Then
                                    If DependantVals(i).LogicType = LogicBuild.BUILD Then
                                        ReDim Preserve RetMsg(ValueCount)
                                        RetMsg(ValueCount).Value = DependantVals(i).Logic(logiccount).ReturnValue
                                        RetMsg(ValueCount).ReturnMessage = DependantVals(i).Logic(logiccount).ReturnMessage
                                        RetMsg(ValueCount).Alert = DependantVals(i).Logic(logiccount).Alert
                                        ValueCount = ValueCount + 1
                                    ElseIf DependantVals(i).LogicType = LogicBuild.EXCLUSIVE Then
                                        ReDim Preserve RetMsg(0)
                                        RetMsg(0).Value = DependantVals(i).Logic(logiccount).ReturnValue
                                        RetMsg(0).ReturnMessage = DependantVals(i).Logic(logiccount).ReturnMessage
                                        RetMsg(0).Alert = DependantVals(i).Logic(logiccount).Alert
                                        Return RetMsg 'Exclusive - if this value is true, ignore all others
                                    End If
                                End If
                            End If
                        End If

                    Next
                End If

            Next

            ' Empty when no lookup name occurred in Unit or ValueOrLookup, or when no condition
            ' held.
            Return RetMsg

        End If

    End Function

    ''' <summary>
    ''' Maps a signed offset to a letter. 0 is A; a positive n counts on from A, so 3 gives D; a
    ''' negative n counts back from the code after Z, so −1 gives Z and −3 gives X. Only offsets
    ''' from −26 to 25 stay within A to Z.
    ''' </summary>
    Private Function getOffsetCodeChar(ByVal Offset As Integer) As String

        If Offset = 0 Then
            Return "A"
        ElseIf Offset > 0 Then
            Return ChrW(65 + Offset)
        ElseIf Offset < 0 Then
            Return ChrW(91 + Offset)
        End If
        Return Nothing

    End Function

    ''' <summary>
    ''' Returns an empty string unless the register array reaches index 4213. Otherwise property
    ''' 64's current formatted value times ten picks the letter: 0.3 gives 3 and so D, and −0.2
    ''' gives −2 and so Y.
    ''' </summary>
    Private Function GetOpt2TCode(regs() As UShort) As String 'Gets the T code for Cond. 2 Ether

        If UBound(regs) < 4213 Then Return ""

        Dim t As String

        Dim Old As Integer = (GetPropertyValue(64) * 10)
        t = getOffsetCodeChar(Old)
        Return t

    End Function

    ''' <summary>
    ''' Builds a code string from three parts. It starts with register 136 as decimal text, then one
    ''' letter from property 63 times ten. Then comes one character for each of ten register pairs,
    ''' starting at 4001 and stepping by 4 (4001, 4005 … 4037). With regs(136) = 5 the result is 12
    ''' characters long. Like GetOpt2TCode, it needs the array to reach index 4213.
    ''' </summary>
    Private Function GetOpt2CalString(regs() As UShort) As String

        If UBound(regs) < 4213 Then Return ""
        Dim HII, LOO, LIS As Single
        Dim NIS, RANGE, RR As Integer
        Dim calcode As String

        calcode = ""
        calcode = regs(136).ToString

        RR = (GetPropertyValue(63) * 10)
        calcode += getOffsetCodeChar(RR)

        For NIS = 1 To 10
            RANGE = 4001 + (NIS - 1) * 4
            ' Each pair is two floats read high word first, at RANGE and RANGE + 2, and rounded to
            ' one decimal by REGFLOAT_HI_WORD_FIRST.
            LOO = REGFLOAT_HI_WORD_FIRST(RANGE, regs, 1)
            HII = REGFLOAT_HI_WORD_FIRST(RANGE + 2, regs, 1)
            Dim calcodenum As Integer
            ' The difference times ten is converted to Integer with rounding: LOO 1.0 and HII 1.2
            ' give 2 and so C, while HII 0.9 gives −1 and so Z. A difference beyond ±1.2 becomes
            ' ?.
            calcodenum = ((HII - LOO) * 10)
            Dim codechar As String
            If Math.Abs(calcodenum) > 12 Then
                codechar = "?"
            Else
                codechar = getOffsetCodeChar(calcodenum)
            End If
            calcode += codechar
        Next

        Return calcode

    End Function

    'Return the value of a given propoerty in the same format as property number i.e. "Property 74.value"
    Public Function getPropertyval(Prop As String) As String

        ' Prop must look like Property 74.value: the part before the first period is split on
        ' spaces, and its second word is parsed as the number. Returns the first value of the
        ' matching entry, or an empty string when none matches or the text does not parse.
        Try
            Dim spl() As String = Prop.Split(".")
            Dim proponly As Integer = spl.ElementAt(0).Split(" ").ElementAt(1)
            For j = 0 To MyDeviceDescription.FormattedOutputValues.Count - 1
                If MyDeviceDescription.FormattedOutputValues(j).PropertyNumber = proponly Then
                    Return MyDeviceDescription.FormattedOutputValues(j).Value(0).Value
                End If
            Next
        Catch ex As Exception
            Return ""
        End Try
        Return ""

    End Function

    'Returns true if condition met to show setup page
    Public Function getPropertyVisible(Vis As String, Regs As UShort()) As Boolean 'Check if a property is showing

        'Check for multiple conditions
        Const jCOMMA As String = "|" 'Seperate multiple logic from single register - ie |* 30 : 30-35, * 20 : 10-25|
        ' Each | segment is one rule, reg(N) op value:result, with one space either side of op and
        ' none around the colon, e.g. reg(403) < 3000:True. Segments whose first word lacks reg
        ' are ignored. The others are tried in order, and the first whose test holds returns its
        ' result. If none holds the answer is False, and any malformed segment is caught and also
        ' gives False.
        Dim split1() As String = Vis.Split(jCOMMA)
        Dim eq As UShort
        Dim x, y As UShort
        Dim y1 As String
        Dim VisResult As Boolean


        Try
            For i = 0 To split1.Count - 1
                Dim split2() As String = split1(i).Split(" ")
                If split2(0).ToLower.Contains("reg") Then
                    ' The register number between the brackets indexes Regs, so it must lie inside
                    ' the array read for the current page.
                    x = Regs(PickStringBetween("(", ")", split2(0))) 'Register reading
                    y = split2(2).Split(":").ElementAt(0) 'Value in XML
                    ' The text after the colon is converted to Boolean. A rule can therefore hide
                    ' the property by giving False at its first match.
                    VisResult = split2(2).Split(":").ElementAt(1) 'Show or not show
                    y1 = split2(1)
                    Select Case y1
                        Case "<" '| REG(403) < 3000 : True | -- IF reg 403 < 3000 show this
                            If x < y Then
                                Return VisResult
                            End If
                        Case "<=" '| REG(403) <= 3999 : True | -- IF reg 403 <= 3999 show this
                            If x <= y Then
                                Return VisResult
                            End If
                        Case ">" '| REG(414) > 0 : True | -- IF reg 414 > 0 show this
                            If x > y Then
                                Return VisResult
                            End If
                        Case ">=" '| REG(414) >= 1 : True | -- IF reg 414 >= 1 show this
                            If x >= y Then
                                Return VisResult
                            End If
                        Case "="
                            ' x and y are UShort, so the rule's value must be from 0 to 65535. A
                            ' larger number overflows on assignment and is caught as False.
                            If x = y Then
                                Return VisResult
                            End If
                    End Select
                End If
            Next
            Return False

        Catch ex As Exception
            Return False
        End Try

    End Function


    'Returns the value the register holds || For Register type of 'Formatted'
    'Vanilla xml exapmle For formatting only on main page would be :
    '<Property Num="94">
    '<Description>Measurement</Description>
    '<RegType>Format</RegType>
    '<RegNumber>2054</RegNumber>
    '<FormatReg>Qma_bits(15 And 255)</FormatReg>
    '<ValueOrLookup>lookup</ValueOrLookup>
    '<Unit>$Qma_units$</Unit>
    '</Property>
    Public Function GetFormattedProperty(PropertyInfo As DeviceProperty, Regs() As UShort, ByRef Description As DeviceDescription, Dp As Byte) As FormattedProperty

        ' Produces one FormattedProperty from a definition and the register array, in a fixed
        ' order. It resolves RegNumber, produces the value (code, combined text, register decoder
        ' or lookup), applies decimal places, builds the unit, converts temperatures to °F when
        ' set, and resolves the label. Returns Nothing when the register number lies beyond Regs.
        ' Returns an empty FormattedProperty when RegNumber resolves to error. Dp is the fallback
        ' number of decimal places, and 0 means 3.
        Dim FormattedVal As New FormattedProperty

        Dim Val As String = "?" 'Value to display
        Dim RetMsg() As RetValue
        Dim expand As String = ""
        RetMsg = {} 'Return message (or combination of several returned from lookup valuse
        Dim i As UShort = 0
        Dim IsSupported As Boolean = True

        'Check that register number is not dependant on a property number.
        If Not IsNumeric(PropertyInfo.RegNumber) Then 'RegNumber may be entered as a text field to allow for multiple options. If a numeric field, this can be processed immediatly
            'Check RegNumber has any dependent values. Dependent values refered to in the XML as $DependentValue$
            Dim Rp As String = PropertyInfo.RegNumber
            Dim ans As String = ""
            ans = ""
            ' An empty RegNumber becomes register 0. PropertyInfo is a Structure passed ByVal, so
            ' this and the resolved number below change only the local copy. The description keeps
            ' its $Name$ text for the next read.
            If PropertyInfo.RegNumber = "" Then PropertyInfo.RegNumber = "0"
            If InStr(PropertyInfo.RegNumber, "$") > 0 Then '' RegNumber registered as $Other$ and needs to link to another properties Regs()
                ' Each pass resolves one level. For example, $A$ may return $B$, which returns
                ' 412, and the loop stops once no $ remains.
                Do
                    'RegNumber has dependent value. Go find it.

                    ans = GetInnerDependent(Rp, Regs, Description.LookupValues)
                    Rp = ans
                Loop While Not InStr(ans, "$") = 0

                PropertyInfo.RegNumber = Rp

                ' When resolution ends in error, the returned FormattedProperty has no label,
                ' value or unit.
                If PropertyInfo.RegNumber.ToLower = "error" Then Return FormattedVal

            End If
        End If

        ' A resolved register text that is not numeric makes CType throw. ReadMainAcquisition
        ' turns that into ErrCode.OTHER for the whole cycle.
        If CType(PropertyInfo.RegNumber, Double) > UBound(Regs) Then Return Nothing 'Don't want to request a register that doesn't exist

        i = PropertyInfo.RegNumber

        If Dp = 0 Then Dp = 3 '3 dec places to start

        ' RegCode takes precedence over RegType and ValueOrLookup. The code gets the whole
        ' register array, and its result becomes the single value.
        If Not (PropertyInfo.RegCode Is Nothing) Then
            Val = CompileAndRunCode(PropertyInfo.RegCode, Regs, Nothing)
            ReDim FormattedVal.Value(0)
            FormattedVal.Value(0).Value = Val
        Else
            ' COMBINED joins the |-separated pieces of ValueOrLookup, replacing each piece that
            ' contains property with that property's current value. For example, Property
            ' 12.value|/|Property 13.value gives the two values with a slash between them.
            If PropertyInfo.RegType = RegType.COMBINED Then
                Dim propvalarray() As String = PropertyInfo.ValueOrLookup.Split("|")
                Dim propval As String = ""
                For reg_nums As Integer = 0 To propvalarray.Length - 1
                    If InStr(propvalarray(reg_nums).ToLower, "property") > 0 Then
                        propval += getPropertyval(propvalarray(reg_nums))

                    Else
                        propval += propvalarray(reg_nums)
                    End If
                Next

                Val = propval
                ReDim FormattedVal.Value(0)
                FormattedVal.Value(0).Value = Val

            ElseIf LCase(PropertyInfo.ValueOrLookup) = "value" Then 'Get value from register - no look-up or additional formatting required
                ' Decoders index Regs by the numeric RegNumber. The 32-bit and float types also
                ' read RegNumber + 1, so both registers must have been read.
                Select Case PropertyInfo.RegType
                    Case RegType.A0 : Val = REGA0(PropertyInfo.RegNumber, Regs)
                    Case RegType.A1 : Val = REGA1(PropertyInfo.RegNumber, Regs)
                    Case RegType.A2 : Val = REGA2(PropertyInfo.RegNumber, Regs)
                    Case RegType.A3 : Val = REGA3(PropertyInfo.RegNumber, Regs)
                    Case RegType.A4 : Val = REGA4(PropertyInfo.RegNumber, Regs)
                    Case RegType.AL : Val = REGAL(PropertyInfo.RegNumber, Regs)
                    Case RegType.AH : Val = REGAH(PropertyInfo.RegNumber, Regs)
                    Case RegType.B0 : Val = REGB0(PropertyInfo.RegNumber, Regs)
                    Case RegType.B1 : Val = REGB1(PropertyInfo.RegNumber, Regs)
                    Case RegType.B2 : Val = REGB2(PropertyInfo.RegNumber, Regs)
                    Case RegType.B3 : Val = REGB3(PropertyInfo.RegNumber, Regs)
                    Case RegType.B4 : Val = REGB4(PropertyInfo.RegNumber, Regs)
                    Case RegType.G1 : Val = REGG1(PropertyInfo.RegNumber, Regs)
                    Case RegType.H1 : Val = REGH1(PropertyInfo.RegNumber, Regs)
                    Case RegType.H1SLASH : Val = REGH1SLASH(PropertyInfo.RegNumber, Regs)
                    Case RegType.H1COLON : Val = REGH1COLON(PropertyInfo.RegNumber, Regs)
                    Case RegType.H0 : Val = REGH0(PropertyInfo.RegNumber, Regs)
                    Case RegType.H3 : Val = REGH3(PropertyInfo.RegNumber, Regs)
                    Case RegType.H3H : Val = REGH3H(PropertyInfo.RegNumber, Regs)
                    Case RegType.H4 : Val = REGH4(PropertyInfo.RegNumber, Regs)
                    Case RegType.H4L : Val = REGH4L(PropertyInfo.RegNumber, Regs)
                    Case RegType.H4H : Val = REGH4H(PropertyInfo.RegNumber, Regs)
                    Case RegType.H4B : Val = REGH4B(PropertyInfo.RegNumber, Regs)
                    Case RegType.H5 : Val = REGH5(PropertyInfo.RegNumber, Regs)
                    Case RegType.H5COLON : Val = REGH5COLON(PropertyInfo.RegNumber, Regs)
                    Case RegType.H0_3 : Val = REGH0_3(PropertyInfo.RegNumber, Regs)
                    Case RegType.C1 : Val = REGC1(PropertyInfo.RegNumber, Regs) '32 bit value - lo word first
                    Case RegType.C2 : Val = REGC2(PropertyInfo.RegNumber, Regs) '32 bit value - lo word first
                    Case RegType.C1_HI_FIRST : Val = REGC1_HI_WORD_FIRST(PropertyInfo.RegNumber, Regs) '32 bit value - Hi word first
                    Case RegType.C1_LO_FIRST : Val = REGC1_LO_WORD_FIRST(PropertyInfo.RegNumber, Regs) '32 bit value - Lo word first
                    Case RegType.FLOAT
                        ' A property-level Dps overrides the Dp argument for the float types.
                        ' Assigning it to the Byte Dp converts it, so it must be numeric text
                        ' here.
                        If PropertyInfo.Dps.Length > 0 Then Dp = PropertyInfo.Dps
                        Val = REGFLOAT(PropertyInfo.RegNumber, Regs, Dp) '32 bit value - Hi word first
                    Case RegType.FLOAT_HI_FIRST
                        If PropertyInfo.Dps.Length > 0 Then Dp = PropertyInfo.Dps
                        Val = REGFLOAT_HI_WORD_FIRST(PropertyInfo.RegNumber, Regs, Dp) '32 bit value - Hi word first
                    Case RegType.FLOAT_LO_FIRST
                        If PropertyInfo.Dps.Length > 0 Then Dp = PropertyInfo.Dps
                        Val = REGFLOAT_LO_WORD_FIRST(PropertyInfo.RegNumber, Regs, Dp) '32 bit value - Lo word first
                    Case RegType.VARIABLE
                        ' VARIABLE asks a named lookup which RegType to use at run time and
                        ' decodes with that type. A lookup that gives no known type shows ?.
                        Dim rt As RegType = GetVariableRegType(PropertyInfo, Regs, Description)
                        If Not rt = RegType.NONE Then
                            Val = GetValueFromRegType(rt, PropertyInfo.RegNumber, Regs, PropertyInfo.Dps)
                        Else
                            Val = "?"
                        End If
                    Case RegType.OPT1 : Val = REGOPTI(PropertyInfo.RegNumber, Regs)
                    Case RegType.OPT2 : Val = REGOPTI2(PropertyInfo.RegNumber, Regs)
                    Case RegType.OPT3 : Val = REGOPTI3(PropertyInfo.RegNumber, Regs)
                    Case RegType.OPT1SIGLEV
                    Case RegType.OPT1HPDEP
                    Case RegType.FORMAT : Val = REGFORMAT(PropertyInfo, Regs)
                    Case RegType.QMA_SENS_CORRECT
                        ' Keeps bits 0 to 11 and shows them as thousandths: register 5000 (0x1388)
                        ' masks to 904 and displays 0.904.
                        Val = Regs(PropertyInfo.RegNumber) And 4095 'Mask off 0 - 11 bits
                        Val = Val / 1000
                        Val = FormatNumber(Val, 3, TriState.True)
                    Case RegType.QMA_DATE
                        Dim year, month, day As String
                        ' Splits the word into its top five bits, the next four and the low seven,
                        ' shown in that order with slashes. For example, (24 << 11) + (5 << 7) +
                        ' 17 = 49809 shows 24/5/17.
                        year = Regs(PropertyInfo.RegNumber) >> 11
                        month = (Regs(PropertyInfo.RegNumber) >> 7) And 15
                        day = Regs(PropertyInfo.RegNumber) And 127
                        Val = year & "/" & month & "/" & day
                    Case RegType.NONE
                        ' With a $ in ValueOrLookup, the lookup chain is resolved to text; with no
                        ' $ the value is n/a.
                        If InStr(PropertyInfo.ValueOrLookup, "$") > 0 Then 'Check for a dependent value marked with $
                            Dim Rp As String = PropertyInfo.ValueOrLookup
                            Do
                                Val = GetInnerDependent(Rp, Regs, MyDeviceInterface.MyDeviceDescription.LookupValues)
                                Rp = Val
                            Loop While Not InStr(Val, "$") = 0
                        Else 'Invalid data
                            Val = "n/a"
                        End If
                    Case RegType.OPT2CALSTRING
                        Val = GetOpt2CalString(Regs)

                    Case RegType.OPT2TCALCODE
                        Val = GetOpt2TCode(Regs)

                    Case Else
                End Select
                ReDim FormattedVal.Value(0)
                ' A Visible rule that fails (see getPropertyVisible) replaces the value with not
                ' applicable and sets Visible to false. Further down, the static unit is replaced
                ' the same way.
                If Not PropertyInfo.Visible Is Nothing Then
                    IsSupported = getPropertyVisible(PropertyInfo.Visible, Regs)
                End If
                If IsSupported = True Then
                    FormattedVal.Value(0).Value = Val
                    FormattedVal.Visible = "true"
                Else
                    FormattedVal.Value(0).Value = "not applicable"
                    FormattedVal.Visible = "false"
                End If

            Else
                ' Lookup properties may give several RetValues (BUILD), which
                ' GetFormattedProperties shows as separate rows. A single value that still
                ' contains $ is resolved further.
                RetMsg = GetDependant(PropertyInfo, Regs, Description.LookupValues)
                If RetMsg.Length = 1 Then
                    If InStr(RetMsg(0).Value, "$") > 0 Then
                        Do
                            ReDim FormattedVal.Value(0)
                            FormattedVal.Value(0).Value = GetInnerDependent(RetMsg(0).Value, Regs, Description.LookupValues)
                            RetMsg(0).Value = FormattedVal.Value(0).Value
                        Loop While Not InStr(FormattedVal.Value(0).Value, "$") = 0
                    End If
                End If
                ' FormattedVal.Value and RetMsg now refer to the same array. Formatting RetMsg(0)
                ' below therefore also changes the displayed value.
                FormattedVal.Value = RetMsg 'Display message(s)
            End If


        End If

        ' Log and Chart flags are copied unchanged from the definition.
        FormattedVal.Log = PropertyInfo.Log
        FormattedVal.Chart = PropertyInfo.Chart
        'DPs under a single usece need defining in diferent way to multi-use - sorted below

        If Not String.IsNullOrEmpty(PropertyInfo.Dps) Then
            If IsNumeric(PropertyInfo.Dps) Then 'Simple numeric
                If Not RetMsg Is Nothing Then
                    If RetMsg.Count > 0 Then
                        RetMsg(0).Value = FormatNumber(RetMsg(0).Value, CInt(PropertyInfo.Dps), TriState.True)
                    End If
                End If
                ' Only numeric values are rounded to Dps; text such as n/a or not applicable
                ' passes through unchanged.
                If Not FormattedVal.Value Is Nothing Then
                    If FormattedVal.Value.Count > 0 Then
                        If IsNumeric(FormattedVal.Value(0).Value) Then FormattedVal.Value(0).Value = FormatNumber(FormattedVal.Value(0).Value, CInt(PropertyInfo.Dps), TriState.True)
                    End If
                End If
            Else
                ' A $Name$ Dps is resolved one level through the lookups and applied only when the
                ' answer is numeric. It also replaces Dp, which the °F conversion below uses for
                ' humidity values.
                If InStr(PropertyInfo.Dps, "$") Then 'Dependant value
                    Dim decplace As String = GetInnerDependent(PropertyInfo.Dps, Regs, MyDeviceDescription.LookupValues) 'Find the returned value for the dependant value
                    If IsNumeric(decplace) Then
                        Dp = decplace
                        FormattedVal.Value(0).Value = FormatNumber(FormattedVal.Value(0).Value, Dp, TriState.True)
                    End If
                End If
            End If
        End If

        'Build the unit value

        If Not PropertyInfo.UnitCode Is Nothing Then
            ' UnitCode takes precedence over Unit, just as RegCode does over RegType.
            FormattedVal.Unit = CompileAndRunCode(PropertyInfo.UnitCode, Regs, Nothing)
        Else
            If InStr(PropertyInfo.Unit, "$") Then 'Dependant value so Run Getdependant
                ' GetDependant runs again; it searches both Unit and ValueOrLookup and only its
                ' first result is kept. An empty result shows error as the unit.
                RetMsg = GetDependant(PropertyInfo, Regs, Description.LookupValues)
                If RetMsg.Length = 0 Then
                    ReDim RetMsg(0)
                    RetMsg(0).Value = "error"
                Else
                    RetMsg(0).Value = RetMsg(0).Value
                End If

                If InStr(RetMsg(0).Value, "$") Then RetMsg(0).Value = GetInnerDependent(RetMsg(0).Value, Regs, Description.LookupValues)
                FormattedVal.Unit = RetMsg(0).Value

            Else
                If IsSupported = True Then
                    If PropertyInfo.Unit = "" Then
                        FormattedVal.Unit = Nothing
                    Else
                        FormattedVal.Unit = PropertyInfo.Unit
                    End If
                Else
                    FormattedVal.Unit = "not applicable"
                End If
            End If

        End If

        'Change units from degC to degF

        Dim units As String = My.Settings.CorF
        ' Applies only when the device-level SpecialFunction is softwarecorf and the user setting
        ' CorF is °F. The °C unit text is switched whenever that holds. The number itself is
        ' converted only when the device check below is true.
        If (InStr(FormattedVal.Unit, "°C") Or InStr(FormattedVal.Unit, "°F")) And MyDeviceDescription.SpecialFunction = "softwarecorf" Then
            If units = "°F" Then
                If InStr(FormattedVal.Unit, "°C") Then
                    FormattedVal.Unit = FormattedVal.Unit.Replace("°C", "°F")
                End If
                If IsNumeric(FormattedVal.Value(0).Value) Then

                    If AmIEasidew2Wire() Then
                        ' Properties whose description contains hum keep the current Dp; all
                        ' others are shown to one decimal.
                        If InStr(PropertyInfo.Description.ToLower, "hum") Then

                            FormattedVal.Value(0).Value = FormatNumber(DegCtoF((FormattedVal.Value(0).Value)), Dp, TriState.True)
                        Else
                            FormattedVal.Value(0).Value = FormatNumber(DegCtoF((FormattedVal.Value(0).Value)), 1, TriState.True)
                        End If
                    End If
                End If
            End If
        End If

        'Change the value from Deg C to Deg F
        If LCase(PropertyInfo.SpecialFunction) = "softwarecorf" Then
            ' A property-level softwarecorf converts range high and range low only when the top
            ' four bits of register 4 (mask 0xF000) come to at most 0x1000, that is 0 or 1. Regs
            ' must reach index 4.
            Dim thisWellProp As String = LCase(PropertyInfo.Description)
            'Look for Property Name Ranges
            If units = "°F" And IsNumeric(FormattedVal.Value(0).Value) Then
                'rules for temp when °F
                If (thisWellProp = "range high" Or thisWellProp = "range low") And (Regs(4) And 61440) <= 4096 Then
                    'RANGE = -200… + 1000 corresponding to –200… + 1000 °C
                    FormattedVal.Value(0).Value = FormatNumber(DegCtoF((FormattedVal.Value(0).Value)), 1, TriState.True)

                End If
            End If
        End If

        'Build the lookup value
        If InStr(PropertyInfo.Description, "$") Then 'We have a dependant value so go find it
            ' A $ in the description makes the label itself a lookup result, resolved at most two
            ' levels deep. A third level would show its $ text.
            Dim addthis As String = ""
            Dim ans As String = GetInnerDependent(PropertyInfo.Description, Regs, Description.LookupValues)
            If InStr(ans, "$") Then ' if the answer holds another dependant value
                ans = GetInnerDependent(ans, Regs, Description.LookupValues)
            End If
            FormattedVal.Label = ans
        Else
            FormattedVal.Label = PropertyInfo.Description
        End If

        FormattedVal.PropertyNumber = PropertyInfo.PropertyNumber

        'Special OPTIDEW2 condition for mirror
        If AmIOldOptidew() Then
            ' For one device type, the Mirror Condition row gets a warning alert and message
            ' whenever the shared signal-level flag is negative, and has them cleared otherwise.
            ' This replaces any alert set by lookups.
            If FormattedVal.Label = "Mirror Condition" Then
                If OldOptidew.MyOptidew.SigLevelIsNegative Then
                    FormattedVal.Value(0).Alert = Alert.WARNING
                    FormattedVal.Value(0).ReturnMessage = "Low - Adjust during DCC"
                Else
                    FormattedVal.Value(0).Alert = Alert.NONE
                    FormattedVal.Value(0).ReturnMessage = ""
                End If
            End If
        End If

        Return FormattedVal

    End Function

    'Reads a value given the reg type and register number
    Public Function GetValueFromRegType(RegType As RegType, RegNumber As UShort, Regs() As UShort, Optional Dp As String = "") As String

        ' Decodes one register as the given RegType without a property definition; VARIABLE
        ' properties and REGFORMAT use it. A Dp containing $ is resolved until the text is
        ' numeric. The float types take it as their decimal places and need numeric text; the
        ' integer types ignore it. Types not listed here, such as AL, AH and the OPT types, return
        ' Nothing.
        Dim Val As String = ""

        If Not String.IsNullOrEmpty(Dp) Then
            If InStr(Dp, "$") Then
                Dim d As String = Dp
                Dim e As String = "3"
                Do
                    e = GetInnerDependent(d, Regs, MyDeviceInterface.MyDeviceDescription.LookupValues)
                    d = e
                Loop Until IsNumeric(d)

                Dp = d

            End If
        End If

        Select Case RegType
            Case RegType.A0 : Val = REGA0(RegNumber, Regs)
            Case RegType.A1 : Val = REGA1(RegNumber, Regs)
            Case RegType.A2 : Val = REGA2(RegNumber, Regs)
            Case RegType.A3 : Val = REGA3(RegNumber, Regs)
            Case RegType.A4 : Val = REGA4(RegNumber, Regs)
            Case RegType.B0 : Val = REGB0(RegNumber, Regs)
            Case RegType.B1 : Val = REGB1(RegNumber, Regs)
            Case RegType.B2 : Val = REGB2(RegNumber, Regs)
            Case RegType.B3 : Val = REGB3(RegNumber, Regs)
            Case RegType.B4 : Val = REGB4(RegNumber, Regs)
            Case RegType.G1 : Val = REGG1(RegNumber, Regs)
            Case RegType.H0_3 : Val = REGH0_3(RegNumber, Regs)
            Case RegType.H1 : Val = REGH1(RegNumber, Regs)
            Case RegType.H1SLASH : Val = REGH1SLASH(RegNumber, Regs)
            Case RegType.H1COLON : Val = REGH1COLON(RegNumber, Regs)
            Case RegType.H0 : Val = REGH0(RegNumber, Regs)
            Case RegType.H3 : Val = REGH3(RegNumber, Regs)
            Case RegType.H3H : Val = REGH3H(RegNumber, Regs)
            Case RegType.H4 : Val = REGH4(RegNumber, Regs)
            Case RegType.H5 : Val = REGH5(RegNumber, Regs)
            Case RegType.H5COLON : Val = REGH5COLON(RegNumber, Regs)
            Case RegType.C1 : Val = REGC1(RegNumber, Regs) '32 bit value - lo word first
            Case RegType.C2 : Val = REGC2(RegNumber, Regs) '32 bit value - lo word first
            Case RegType.C1_HI_FIRST : Val = REGC1_HI_WORD_FIRST(RegNumber, Regs) '32 bit value - Hi word first
            Case RegType.C1_LO_FIRST : Val = REGC1_LO_WORD_FIRST(RegNumber, Regs) '32 bit value - Lo word first
            Case RegType.FLOAT : Val = REGFLOAT(RegNumber, Regs, Dp) '32 bit value - Hi word first
            Case RegType.FLOAT_HI_FIRST : Val = REGFLOAT_HI_WORD_FIRST(RegNumber, Regs, Dp) '32 bit value - Hi word first
            Case RegType.FLOAT_LO_FIRST : Val = REGFLOAT_LO_WORD_FIRST(RegNumber, Regs, Dp) '32 bit value - Lo word first
            Case Else
                Val = Nothing
        End Select

        Return Val

    End Function

    'Looks for a sting formatted 1.2345 to float 1.2345
    Public Sub floattoints(ByVal floatval As String, ByRef Loword As UShort, ByRef Hiword As UShort) 'The float, which register holds the lo and Hi word in that order

        ' Parses the text as a Single and splits its four IEEE 754 bytes into two 16-bit words,
        ' low bytes first as BitConverter returns them on little-endian Windows. For example, 1.0
        ' is 0x3F800000, giving Loword 0 and Hiword 16256 (0x3F80). Text that does not parse sets
        ' both words to 0.
        Dim V As Single
        Dim Bytes() As Byte
        Dim lohi, hilo As UInteger

        Try
            V = floatval
            Dim Reg32(2 - 1) As UShort

            Bytes = BitConverter.GetBytes(V)

            Loword = Bytes(0) + Bytes(1) * 256
            Hiword = Bytes(2) + Bytes(3) * 256
        Catch ex As Exception
            Loword = 0
            Hiword = 0
        End Try

    End Sub

    ''' <summary>
    ''' Looks up the LookupValue named by the property's VariableRegTypeName and resolves it through
    ''' GetInnerDependent until no $ remains. The final text is then mapped to a RegType with
    ''' classXMLReader.GetRegType. Returns NONE when no lookup has that name.
    ''' </summary>
    Public Function GetVariableRegType(PropertyInfo As DeviceProperty, Regs() As UShort, Description As DeviceDescription) As RegType

        Dim Rp As String = ""
        Dim ans As String

        '  GENERAL FORMAT
        '<Property Num="107">
        '    <Description>CDM – CO2 STRENGTH</Description>
        '    <RegType>Variable</RegType>
        '    <RegNumber>424</RegNumber>[$GratingReg$ CDMCO2Gratings]
        '    <ValueOrLookup>Value</ValueOrLookup>
        '    <Visible>reg($GratingReg$)|100</Visible>
        '</Property>


        For i As UShort = 0 To UBound(Description.LookupValues)
            If PropertyInfo.VariableRegTypeName = Description.LookupValues(i).Name Then
                Rp = PropertyInfo.VariableRegTypeName
                Do
                    'RegNumber has dependent value. Go find it.
                    ans = GetInnerDependent(Rp, Regs, Description.LookupValues)
                    Rp = ans
                Loop While Not InStr(Rp, "$") = 0
                Return classXMLReader.GetRegType(ans)
            End If
        Next
        Return RegType.NONE

    End Function

    'Current register block to be read hase been read - decide what to do next
    Public Function ReadRegs(block() As BlockReads, Optional Readupto As Integer = -1) As UShort()
        'Used to read registers for both setup and main pages
        'Find all blocks that need reading
        'When main override - stop autoread
        'When setup override - don't continue reading regs. When reenabled and usforeground read again.

        Dim Retval(-1) As UShort
        ' Reads blocks 0 to Readupto (all blocks when −1) one after another through the transport
        ' chosen by MySerialMethod, leaving ReadFrom, ReadTo and NumRegs set by the last block.
        ' blockFrom and blockTo must be numeric text here; unlike ReadSetupPageBlock, no $
        ' resolution is done.
        Dim Regs(-1) As UShort

        If Readupto = -1 Then
            Readupto = block.Count - 1
        End If
        Dim ErrCode As classModBUSV2.ErrCode

        For x = 0 To Readupto
            'Find which regs taged for this block
            'Read the block

            ReadFrom = block(x).blockFrom
            ReadTo = block(x).blockTo

            ' The range is inclusive, so 100 to 109 is 10 registers.
            NumRegs = ReadTo - ReadFrom + 1

            If MySerialMethod = SerialMethod.SERIAL Then
                ' Serial reads go through the shared modBUS with retry arguments 3 and 200; TCP/IP
                ' reads go through the TCP/IP form object with 3.
                ErrCode = modBUS.ReadSyncRetry(NodeAddress, ReadFrom, NumRegs, Regs, 3, 200)
            ElseIf MySerialMethod = SerialMethod.TCPIP Then
                ErrCode = winTECHForm.ReadRegistersSyncRetry(NodeAddress, ReadFrom, NumRegs, Regs, 3)
            End If

            ReDim Preserve Retval(ReadTo)

            For i = ReadFrom To ReadTo
                Retval(i) = Regs(i)
            Next

        Next

        Return Regs

    End Function

    'Read registers from device
    Public Function ReadRegs(Startreg As Integer, Endreg As Integer, ByRef Regs() As UShort) As classModBUSV2.ErrCode
        ' Reads the inclusive range Startreg to Endreg into Regs and returns the transport's error
        ' code. It leaves ReadFrom, ReadTo and NumRegs untouched.
        Dim ErrCode As classModBUSV2.ErrCode
        If MySerialMethod = SerialMethod.SERIAL Then
            ErrCode = modBUS.ReadSyncRetry(NodeAddress, Startreg, Endreg - Startreg + 1, Regs, 3, 200)
        ElseIf MySerialMethod = SerialMethod.TCPIP Then
            ErrCode = winTECHForm.ReadRegistersSyncRetry(NodeAddress, Startreg, Endreg - Startreg + 1, Regs, 3)
        End If

        Return ErrCode

    End Function

    ''' <summary>
    ''' Rebuilds SetupPages(j).TableValuesNow for input InputIndx of page j from registers already
    ''' in MyRegs. It picks the active category, redraws open table forms when that changed, and
    ''' formats every property again. It then fills each cell from its row header and cell text.
    ''' Nothing is read from the device, and OK is its only return value.
    ''' </summary>
    Private Function GetTableValsNow(ByRef MyDescription As DeviceDescription, WhichPage As String, Optional ByRef MyRegs() As UShort = Nothing, Optional ByRef PageType As SetupPageType = Nothing, Optional ByVal MyBlockReader As SetupForm.BlockReader = Nothing, Optional JustRegs As Boolean = Nothing, Optional j As UShort = Nothing, Optional InputIndx As UShort = Nothing) As classModBUSV2.ErrCode
        Dim IndexofComboOption As Integer = 0
        Dim x As UShort
        Dim NumDps As Byte
        Dim ErrCode As classModBUSV2.ErrCode
        Dim TableCatChoice As String
        Dim FormattedValue As FormattedProperty
        Dim c As UShort
        Dim RowHeaderVal, AllDps, Dps As String
        Dim NumRowsinTable As UShort
        Dim NMCols As UShort
        Dim RegisterNow As UShort
        Dim TableVal As String
        Dim NumCols, NumRows As Integer
        Dim ReadregStart As UShort
        Dim ReadregEnd As UShort
        Dim Readreg As UShort
        Dim Regs(-1) As UShort
        Dim UpToStep As UShort
        Dim NumBlocksTodo, BlockNumToDo As UShort
        Dim SetupFormreq As SetupForm
        Dim RowCount As UShort

        'It is either a table or a mixed page with a high properly filled out with a mutlipe input. identfied by the properties blockreader

        'If last block reader category has been changded, the table needs redrawing
        'Category choice has been changed, redraw the table

        If MyDescription.SetupPages(j).Category.Length > 1 Then 'Seems clunky - need to clean up
            ' With more than one category, the CategoryChoice code picks a category name from the
            ' registers. Its index is used below, with 0 as the fallback when no name matches.
            TableCatChoice = CompileAndRunCode(MyDescription.SetupPages(j).CategoryChoice, MyRegs, Nothing)
            For indx = 0 To CInt(MyDescription.SetupPages(j).Category.Length) - 1
                If TableCatChoice = MyDescription.SetupPages(j).Category(indx).Name Then
                    IndexofComboOption = indx
                    Exit For
                End If
            Next
            ' The new choice is stored on the page before redrawing, so later calls compare
            ' against it and redraw once per change. Every open SetupForm showing page j redraws
            ' with the new category's input.
            If Not TableCatChoice = MyDescription.SetupPages(j).CurrentCategoryChoice Then
                'Cat choice changed, find the Table on each SetupPage and redraw - very close coupling here.
                MyDescription.SetupPages(j).CurrentCategoryChoice = TableCatChoice
                For Each f As Form In My.Application.OpenForms
                    If TypeOf f Is SetupForm Then 'That's right, a setupform.
                        Dim sf As SetupForm = DirectCast(f, SetupForm)
                        If sf.PageIndex = j Then
                            sf.DrawTable(MyDescription.SetupPages(j).Category(IndexofComboOption).Input(InputIndx), MyDescription.SetupPages(j).ReadOnlyPage)
                        End If
                    End If
                Next
            End If

        End If

        NumRowsinTable = MyDescription.SetupPages(j).Category(IndexofComboOption).Input(InputIndx).TableRowHeaders.Length - 1
        NMCols = MyDescription.SetupPages(j).Category(IndexofComboOption).Input(InputIndx).TableColumnHeaders.Length - 1

        ' A new DataTable each call: columns come from the column headers, with one empty row per
        ' row header, so the table always has the current category's shape.
        MyDescription.SetupPages(j).TableValuesNow = New DataTable

        If MyDescription.SetupPages(j).TableValuesNow.Rows.Count = 0 Then
            For c = 0 To UBound(MyDescription.SetupPages(j).Category(IndexofComboOption).Input(InputIndx).TableColumnHeaders)
                MyDescription.SetupPages(j).TableValuesNow.Columns.Add(MyDescription.SetupPages(j).Category(IndexofComboOption).Input(InputIndx).TableColumnHeaders(c)) 'Add column names first
            Next

            For c = 0 To NumRowsinTable
                Dim NewRow As DataRow
                NewRow = MyDescription.SetupPages(j).TableValuesNow.NewRow() 'Add table structure
                MyDescription.SetupPages(j).TableValuesNow.Rows.Add(NewRow)

            Next
        End If

        NumDps = MyDeviceInterface.getNumDps(MyRegs)

        'Get all the values for the main page for calulations while iterating through table
        For i As UShort = 0 To UBound(MyDescription.DeviceProperties)
            ' With a block reader, the block just read (ReadFrom to ReadTo, set by
            ' ReadSetupPageBlock) is copied down to start at StartReg. Properties written for the
            ' first block then see the current one. With StartReg 100, BlockLength 10 and index 2,
            ' registers 120–129 are copied to 100–109.
            If MyBlockReader.BlockLength > 0 Then
                Readreg = 0
                For q = ReadFrom To ReadTo
                    MyRegs(MyBlockReader.StartReg + Readreg) = MyRegs(q)
                    Readreg = Readreg + 1
                Next
            End If

            ' Every property is formatted again so that Property N.value references in cells see
            ' values from this read.
            FormattedValue = GetFormattedProperty(MyDescription.DeviceProperties(i), MyRegs, MyDescription, NumDps)
            ReDim Preserve MyDescription.FormattedOutputValues(i)
            MyDescription.FormattedOutputValues(i) = FormattedValue
        Next

        For RowCount = 0 To NumRowsinTable 'Each row in table.. get the value for the table
            RowHeaderVal = MyDescription.SetupPages(j).Category(IndexofComboOption).Input(InputIndx).TableRowHeaders(RowCount).ToString.ToLower 'It should be blank if the rowheader indication is blank

            ' A header such as (property 74.value) becomes that property's current value, using
            ' the text between the brackets.
            If InStr(RowHeaderVal, "property") > 0 Then
                RowHeaderVal = getPropertyval(PickStringBetween("(", ")", RowHeaderVal))
            End If

            If InStr(RowHeaderVal, "$") > 0 Then
                ' For a header such as gain ($Mode$), the text before the bracket is kept and the
                ' resolved lookup is appended. InStr is 1-based, so subtracting 1 gives the
                ' Substring length.
                Dim RowHeaderstart As String = RowHeaderVal.Substring(0, InStr(RowHeaderVal, "(") - 1)
                Dim RowHeaderValue As String = GetInnerDependent(PickStringBetween("(", ")", RowHeaderVal), MyRegs, MyDeviceInterface.MyDeviceDescription.LookupValues)
                RowHeaderVal = RowHeaderstart + RowHeaderValue

            End If

            ' The #blank and #header markers leave the first column empty.
            If InStr(RowHeaderVal.ToLower, "#blank") > 0 Then
                RowHeaderVal = ""
            End If
            If InStr(RowHeaderVal.ToLower, "#header") > 0 Then
                RowHeaderVal = ""
            End If

            MyDescription.SetupPages(j).TableValuesNow.Rows(RowCount)(0) = RowHeaderVal 'Row title e.g range high/low is always first

            'Go down each column availble in the specific device row - note we are starting from the 2nd column to ensure the title data is in the correct place
            For c = 1 To UBound(MyDescription.SetupPages(j).Category(IndexofComboOption).Input(InputIndx).TableColumnHeaders)
                ' TableColumnCells is indexed by column, then row. It has one column fewer than
                ' the headers, because column 0 holds the row header.
                TableVal = MyDescription.SetupPages(j).Category(IndexofComboOption).Input(InputIndx).TableColumnCells(c - 1)(RowCount)             'We need value of this dependant value
                If InStr(TableVal.ToLower, "property") > 0 Then 'Check for property number - ignore case
                    ' Resolution repeats while the result still contains property, following
                    ' chained references to the end; an unmatched reference gives an empty string
                    ' and stops.
                    Do 'Extract value that proeprty refers to
                        RowHeaderVal = getPropertyval(TableVal)
                        TableVal = RowHeaderVal
                    Loop While Not InStr(RowHeaderVal.ToLower, "property") = 0
                Else
                    If InStr(TableVal.ToLower, "reg(") > 0 Then 'Need to be careful with using rows - this will override every instinace of property in each slot
                        'Lo and high of reg number
                        ReadregStart = GetRegNumber(TableVal)
                        ' For cell text such as reg(200).FLOAT_HI_FIRST, the register comes from
                        ' GetRegNumber and the type from the text after the first period.
                        Dps = Nothing
                        If Not MyDescription.SetupPages(j).Category(IndexofComboOption).Input(InputIndx).Dps Is Nothing Then
                            ' The input's Dps lists one name=digits entry per data column,
                            ' separated by |. For example, a=2|b=0 gives column 1 two decimals and
                            ' column 2 none. A column with no entry throws.
                            AllDps = MyDescription.SetupPages(j).Category(IndexofComboOption).Input(InputIndx).Dps
                            Dps = AllDps.Split("|").ElementAt(c - 1).Split("=").ElementAt(1) 'Take the Dps and assign to each coloumn in order of appearance separated by commas.
                        End If
                        TableVal = GetFormattedValue(ReadregStart, MyRegs, classXMLReader.GetRegType(TableVal.Split(".")(1)), Dps)
                    Else
                        'It is just a number/variable
                    End If

                End If
                'Patch for Defae values
                If LCase(MyDeviceInterface.MyDeviceDescription.SpecialFunction) = "softwarecorf" And InStr(LCase(MyDeviceInterface.MyDeviceDescription.DeviceName), "easidew") > 0 And InStr(LCase(WhichPage), "calibration") > 0 Then
                    ' On calibration pages of one device family, with softwarecorf set and the
                    ' mode AmIDefG reports, only the first data column is converted to °F.
                    If AmIDefG() Then
                        If c = 1 Then

                            TableVal = FormatNumber(DegCtoF(TableVal), 1, TriState.True)

                        End If

                    End If

                End If

                MyDescription.SetupPages(j).TableValuesNow.Rows(RowCount)(c) = TableVal
            Next

        Next

        Return classModBUSV2.ErrCode.OK

    End Function

    'Loads the setup page with values
    Public Function ReadSetupPageBlock(ByRef MyDescription As DeviceDescription, WhichPage As String, Optional ByRef MyRegs() As UShort = Nothing, Optional ByRef PageType As SetupPageType = Nothing, Optional ByVal MyBlockReader As SetupForm.BlockReader = Nothing, Optional JustRegs As Boolean = Nothing) As classModBUSV2.ErrCode

        ' Reads every ReadBlock of the page named WhichPage (case-insensitive) and merges them
        ' into one array indexed by register address, returned through MyRegs. Unless JustRegs is
        ' set, it then refreshes the table values on Table pages. On Normal and Mixed pages it
        ' refreshes all formatted properties plus any grid inputs in the first category. A failed
        ' or empty read stops at once with READERROR and leaves MyRegs unchanged.
        Dim i, x As UShort
        Dim NumDps As Byte
        Dim j As UShort
        Dim ErrCode As classModBUSV2.ErrCode
        Dim FormattedValue As FormattedProperty
        Dim ReadregStart As UShort
        Dim ReadregEnd As UShort
        Dim Readreg As UShort
        Dim Regs(-1) As UShort
        Dim AllFoundRegs(-1) As UShort
        Dim UpToStep As UShort
        Dim NumBlocksTodo, BlockNumToDo As UShort
        Dim RegisterNow As UShort
        Dim Writeon As Boolean

        'Need block to read and setup page name to pass in
        'Make sure the input block and write limits. I'm pretty certain the write override is not needed. It is picked up via the write flag.

        Dim setupfor As SetupForm

        For j = 0 To UBound(MyDescription.SetupPages) 'Go through each Setup page

            If LCase(MyDescription.SetupPages(j).PageName) = LCase(WhichPage) Then
                PageType = MyDescription.SetupPages(j).Type

                For x = 0 To UBound(MyDescription.SetupPages(j).ReadBlock) 'Go through each step for YOUR Specific page

                    ' With a block reader, every step reads the same window, StartReg +
                    ' BlockReaderIndex × BlockLength; StartReg 100, length 10 and index 2 read 120
                    ' to 129.
                    If MyBlockReader.BlockLength > 0 Then
                        ReadFrom = MyBlockReader.StartReg + MyBlockReader.BlockReaderIndex * MyBlockReader.BlockLength
                        ReadTo = ReadFrom + MyBlockReader.BlockLength - 1
                        NumRegs = ReadTo - ReadFrom + 1
                    Else
                        ReadFrom = MyDescription.SetupPages(j).ReadBlock(x).blockFrom
                        If InStr(MyDescription.SetupPages(j).ReadBlock(x).blockTo, "$") > 0 Then
                            ' A $ end address is resolved against Regs, which holds only what the
                            ' previous read returned. The lookup must therefore use registers from
                            ' an earlier block.
                            ReadTo = GetInnerDependent(MyDescription.SetupPages(j).ReadBlock(x).blockTo, Regs, MyDescription.LookupValues)
                        Else
                            ReadTo = MyDescription.SetupPages(j).ReadBlock(x).blockTo
                        End If

                    End If

                    ' An end below the start, such as a lookup that gives 0, skips the block
                    ' without reading it.
                    If ReadTo >= ReadFrom Then
                        NumRegs = ReadTo - ReadFrom + 1
                        ' The device's inter-packet delay separates consecutive reads but is not
                        ' applied before the first.
                        If x > 0 Then Thread.Sleep(MyDeviceInterface.MyDeviceDescription.InterPacketDelaymS)

                        If MySerialMethod = SerialMethod.SERIAL Then
                            ErrCode = modBUS.ReadSyncRetry(NodeAddress, ReadFrom, NumRegs, Regs, 3, 200)
                        ElseIf MySerialMethod = SerialMethod.TCPIP Then
                            ErrCode = winTECHForm.ReadRegistersSyncRetry(NodeAddress, ReadFrom, NumRegs, Regs, 3)
                        End If

                        If Not ErrCode = classModBUSV2.ErrCode.OK Or Regs.Length = 0 Then
                            Return classModBUSV2.ErrCode.READERROR
                        End If

                        'Don't over write all REGS - only whats read on this block
                        ReDim Preserve AllFoundRegs(ReadTo)
                        ' The ReDim Preserve above resizes AllFoundRegs to this block's end.
                        ' Blocks must therefore come in ascending order of end address, or a
                        ' later, lower block would cut off registers kept from an earlier one.
                        ' Registers between blocks stay 0.
                        For i = ReadFrom To ReadTo
                            AllFoundRegs(i) = Regs(i)
                        Next
                    End If
                Next

                MyRegs = AllFoundRegs

                Dim re As classModBUSV2.ErrCode

                ' JustRegs returns straight after the merge, with no formatting.
                If Not JustRegs Then
                    If ErrCode = classModBUSV2.ErrCode.OK Then
                        If MyDescription.SetupPages(j).Type = SetupPageType.Table Then
                            re = GetTableValsNow(MyDescription, WhichPage, MyRegs, PageType, MyBlockReader, JustRegs, j)

                        ElseIf MyDescription.SetupPages(j).Type = SetupPageType.Normal Or MyDescription.SetupPages(j).Type = SetupPageType.Mixed Then 'Needed to fetch values for control on non table page
                            ' Decimal places are taken from Regs, the buffer of the last read, not
                            ' from the merged array.
                            NumDps = MyDeviceInterface.getNumDps(Regs)

                            'Get all the values for the main page for calulations while iterating through table
                            For i = 0 To UBound(MyDescription.DeviceProperties)

                                If MyBlockReader.BlockLength > 0 Then
                                    Readreg = 0
                                    For q = ReadFrom To ReadTo
                                        AllFoundRegs(MyBlockReader.StartReg + Readreg) = AllFoundRegs(q)
                                        Readreg = Readreg + 1
                                    Next

                                End If

                                FormattedValue = GetFormattedProperty(MyDescription.DeviceProperties(i), AllFoundRegs, MyDescription, NumDps)
                                ReDim Preserve MyDescription.FormattedOutputValues(i)
                                MyDescription.FormattedOutputValues(i) = FormattedValue
                            Next


                            'You may have tabs on the page and need the new regs loaded.
                            For i = 0 To MyDescription.SetupPages(j).Category(0).Input.Count - 1
                                ' Grids placed on a normal or mixed page are refreshed too; each
                                ' input's index is passed so GetTableValsNow builds that input's
                                ' table.
                                If TypeOf (MyDescription.SetupPages(j).Category(0).Input(i).Tool) Is DataGridView Then
                                    re = GetTableValsNow(MyDescription, WhichPage, MyRegs, PageType, MyBlockReader, JustRegs, j, i)

                                End If
                            Next


                        End If
                        Return classModBUSV2.ErrCode.OK
                    Else
                        Return ErrCode
                    End If
                End If
                Return ErrCode
            End If
        Next
    End Function

    'Populates the specified register with a formatted version of the values held in relevent registers.
    Public Function GetFormattedValue(RegNum As UShort, Regs() As UShort, Type As RegType, Optional KnownDps As String = Nothing) As String

        ' Decodes one table-cell register. Float decimal places come from KnownDps when given.
        ' Otherwise they come from the formatted decimal places property, and 3 is used when that
        ' is missing, zero or unreadable. Types outside the listed set return Nothing.
        Dim Val As String
        Dim Dps As Byte = 0
        Dim PropertyInfo, xfp As FormattedProperty
        Dim i As Integer

        If Not KnownDps Is Nothing Then
            Dps = KnownDps
        Else

            Try
                'We need to find out value for Number of DPs to use
                For Each xfp In MyDeviceDescription.FormattedOutputValues
                    If LCase(xfp.Label) = "decimal places" Then
                        ' Later entries labelled decimal places overwrite earlier ones, so the
                        ' last one found wins.
                        Dps = xfp.Value(0).Value
                    End If
                Next
            Catch ex As Exception
                Dps = 3 'Failure to identify value - set to 3
            End Try
            If Dps = 0 Then Dps = 3 'No value found

        End If

        Select Case Type
            Case RegType.A0 : Return REGA0(RegNum, Regs)
            Case RegType.A1 : Return REGA1(RegNum, Regs)
            Case RegType.A2 : Return REGA2(RegNum, Regs)
            Case RegType.A3 : Return REGA3(RegNum, Regs)
            Case RegType.A4 : Return REGA4(RegNum, Regs)
            Case RegType.B0 : Return REGB0(RegNum, Regs)
            Case RegType.B1 : Return REGB1(RegNum, Regs)
            Case RegType.B2 : Return REGB2(RegNum, Regs)
            Case RegType.B3 : Return REGB3(RegNum, Regs)
            Case RegType.B4 : Return REGB4(RegNum, Regs)
            Case RegType.C1 : Return REGC1(RegNum, Regs)
            Case RegType.C2 : Return REGC2(RegNum, Regs)
            Case RegType.C1_HI_FIRST : Return REGC1_HI_WORD_FIRST(RegNum, Regs)
            Case RegType.C1_LO_FIRST : Return REGC1_LO_WORD_FIRST(RegNum, Regs)
            Case RegType.G1 : Return REGG1(RegNum, Regs)
            Case RegType.FLOAT : Return REGFLOAT(RegNum, Regs, Dps)
            Case RegType.FLOAT_HI_FIRST : Return REGFLOAT_HI_WORD_FIRST(RegNum, Regs, Dps)
            Case RegType.FLOAT_LO_FIRST : Return REGFLOAT_LO_WORD_FIRST(RegNum, Regs, Dps)
            Case RegType.H0 : Return REGH0(RegNum, Regs)
            Case RegType.H0_3 : Return REGH0_3(RegNum, Regs)
            Case RegType.H1 : Return REGH1(RegNum, Regs)
            Case RegType.H1SLASH : Return REGH1SLASH(RegNum, Regs)
            Case RegType.H1COLON : Return REGH1COLON(RegNum, Regs)
            Case RegType.QMA_SENS_CORRECT
                Val = Regs(RegNum) And 4095 'Mask off top 0 - 11 bits
                Val = Val / 1000
                Val = FormatNumber(Val, 3, TriState.True)
                Return Val
            Case RegType.QMA_DATE
                Dim year, month, day As String
                ' The same five, four and seven bit split used for the date type in
                ' GetFormattedProperty.
                year = (Regs(RegNum) >> 11) And 31
                month = (Regs(RegNum) >> 7) And 15
                day = Regs(RegNum) And 127
                Dim Val2 As String = year & "/" & month & "/" & day
                Return Val2
            Case RegType.QMA_CAL_SOURCE
                ' The three flag types each test one bit: 16384 is bit 14, 32768 is bit 15 and
                ' 8192 is bit 13.
                If Regs(RegNum) And 16384 Then Return "External" Else Return "Internal"
            Case RegType.QMA_CAL_METHOD
                If Regs(RegNum) And 32768 Then Return "Automatic" Else Return "Manual"
            Case RegType.QMA_USR_ENT
                If Regs(RegNum) And 8192 Then Return "Manual by user" Else Return "By calibration"
            Case Else
                Return Nothing
        End Select

    End Function

    'Checks whether a property value is to be viewed expanded
    Private Function IsExpandView(PropertyNum As UShort) As Boolean

        ' Returns ExpandView of the first definition with this property number, or False when none
        ' has it.
        For i = 0 To UBound(MyDeviceDescription.DeviceProperties)
            If MyDeviceDescription.DeviceProperties(i).PropertyNumber = PropertyNum Then
                Return MyDeviceDescription.DeviceProperties(i).ExpandView
            End If
        Next

        Return False

    End Function

    'Returns a structure of property values or also populates a string variable
    Public Function GetFormattedProperties(MyDescription As DeviceDescription, Optional ByRef StringArray() As String = Nothing, Optional ReturnWhat As DisplayWhat = DisplayWhat.ShowAll) As DataTable

        ' Turns FormattedOutputValues into a five-column table and, in parallel, tab-separated
        ' lines in StringArray. There is one row per RetValue, so a BUILD lookup with three
        ' results gives three rows under the same label. ShowDisplay keeps only properties listed
        ' in MainPage.PropertiesToDisplay; ShowAll keeps them all. Any exception returns Nothing
        ' and sets StringArray to Nothing.
        Dim MyTable As New DataTable
        Dim MyTitles() As String = {"Description", "Value", "Unit", "Status", "Notes"}
        Dim c, NextRow As UShort
        Dim row As DataRow
        Dim val As String
        Dim Pnum As UShort
        Try

            For c = 0 To UBound(MyTitles)
                MyTable.Columns.Add(MyTitles(c))
            Next

            NextRow = 0

            'When ReturnWhat = All, return everything
            'When ReturnWhat = Display, return only what is required to be displayed

            For i As UShort = 0 To UBound(MyDescription.FormattedOutputValues)
                If Not MyDescription.FormattedOutputValues(i).Value Is Nothing Then
                    If MyDescription.FormattedOutputValues(i).Value.Length > 0 Then 'Has an output value.
                        For k As UShort = 0 To UBound(MyDescription.FormattedOutputValues(i).Value)

                            'What value are we looking at?
                            With MyDescription.FormattedOutputValues(i)

                                ' The Status column holds the Alert name, such as WARNING, and is
                                ' blank for NONE.
                                val = System.Enum.GetName(GetType(Alert), .Value(k).Alert) 'Return the name of the alert status

                                If .Value(k).Alert = Alert.NONE Then val = ""

                                'Only get those that are on the display list
                                If ReturnWhat = DisplayWhat.ShowDisplay Then
                                    For x As UShort = 0 To UBound(MyDescription.MainPage.PropertiesToDisplay)
                                        ' FormattedOutputValues(i) is matched through
                                        ' DeviceProperties(i), which relies on ReadMainAcquisition
                                        ' filling both arrays by the same index.
                                        If MyDescription.MainPage.PropertiesToDisplay(x) = MyDescription.DeviceProperties(i).PropertyNumber Then
                                            row = MyTable.NewRow
                                            row.ItemArray = {.Label, .Value(k).Value, .Unit, val, .Value(k).ReturnMessage}
                                            MyTable.Rows.Add(row)
                                            ReDim Preserve StringArray(NextRow)
                                            StringArray(NextRow) = .Label & vbTab & .Value(k).Value & vbTab & .Unit & vbTab & val & vbTab & .Value(k).ReturnMessage
                                            NextRow = NextRow + 1
                                            ' The jump leaves the search after the first match, so
                                            ' a property listed twice in PropertiesToDisplay still
                                            ' gives one row per value.
                                            GoTo nextdisplay 'Add value as array then go to next
                                        End If
                                    Next
nextdisplay:
                                ElseIf ReturnWhat = DisplayWhat.ShowAll Then
                                    row = MyTable.NewRow
                                    row.ItemArray = {.Label, .Value(k).Value, .Unit, val, .Value(k).ReturnMessage}
                                    MyTable.Rows.Add(row)
                                    ReDim Preserve StringArray(NextRow)
                                    StringArray(NextRow) = .Label & vbTab & .Value(k).Value & vbTab & .Unit & vbTab & val & vbTab & .Value(k).ReturnMessage
                                    NextRow = NextRow + 1
                                End If
                            End With

                        Next
                    Else 'No values in array

                    End If
                End If

            Next

            Return MyTable

        Catch
            StringArray = Nothing
            Return Nothing

        End Try


    End Function

    ''' <summary>
    ''' Run True starts the polling worker unless it is already running. False requests cancellation
    ''' and waits up to three seconds for it to stop, pumping window messages every 1000 spins so
    ''' the worker's queued callbacks run on this thread. IsBusy only clears once the completion
    ''' callback has been handled there; without DoEvents the wait would run the full three seconds.
    ''' </summary>
    Public Sub MainAcquisition(Run As Boolean)
        If Run Then
            If Not MainPageBackWorker.IsBusy Then
                MainPageBackWorker.RunWorkerAsync()
            End If
        Else
            If MainPageBackWorker.IsBusy Then
                MainPageBackWorker.CancelAsync()
                'Wait for bw worker to finish
                Dim divider As UShort = 0
                Dim sw As New Stopwatch
                sw.Restart()

                Do
                    divider = divider + 1
                    If divider >= 1000 Then Application.DoEvents() : divider = 0
                Loop Until (Not MainPageBackWorker.IsBusy) Or (sw.Elapsed.Seconds >= 3)

                sw = Nothing

            End If
        End If

    End Sub

    'Reads and formats all values and stores in MyDeviceDescription array -> MyDeviceDescription.FormattedOutputValues() we can then interrogate the result via GETPROPERTY
    Public Function ReadMainAcquisition(ByRef MyDescription As DeviceDescription, Optional ByRef Dt As DataTable = Nothing, Optional ByRef StringArray() As String = Nothing, Optional ByRef MyRegs() As UShort = Nothing) As classModBUSV2.ErrCode

        ' Reads every main-page block and merges them into one array indexed by register address,
        ' returned through MyRegs. It then formats each property into
        ' MyDescription.FormattedOutputValues at the same index as its definition. The display
        ' table and lines are built only when the caller passes a non-Nothing Dt. A read failure
        ' returns READERROR and any exception returns OTHER. On success NumberOfMainReads goes up
        ' by one.
        Dim i, x As UShort

        Dim NumDps As Byte
        Dim ErrCode As classModBUSV2.ErrCode
        Dim FormattedValue As FormattedProperty

        Dim FoundRegs(-1) As UShort
        Dim AllRegs(-1) As UShort
        Dim j As UShort = 0


        Try

            ' Sized to the number of definitions so FormattedOutputValues(i) lines up with
            ' DeviceProperties(i). Preserve keeps last cycle's values for properties skipped
            ' below.
            ReDim Preserve MyDescription.FormattedOutputValues(UBound(MyDescription.DeviceProperties))
            For x = 0 To UBound(MyDescription.MainPage.BlockReads)

                ReadFrom = MyDescription.MainPage.BlockReads(x).blockFrom

                If InStr(MyDescription.MainPage.BlockReads(x).blockTo, "$") > 0 Then
                    ' A $ end is resolved against FoundRegs, the previous block's buffer, so it
                    ' must depend on registers read in an earlier block.
                    ReadTo = GetInnerDependent(MyDescription.MainPage.BlockReads(x).blockTo, FoundRegs, MyDescription.LookupValues)
                Else
                    ReadTo = MyDescription.MainPage.BlockReads(x).blockTo
                End If

                If ReadTo >= ReadFrom Then
                    ' Unlike ReadSetupPageBlock, the inter-packet delay is also applied before the
                    ' first block.
                    Thread.Sleep(MyDeviceInterface.MyDeviceDescription.InterPacketDelaymS)
                    NumRegs = ReadTo - ReadFrom + 1

                    If MySerialMethod = SerialMethod.SERIAL Then
                        ' For one device in its service version, blocks after the first get one
                        ' try instead of three.
                        If AmICondumaxII() And AmIServiceVersion() And x > 0 Then
                            ErrCode = modBUS.ReadSyncRetry(NodeAddress, ReadFrom, NumRegs, FoundRegs, 1, 200)
                        Else
                            ErrCode = modBUS.ReadSyncRetry(NodeAddress, ReadFrom, NumRegs, FoundRegs, 3, 200)
                        End If
                    ElseIf MySerialMethod = SerialMethod.TCPIP Then
                        ErrCode = winTECHForm.ReadRegistersSyncRetry(NodeAddress, ReadFrom, NumRegs, FoundRegs, 3)
                    End If

                    ' For the in-house variant, a failed read does not abort the cycle here. A
                    ' timeout on a block starting at register 157 or above pads FoundRegs up to
                    ' ReadTo, with new entries 0, and counts as OK.
                    If (Not ErrCode = classModBUSV2.ErrCode.OK Or FoundRegs Is Nothing) And Not AmICondumaxIIInHouse() Then 'RESEARCH SER000204 cable via usb could lead to crc error
                        Return classModBUSV2.ErrCode.READERROR
                    ElseIf ErrCode = classModBUSV2.ErrCode.TIMEOUT And AmICondumaxIIInHouse() And ReadFrom >= 157 Then
                        'Lens cleaner issue fix
                        ReDim Preserve FoundRegs(ReadTo)
                        ErrCode = classModBUSV2.ErrCode.OK
                    End If

                    'Don't over write all REGS - only whats read on this block
                    ReDim Preserve AllRegs(ReadTo)
                    ' The ReDim Preserve above sizes AllRegs to this block's end, so blocks must
                    ' run in ascending order of end address. Registers between blocks stay 0.
                    For i = ReadFrom To ReadTo
                        AllRegs(i) = FoundRegs(i)
                    Next

                End If
            Next


            'We have all the values. Iterate through each property and take action 
            MyRegs = AllRegs
            If ErrCode = classModBUSV2.ErrCode.OK Then

                NumDps = MyDeviceInterface.getNumDps(MyRegs)

                'Now get each property
                For i = 0 To UBound(MyDescription.DeviceProperties)
                    ' Properties with a $ register number are always formatted, since their
                    ' address is known only after resolution. Numeric ones are formatted only when
                    ' inside the array read; otherwise they keep last cycle's value.
                    If Not IsNumeric(MyDescription.DeviceProperties(i).RegNumber) Then
                        FormattedValue = GetFormattedProperty(MyDescription.DeviceProperties(i), AllRegs, MyDescription, NumDps)
                        'populate array with various data
                        MyDescription.FormattedOutputValues(i) = FormattedValue  'Copy values to structre as defined in MyDevice

                    ElseIf CType(MyDescription.DeviceProperties(i).RegNumber, Double) <= UBound(AllRegs) Then
                        FormattedValue = GetFormattedProperty(MyDescription.DeviceProperties(i), AllRegs, MyDescription, NumDps)
                        'populate array with various data
                        MyDescription.FormattedOutputValues(i) = FormattedValue  'Copy values to structre as defined in MyDevice

                    End If

                Next

                ' Dt serves as a flag and as output: it is replaced by a new table of the display
                ' subset from GetFormattedProperties.
                If Not Dt Is Nothing Then
                    'populate table for ext use to MyDescription.FormattedOutputValues
                    Dt = GetFormattedProperties(MyDescription, StringArray, DisplayWhat.ShowDisplay)
                End If

                NumberOfMainReads = CType(NumberOfMainReads + 1, UInt64)

                Return classModBUSV2.ErrCode.OK

            Else
                Return ErrCode
            End If

        Catch
            Return classModBUSV2.ErrCode.OTHER
        End Try

    End Function

    ' Acquire number of decimal places registered in SW version format
    Public Function getNumDps(regs() As UShort) As Integer
        ' Finds the definition described as decimal places and formats it with Dp 0, which means 3
        ' during its own formatting. The result is stored at its index in FormattedOutputValues
        ' and returned as an Integer. Returns 3 when no such property exists, its register lies
        ' beyond regs, or anything throws, for example before FormattedOutputValues has been
        ' sized.
        Try
            For i = 0 To CInt(MyDeviceDescription.DeviceProperties.Count) - 1
                If LCase(MyDeviceDescription.DeviceProperties(i).Description) = "decimal places" Then
                    If CType(MyDeviceDescription.DeviceProperties(i).RegNumber, Double) <= UBound(regs) Then
                        Dim FormattedValue As FormattedProperty = GetFormattedProperty(MyDeviceDescription.DeviceProperties(i), regs, MyDeviceDescription, 0)
                        MyDeviceDescription.FormattedOutputValues(i) = FormattedValue
                        Return CInt(FormattedValue.Value(0).Value)
                    End If
                End If
            Next
        Catch
        End Try
        Return 3
    End Function

    'This is where the main page data acquisition happens
    Private Sub MainPageBackWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles MainPageBackWorker.DoWork

        ' Runs on the worker thread. Each cycle reads and formats the main page, reports it with
        ' progress 100 and waits the inter-packet delay. It then serves one pending read and one
        ' pending write from MainForm.WritePending, reporting with codes 1 and 97 for reads and 98
        ' and 99 for writes. Cancellation is checked between steps. The UI sets the pending flags,
        ' and this loop clears them once handled.
        Dim dt As DataTable
        Dim readstatus As classModBUSV2.ErrCode
        Dim st As String()
        Dim out() As UShort

        'Read full acuisition block
        Do

            'Read all regs
            dt = New DataTable
            st = {}
            out = {}
            ' Progress 0 marks the start of a cycle; ProgressChanged has no branch for it.
            MainPageBackWorker.ReportProgress(0)
            If MainPageBackWorker.CancellationPending Then Exit Do

            readstatus = ReadMainAcquisition(MyDeviceDescription, dt, st, out) 'Read all regs

            If readstatus = classModBUSV2.ErrCode.OK Then
                ' The array carries the description, table and lines that ProgressChanged passes
                ' on to MainAcquisitionEvent; Nothing signals a failed read.
                MainPageBackWorker.ReportProgress(100, {MyDeviceDescription, dt, st})

            Else
                MainPageBackWorker.ReportProgress(100, Nothing)
            End If

            If MainPageBackWorker.CancellationPending Then
                Exit Do
            End If
            Thread.Sleep(MyDeviceInterface.MyDeviceDescription.InterPacketDelaymS)
            If MainPageBackWorker.CancellationPending Then
                Exit Do
            End If

            'Write something?
            If MainForm.WritePending.ReadPending Then

                Dim hpr() As UShort = {}
                If MySerialMethod = SerialMethod.SERIAL Then
                    ' Reads ReadLength registers from ReadReg for the requesting form. The request
                    ' is marked done before the result is reported.
                    readstatus = modBUS.ReadSyncRetry(NodeAddress, MainForm.WritePending.ReadReg, MainForm.WritePending.ReadLength, hpr, 3, 200)
                ElseIf MySerialMethod = SerialMethod.TCPIP Then
                    readstatus = winTECHForm.ReadRegistersSyncRetry(NodeAddress, MainForm.WritePending.ReadReg, MainForm.WritePending.ReadLength, hpr, 3)
                End If
                MainForm.WritePending.ReadPending = False 'Done reading
                If MainPageBackWorker.CancellationPending Then
                    Exit Do
                End If
                If Not MainForm.WritePending.Sender Is Nothing Then
                    If MainForm.WritePending.Sender Is modBusEdit Then
                        ' The modBusEdit form gets progress 97 with status, sender, start register
                        ' and values. The interactive form gets progress 1 with status and values.
                        ' Any other sender gets no report.
                        MainPageBackWorker.ReportProgress(97, {readstatus, MainForm.WritePending.Sender, MainForm.WritePending.ReadReg, hpr})
                    ElseIf MainForm.WritePending.Sender Is MainForm.InteractiveForm Then
                        MainPageBackWorker.ReportProgress(1, {readstatus, hpr})
                    End If
                End If

            End If

            If MainPageBackWorker.CancellationPending Then
                Exit Do
            End If

            'Write pending?
            If MainForm.WritePending.WritePending Then

                ' Absolute writes send WriteValue as it is. Relative writes OR it into the
                ' register's value from this cycle's main read, so they can set bits but never
                ' clear them: current 0x0005 with WriteValue 0x0002 writes 0x0007. WriteReg must
                ' lie inside the main-page array.
                If MainForm.WritePending.Absolute Then ' Should we overwrite the potential existing value (absolute) or add bitwise (relative) to the current value?
                    MainForm.WritePending.WriteValue = MainForm.WritePending.WriteValue
                Else
                    Dim currentval As UShort = out(MainForm.WritePending.WriteReg) ' Needs to reread the current value of the register and update it if it has changed
                    MainForm.WritePending.WriteValue = CType((currentval Or MainForm.WritePending.WriteValue), UShort)
                End If

                ' From modBusEdit, NumRegs 1 writes LoValue alone and NumRegs 2 writes LoValue
                ' then HiValue in one multi-register write; any other NumRegs writes nothing.
                ' Other senders write WriteValue to a single register, and with no sender nothing
                ' is written.
                If MySerialMethod = SerialMethod.SERIAL Then
                    If Not MainForm.WritePending.Sender Is Nothing Then
                        If MainForm.WritePending.Sender Is modBusEdit Then
                            If MainForm.WritePending.NumRegs = 1 Then
                                readstatus = modBUS.WriteSyncRetry(NodeAddress, MainForm.WritePending.WriteReg, MainForm.WritePending.LoValue, False, 3, 200, Nothing)
                            ElseIf MainForm.WritePending.NumRegs = 2 Then
                                readstatus = modBUS.WriteMultipleSyncRetry(NodeAddress, MainForm.WritePending.WriteReg, MainForm.WritePending.NumRegs, {MainForm.WritePending.LoValue, MainForm.WritePending.HiValue}, 3, False, 200)
                            End If
                        Else
                            readstatus = modBUS.WriteSyncRetry(NodeAddress, MainForm.WritePending.WriteReg, MainForm.WritePending.WriteValue, False, 3, 200, Nothing)
                        End If
                    End If

                ElseIf MySerialMethod = SerialMethod.TCPIP Then

                    If Not MainForm.WritePending.Sender Is Nothing Then
                        If MainForm.WritePending.Sender Is modBusEdit Then
                            If MainForm.WritePending.NumRegs = 1 Then
                                readstatus = winTECHForm.WriteRegisterSyncRetry(NodeAddress, MainForm.WritePending.WriteReg, MainForm.WritePending.LoValue, 3) 'Write the write value to selected register
                            ElseIf MainForm.WritePending.NumRegs = 2 Then
                                readstatus = winTECHForm.WriteMultipleSyncRetry(NodeAddress, MainForm.WritePending.WriteReg, MainForm.WritePending.NumRegs, {MainForm.WritePending.LoValue, MainForm.WritePending.HiValue}, 3, 500, "")
                            End If
                        Else
                            readstatus = winTECHForm.WriteRegisterSyncRetry(NodeAddress, MainForm.WritePending.WriteReg, MainForm.WritePending.WriteValue, 3) 'Write the write value to selected register
                        End If
                    End If

                End If

                ' The write flag is cleared even after a failed write, so a failure is reported
                ' once and not retried.
                MainForm.WritePending.WritePending = False
                If readstatus = classModBUSV2.ErrCode.OK Then
                    If Not MainForm.WritePending.Sender Is Nothing Then
                        If MainForm.WritePending.Sender Is modBusEdit Then
                            MainPageBackWorker.ReportProgress(98, MainForm.WritePending.Sender)
                        Else ' Write was successfull
                        End If
                    End If

                Else
                    ' Failures report the sender, register and value so ProgressChanged can tell
                    ' the user which write did not happen.
                    MainPageBackWorker.ReportProgress(99, {MainForm.WritePending.Sender, MainForm.WritePending.WriteReg, MainForm.WritePending.WriteValue})
                End If
                Thread.Sleep(MyDeviceInterface.MyDeviceDescription.InterPacketDelaymS)
            End If


        Loop While Not MainPageBackWorker.CancellationPending

    End Sub

    'Use UI t display values
    Private Sub MainPageBackWorker_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles MainPageBackWorker.ProgressChanged

        ' Runs on the UI thread that started the worker, so it may touch forms directly. The codes
        ' are: 100 new main data (Nothing on failure), 1 read result for the interactive form, 97
        ' read result for modBusEdit, 98 successful modBusEdit write, 99 failed write.
        If e.ProgressPercentage = 100 Then 'We have new main page data acquisition
            'Push values to MainForm UI
            If Not e.UserState Is Nothing Then 'Null values if acquisition fails
                Dim readvalues() As Object = e.UserState
                ' UserState is the three-element array from DoWork: description, table and lines.
                RaiseEvent MainAcquisitionEvent(readvalues(0), readvalues(1), readvalues(2))
            Else
                RaiseEvent MainAcquisitionEvent(Nothing, Nothing, Nothing)
            End If

        ElseIf e.ProgressPercentage = 1 Then 'Read then Write

            Dim readvalues() As Object = e.UserState
            MainForm.InteractiveForm.ExternalComms(readvalues(0), readvalues(1)) ' returns the write back to the interactive page

        ElseIf e.ProgressPercentage = 99 Then 'Write error
            If e.UserState(0) Is modBusEdit Then
                modBusEdit.Buttons(True)
                modBusEdit.Status("Write error", Color.Red)
            Else
                Dim reg As String = e.UserState(1)
                Dim value As String = e.UserState(2)
                MsgBox("Could not write value " & value & " to register " & reg & "." & vbCr & vbCr & "Aborting write.", vbExclamation, MYTITLE)
            End If


        ElseIf e.ProgressPercentage = 98 Then 'Write successfull
            If Not e.UserState Is Nothing Then
                If e.UserState Is modBusEdit Then
                    modBusEdit.Buttons(True)
                    modBusEdit.Status("Write successful", Color.DarkGreen)
                End If
            End If
        ElseIf e.ProgressPercentage = 97 Then 'Read result
            Dim readerr As classModBUSV2.ErrCode = e.UserState(0)
            If e.UserState(1) Is modBusEdit Then
                modBusEdit.Buttons(True)
                If readerr = classModBUSV2.ErrCode.OK Then
                    modBusEdit.Status("Read successful", Color.DarkGreen)
                    ' DataReceived gets the whole array built in DoWork: status, sender, start
                    ' register and values.
                    modBusEdit.DataReceived(e.UserState)
                Else
                    modBusEdit.Status("Read error", Color.DarkGreen)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Waits in 10 ms steps while pumping window messages, rounding down, so 25 gives 20 ms and
    ''' anything under 10 returns at once.
    ''' </summary>
    Private Sub Delay(mS As UShort)

        Dim i As UShort = mS \ 10
        Dim j As Integer
        For j = 1 To i
            Thread.Sleep(10)
            Application.DoEvents()
        Next

    End Sub

    Public Function Disconnect(Optional ByRef ErrMsg As String = "") As classModBUSV2.ErrCode

        Disconnect = modBUS.Disconnect(ErrMsg)
        ' SerialConnected is cleared only when modBUS reports OK for the disconnect.
        If Disconnect = classModBUSV2.ErrCode.OK Then
            SerialConnected = False
        End If

    End Function

    ''' <summary>
    ''' Stores the slave address for all later transactions, then opens COMM with the serial
    ''' settings from the device XML. SerialConnected mirrors the result, so a failed attempt also
    ''' marks the link as down.
    ''' </summary>
    Public Function Connect(COMM As String, Node As Byte, Optional ByRef ErrMsg As String = "") As classModBUSV2.ErrCode

        NodeAddress = Node
        Connect = modBUS.Connect(COMM, MyDeviceDescription.Serial.Baud, MyDeviceDescription.Serial.Bits, MyDeviceDescription.Serial.Parity, MyDeviceDescription.Serial.StopBits, ErrMsg, True, True, 0, 0, 5, 200)

        If Connect = classModBUSV2.ErrCode.OK Then
            SerialConnected = True
        Else
            SerialConnected = False
        End If

    End Function

    'modBUS read catcher
    Private Sub modBUSRead(Code As classModBUSV2.ErrCode, Values() As UShort, StartAddr As Integer, NumRegs As Integer)
        ' Raises each read completion from the shared modBUS again as this instance's
        ' modBUSReadEvent; New attaches this handler.
        RaiseEvent modBUSReadEvent(Code, Values, StartAddr, NumRegs)
    End Sub

    'Counts chars in a string
    Private Function CountChars(ByVal Value As String, ByVal CharToFind As String) As Integer

        Dim i As UShort = 0
        ' Counts characters equal to CharToFind, e.g. 3 for a period in 1.2.3.4.
        i = Value.ToCharArray().Count(Function(c As Char) c = CharToFind)
        Return i

    End Function

    ''' <summary>
    ''' Hooks this instance to the shared modBUS read event and creates the polling worker. Both
    ''' worker flags are needed, because BackgroundWorker throws InvalidOperationException on
    ''' CancelAsync or ReportProgress when they are off.
    ''' </summary>
    Public Sub New()

        AddHandler modBUS.MyReadEvent, AddressOf modBUSRead
        MainPageBackWorker = New BackgroundWorker
        MainPageBackWorker.WorkerSupportsCancellation = True
        MainPageBackWorker.WorkerReportsProgress = True

    End Sub

    ' <summary>
    ' Read value in register and format to string and return
    ' </param name="RegNum">Register Number</param>
    ' </param name="Regs()">Register Array</param>
    Private Function REGA1(RegNum As UShort, Regs() As UShort) As String
        ' REGA1 to REGA4 decode the register unsigned, passing 10, 100, 1000 and 10000 with 1 to 4
        ' as the matching digit count.
        Return modBUS.GetValue(Regs(RegNum),
                  classModBUSV2.SignedUnsigned.UNSIGNED,
                  10,
                  1,
                  False,
                  1
                  )
    End Function

    Private Function REGA2(RegNum As UShort, Regs() As UShort) As String
        Return modBUS.GetValue(Regs(RegNum),
          classModBUSV2.SignedUnsigned.UNSIGNED,
          100,
          2,
          False,
          1
          )
    End Function

    Private Function REGA3(RegNum As UShort, Regs() As UShort) As String
        Return modBUS.GetValue(Regs(RegNum),
          classModBUSV2.SignedUnsigned.UNSIGNED,
          1000,
          3,
          False,
          1
          )
    End Function

    Private Function REGA4(RegNum As UShort, Regs() As UShort) As String
        Return modBUS.GetValue(Regs(RegNum),
          classModBUSV2.SignedUnsigned.UNSIGNED,
          10000,
          4,
          False,
          1
          )
    End Function

    ' <summary>
    ' Read value in register and format to string and return
    ' </param name="RegNum">Register Number</param>
    ' </param name="Regs()">Register Array</param>
    Private Function REGA0(RegNum As UShort, Regs() As UShort) As String
        ' Plain unsigned decimal text of the register, e.g. 65535.
        Return Regs(RegNum).ToString
    End Function

    ' <summary>
    ' Lower 8 bits
    ' </param name="RegNum">Register Number</param>
    ' </param name="Regs()">Register Array</param>
    Private Function REGAL(RegNum As UShort, Regs() As UShort) As String
        ' Low byte as decimal: 0x12AB gives 171.
        Return (Regs(RegNum) And 255)
    End Function

    ' <summary>
    ' Upper 8 bits
    ' </param name="RegNum">Register Number</param>
    ' </param name="Regs()">Register Array</param>
    Private Function REGAH(RegNum As UShort, Regs() As UShort) As String
        Dim Val As UShort
        ' High byte as decimal: 0x12AB gives 18.
        Val = (Regs(RegNum) >> 8)
        Val = Val And 255
        Return Val
    End Function

    Private Function REGB0(RegNum As UShort, Regs() As UShort, Optional NumDps As Integer = 0) As String
        ' REGB0 to REGB4 are the signed counterparts of the A types, passing 1, 10, 100, 1000 and
        ' 10000. NumDps defaults to the matching digit count, and callers in this class never
        ' override it.
        Return modBUS.GetValue(Regs(RegNum),
          classModBUSV2.SignedUnsigned.SIGNED,
          1,
          NumDps,
          False,
          1
          )
    End Function

    Private Function REGB1(RegNum As UShort, Regs() As UShort, Optional NumDps As Integer = 1) As String
        Return modBUS.GetValue(Regs(RegNum),
          classModBUSV2.SignedUnsigned.SIGNED,
          10,
          NumDps,
          False,
          1
          )
    End Function

    Private Function REGB2(RegNum As UShort, Regs() As UShort, Optional NumDps As Integer = 2) As String
        Return modBUS.GetValue(Regs(RegNum),
          classModBUSV2.SignedUnsigned.SIGNED,
          100,
          NumDps,
          False,
          1
          )
    End Function

    Private Function REGB3(RegNum As UShort, Regs() As UShort, Optional NumDps As Integer = 3) As String
        Return modBUS.GetValue(Regs(RegNum),
          classModBUSV2.SignedUnsigned.SIGNED,
          1000,
          NumDps,
          False,
          1
          )
    End Function

    Private Function REGB4(RegNum As UShort, Regs() As UShort, Optional NumDps As Integer = 4) As String
        Return modBUS.GetValue(Regs(RegNum),
          classModBUSV2.SignedUnsigned.SIGNED,
          10000,
          NumDps,
          False,
          1
          )
    End Function

    ' <summary>
    ' Read value in register and format to string and return
    ' </param name="RegNum">Register Number</param>
    ' </param name="Regs()">Register Array</param>
    Private Function REGG1(RegNum As UShort, Regs() As UShort, Optional NumDps As Integer = 0) As String 'Revised Gen 2 register rule where unsigned interger is < 128 if positive and > 128 if negative. I think!

        ' Treats the value as a signed byte: 200 gives −56 and 127 stays 127. The arithmetic is
        ' Integer because 256 is an Integer literal, so no UShort underflow occurs.
        If Regs(RegNum) > 127 Then
            Return 0 - (256 - Regs(RegNum))  'Negative number!
        Else
            Return Regs(RegNum)
        End If

    End Function

    Private Function REGH1(RegNum As UShort, Regs() As UShort) As String
        Dim Val As String = ""
        ' Four hex digits with a separator after the first two: 258 (0x0102) gives 01.02.
        ' REGH1COLON and REGH1SLASH give 01:02 and 01/02.
        Val = Regs(RegNum).ToString("X4")
        Val = Val.Insert(2, ".")
        Return Val
    End Function

    Private Function REGH1COLON(RegNum As UShort, Regs() As UShort) As String
        Dim Val As String = ""
        Val = Regs(RegNum).ToString("X4")
        Val = Val.Insert(2, ":")
        Return Val
    End Function

    Private Function REGH1SLASH(RegNum As UShort, Regs() As UShort) As String
        Dim Val As String = ""
        Val = Regs(RegNum).ToString("X4")
        Val = Val.Insert(2, "/")
        Return Val
    End Function

    Private Function REGH0(RegNum As UShort, Regs() As UShort) As String
        ' Four upper-case hex digits with leading zeros: 255 gives 00FF.
        Return Regs(RegNum).ToString("X4")
    End Function

    Private Function REGH0_3(RegNum As UShort, Regs() As UShort) As String
        ' At least three hex digits: 255 gives 0FF, while 4096 needs four and gives 1000.
        Return Regs(RegNum).ToString("X3")
    End Function

    ' <summary>
    ' Read value in register and format to string and return
    ' </param name="RegNum">Register Number</param>
    ' </param name="Regs()">Register Array</param>
    Private Function REGH3(RegNum As UShort, Regs() As UShort) As String
        Dim S As String
        S = Regs(RegNum).ToString("X4")
        ' Low byte as two hex digits: 0x12AB gives AB. REGH3H gives the high byte, 12.
        Return Mid(S, 3, 2)
    End Function

    Private Function REGH3H(RegNum As UShort, Regs() As UShort) As String
        Dim S As String
        S = Regs(RegNum).ToString("X4")
        Return Mid(S, 1, 2)
    End Function

    Private Function REGH4L(RegNum As UShort, Regs() As UShort) As String
        Dim S As String
        Dim H, L As String
        S = Regs(RegNum).ToString("X4")
        ' Low byte converted back to two-digit decimal: 0x0C1F gives 31. REGH4H gives 12 from the
        ' high byte.
        L = Convert.ToInt32(Mid(S, 3, 2), 16).ToString("00")
        Return L
    End Function

    Private Function REGH4H(RegNum As UShort, Regs() As UShort) As String
        Dim S As String
        Dim H, L As String
        S = Regs(RegNum).ToString("X4")
        H = Convert.ToInt32(Mid(S, 1, 2), 16).ToString("00")
        Return H
    End Function

    Private Function REGH4(RegNum As UShort, Regs() As UShort) As String
        Dim S As String
        Dim H, L As String
        S = Regs(RegNum).ToString("X4")
        H = Convert.ToInt32(Mid(S, 1, 2), 16).ToString("00")
        L = Convert.ToInt32(Mid(S, 3, 2), 16).ToString("00")
        ' Low byte then high byte in decimal: 0x0C1F gives 31/12. REGH4B keeps both bytes as hex,
        ' 1F/0C; REGH5 and REGH5COLON put the high byte first, 12/31 and 12:31.
        Return L & "/" & H
    End Function

    Private Function REGH4B(RegNum As UShort, Regs() As UShort) As String
        Dim S As String
        Dim H, L As String
        S = Regs(RegNum).ToString("X4")
        H = Mid(S, 1, 2)
        L = Mid(S, 3, 2)
        Return L & "/" & H
    End Function

    Private Function REGH5(RegNum As UShort, Regs() As UShort) As String
        Dim S As String
        Dim H, L As String
        S = Regs(RegNum).ToString("X4")
        H = Convert.ToInt32(Mid(S, 1, 2), 16).ToString("00")
        L = Convert.ToInt32(Mid(S, 3, 2), 16).ToString("00")
        Return H & "/" & L
    End Function

    Private Function REGH5COLON(RegNum As UShort, Regs() As UShort) As String
        Dim S As String
        Dim H, L As String
        S = Regs(RegNum).ToString("X4")
        H = Convert.ToInt32(Mid(S, 1, 2), 16).ToString("00")
        L = Convert.ToInt32(Mid(S, 3, 2), 16).ToString("00")
        Return H & ":" & L
    End Function

    Private Function REGC1(StartRegNum As UShort, Regs() As UShort) As String
        Dim Val As String
        ' Joins two consecutive registers into one unsigned 32-bit value, passing the high word
        ' first to Get32BitValue. RegisterOrder from the XML says which of the two registers holds
        ' it. REGC2 passes 10 and 1 where REGC1 passes 1 and 0.
        If MyDeviceDescription.RegisterOrder = RegOrder.HIFIRST Then
            Val = modBUS.Get32BitValue(Regs(StartRegNum), Regs(StartRegNum + 1), classModBUSV2.SignedUnsigned.UNSIGNED, 1, 0) 'HI WORD FIRST
        Else
            Val = modBUS.Get32BitValue(Regs(StartRegNum + 1), Regs(StartRegNum), classModBUSV2.SignedUnsigned.UNSIGNED, 1, 0) 'LO WORD FIRST
        End If
        Return Val
    End Function

    Private Function REGC2(StartRegNum As UShort, Regs() As UShort) As String
        Dim Val As String
        If MyDeviceDescription.RegisterOrder = RegOrder.HIFIRST Then
            Val = modBUS.Get32BitValue(Regs(StartRegNum), Regs(StartRegNum + 1), classModBUSV2.SignedUnsigned.UNSIGNED, 10, 1) 'HI WORD FIRST
        Else
            Val = modBUS.Get32BitValue(Regs(StartRegNum + 1), Regs(StartRegNum), classModBUSV2.SignedUnsigned.UNSIGNED, 10, 1) 'LO WORD FIRST
        End If
        Return Val
    End Function

    Private Function REGC1_LO_WORD_FIRST(StartRegNum As UShort, Regs() As UShort) As String
        Dim Val As String
        ' Ignores RegisterOrder: here the word at StartRegNum + 1 is the high one, while
        ' REGC1_HI_WORD_FIRST takes StartRegNum as high. Both need StartRegNum + 1 inside Regs.
        Val = modBUS.Get32BitValue(Regs(StartRegNum + 1), Regs(StartRegNum), classModBUSV2.SignedUnsigned.UNSIGNED, 1, 0) 'LO WORD FIRST
        Return Val
    End Function

    Private Function REGC1_HI_WORD_FIRST(StartRegNum As UShort, Regs() As UShort) As String
        Dim Val As String
        Val = modBUS.Get32BitValue(Regs(StartRegNum), Regs(StartRegNum + 1), classModBUSV2.SignedUnsigned.UNSIGNED, 1, 0) 'HI WORD FIRST
        Return Val
    End Function

    Public Function REGFLOAT_HI_WORD_FIRST(StartRegNum As UShort, Regs() As UShort, Optional NumDps As Integer = 3) As String
        Dim Val As String
        ' Builds the float from two registers, high word first, then rounds it to NumDps.
        ' TriState.True as FormatNumber's third argument keeps the leading zero, so 0.5 is not
        ' shown as .5.
        Val = modBUS.ConvertRegsToSingle(Regs(StartRegNum), Regs(StartRegNum + 1)) 'HO WORD FIRST
        Val = FormatNumber(Val, NumDps, TriState.True)
        Return Val
    End Function

    Public Function REGFLOAT_LO_WORD_FIRST(StartRegNum As UShort, Regs() As UShort, Optional NumDps As Integer = 3) As String
        Dim Val As String
        Val = modBUS.ConvertRegsToSingle(Regs(StartRegNum + 1), Regs(StartRegNum)) 'LO WORD FIRST
        Val = FormatNumber(Val, NumDps, TriState.True)
        Return Val
    End Function

    Public Function REGFLOAT(StartRegNum As UShort, Regs() As UShort, Optional NumDps As Integer = 3) As String
        Dim Val As String
        ' Word order follows RegisterOrder, as in REGC1.
        If MyDeviceDescription.RegisterOrder = RegOrder.HIFIRST Then
            Val = modBUS.ConvertRegsToSingle(Regs(StartRegNum), Regs(StartRegNum + 1)) 'HO WORD FIRST
        Else
            Val = modBUS.ConvertRegsToSingle(Regs(StartRegNum + 1), Regs(StartRegNum)) 'LO WORD FIRST
        End If
        Val = FormatNumber(Val, NumDps, TriState.True)
        Return Val
    End Function

    Private Function REGOPTI(RegNum As UShort, Regs() As UShort) As String
        Dim Val As String

        ' Values from 6000 to 7999 are offsets below 8000 and come out negative: 7990 gives −1.0
        ' and 6000 gives −200.0. All other values are tenths, so 215 gives 21.5.
        If Regs(RegNum) > 5999 And Regs(RegNum) < 8000 Then
            Val = (Regs(RegNum) - 8000) / 10
        Else
            Val = Regs(RegNum) / 10
        End If

        Val = FormatNumber(Val, 1, TriState.True)
        Return Val
    End Function

    Private Function REGOPTI2(RegNum As UShort, Regs() As UShort) As String
        ' UShort minus an Integer literal is Integer arithmetic, so 150 gives −50 rather than
        ' wrapping.
        Dim Val As String
        Val = Regs(RegNum) - 200 'Holds Opt1 sig level offset value
        Return Val
    End Function

    Public Shared Function REGOPTI3(RegNum As UShort, Regs() As UShort) As String

        ' Shared; decodes unsigned tenths with one decimal, using the same arguments as REGA1.
        Return modBUS.GetValue(Regs(RegNum), classModBUSV2.SignedUnsigned.UNSIGNED, 10, 1, False, 1)

    End Function

    Public Shared Function OPT1SIGLEV(RegNum As UShort, Regs() As UShort) As String

    End Function

    ''' <summary>
    ''' Sets bits BitFrom through BitTo inclusive: 4 to 7 gives 240 (0xF0), and BitFrom above BitTo
    ''' gives 0.
    ''' </summary>
    Public Shared Function CalcMaskedBits(BitFrom As Integer, BitTo As Integer) As UInteger
        Dim Val As UInteger
        Dim i As Integer
        Val = 0
        For i = BitFrom To BitTo
            Val = Val + Math.Pow(2, i)
        Next
        Return Val
    End Function

    Private Function StrContains(ByVal St As String, ByVal Contain As String) As Boolean

        ' Only St is lower-cased, so Contain must already be lower case to match.
        St = LCase(St)

        If InStr(St, Contain) Then Return True
        Return False

    End Function

    ''' <summary>
    ''' Applies the formula written between the first ( and ) of FormatReg to the property's
    ''' register. The forms handled are: and N|Type masks the register with N and decodes the result
    ''' as Type; bits a-b extracts that bit field; shiftright n shifts right; and three named
    ''' calculations read fixed registers. Any other formula returns Nothing. RegNumber must already
    ''' be numeric text, because it is converted to UShort at once.
    ''' </summary>
    Private Function REGFORMAT(DevProp As DeviceProperty, Regs() As UShort) As String

        Dim i As Integer
        Dim Property_Reg As UShort = DevProp.RegNumber 'Property reg value is held - may be masked elsewhere

        Dim b As Integer = InStr(DevProp.FormatReg, "(") + 1
        Dim e As Integer = InStr(DevProp.FormatReg, ")")

        ' For FormatReg Q(bits 4-7), ( is at position 2 and ) at 11, so Mid(…, 3, 8) yields bits
        ' 4-7.
        Dim Res As String = Mid(DevProp.FormatReg, b, e - b) '"(ValueOrCode|Return)"

        Dim TempValue As UShort
        Dim ReturnVal As String = ""
        Dim SpecFunc() As String

        Dim TempRegs() As UShort = Regs
        Dim TempStringArrayString() As String
        Dim Intxt As RegType

        If InStr(Res, "|") Then
            SpecFunc = Res.Split("|")

            'Special function available
            If StrContains(SpecFunc(0), "and") Then 'Format is ( reg and 1234 | result)

                ' The operand is the second space-separated word, so the text must read and N with
                ' one space. For example, and 255|A1 masks with 255 and decodes as A1. A type
                ' GetRegType does not know gives an empty string.
                Dim sp() As String = SpecFunc(0).Split(" ")

                'Apply the logic string (*nd *)
                TempValue = Regs(DevProp.RegNumber) And System.Convert.ToUInt16(sp(1))

                Intxt = classXMLReader.GetRegType(SpecFunc(1))

                If Intxt = RegType.NONE Then Return ""

                'modify regs value
                TempRegs(DevProp.RegNumber) = TempValue
                'Enter the value into the temp reg and read the value in.
                ReturnVal = GetValueFromRegType(Intxt, DevProp.RegNumber, TempRegs)
                REGFORMAT = ReturnVal
            Else

            End If

        ElseIf InStr(LCase(Res), "bits") Then 'Something in bits A-B
            ' bits 4-7 builds mask 0xF0 and shifts right by 4, so register 0x00A5 gives 0xA0 >> 4
            ' = 10.
            Dim r As String = Split(Res, " ").ElementAt(1) 'Bit location
            Dim f As Integer = Split(r, "-").ElementAt(0)
            Dim t As Integer = Split(r, "-").ElementAt(1)
            Dim m As UShort = CalcMaskedBits(f, t)
            TempValue = Regs(DevProp.RegNumber) And m
            TempValue = TempValue >> f
            ReturnVal = TempValue.ToString
            REGFORMAT = ReturnVal

        ElseIf LCase(Res) = "qma_dry_vol_remain" Then
            Dim m1 As UShort = 255
            Dim m2 As UShort = 255

            ' A percentage from the high bytes of registers 243 and 10, capped at 100 and shown to
            ' two decimals. High bytes 64 and 128 give (1 − 0.5) × 100 = 50.00.
            Dim h1 As UShort = ((Regs(243) >> 8) And 255)
            Dim h2 As UShort = ((Regs(10) >> 8) And 255)


            Dim i2 As String = ""
            i2 = (1 - (h1 / h2)) * 100 'Calc the % remaining in DVB of QMA
            If i2 > 100 Then i2 = 100

            ReturnVal = FormatNumber(i2, 2, TriState.True)
            REGFORMAT = ReturnVal


        ElseIf LCase(Res) = "qma_mg_remain" Then
            Dim y As String
            Dim x As String

            ' The low bytes of registers 10 and 243 are each multiplied by ten and subtracted: 50
            ' and 20 give 500 − 200 = 300.
            x = (Regs(243) And 255) * 10
            y = (Regs(10) And 255) * 10
            y = y - (x)

            ReturnVal = y
            REGFORMAT = ReturnVal

        ElseIf LCase(Res) = "qma_last_cal_date" Then 'Date is held in Reg 28 bits 11-15, 7-10 and 0-6 respectively.(DDDDDMMMMRRRRRRR, Where d=date M=month and R=year)
            Dim m, d, r As String
            d = (Regs(28) >> 11) And 31
            m = (Regs(28) >> 7) And 15
            r = Regs(28) And 127
            ReturnVal = d & "/" & m & "/" & r
            REGFORMAT = ReturnVal

        ElseIf InStr(LCase(Res), "shiftright") Then 'Something in bits A-B
            Dim rg As UShort = Regs(DevProp.RegNumber)
            Dim bits As UShort = Split(Res, " ").ElementAt(1)
            ' shiftright 4 on 0x1230 gives 0x123, shown as 291. The count is masked with 15, so
            ' only shifts from 0 to 15 take effect.
            TempValue = rg >> (bits And 15)
            ReturnVal = TempValue
            REGFORMAT = ReturnVal

        Else

        End If

    End Function

    Public Shared Sub modBUS_MyReadEvent(Code As classModBUSV2.ErrCode, Values() As UShort, StartAddr As Integer, NumRegs As Integer) Handles modBUS.MyReadEvent
    End Sub

    Public Shared Sub modBUS_MyWriteEvent(Code As classModBUSV2.ErrCode, RegNum As Integer, Value As UShort) Handles modBUS.MyWriteEvent
    End Sub


    Private Sub MainPageBackWorker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles MainPageBackWorker.RunWorkerCompleted

    End Sub



End Class
