' Declares the value types that hold a parsed device description and its formatted results.
' DeviceDescription is the root: DeviceProperties, LookupValues, MainPage and SetupPages come from
' the XML, and the acquisition code fills FormattedOutputValues at the same index as
' DeviceProperties. LookupValue and LookupValueLogic describe conditions on registers that resolve
' $Name$ references, and RetValue carries each resulting value, message and alert. All are
' Structures, so assigning one copies its fields while its array fields stay shared.
Partial Public Class UASInterface

    ''' <summary>
    ''' ReadMainAcquisition reads BlockReads in order. GetFormattedProperties keeps only the
    ''' property numbers in PropertiesToDisplay when asked for the display subset.
    ''' </summary>
    Public Structure MainPage
        'How 2 do you tell how many properties are in the xml for the main page? A: OK.. so I'll add the tags to fix the amount on Key instruments
        Dim BlockReads() As BlockReads
        Dim SmallBlockRead As SmallBlockRead
        Dim PropertiesToDisplay() As UShort 'Properties to display are stored here
        Dim Tools() As Tools 'Where we store the tags for the main page tools
        Dim ButtonText As String ' if button is associated with a requestlistener and reqestval' // 0
        Dim liveReadslayout As String

    End Structure

    ''' <summary>
    ''' The read methods take it ByRef, so their changes to FormattedOutputValues and TableValuesNow
    ''' reach the caller's copy.
    ''' </summary>
    Public Structure DeviceDescription
        Dim Serial As Serial
        Dim DeviceName As String
        Dim RegisterBits As UShort ' 16 bits or 32 bits (word size)
        ''' <summary>
        ''' Chooses which register of a pair is the high word for the C1, C2 and FLOAT types; the
        ''' LO_FIRST and HI_FIRST types ignore it.
        ''' </summary>
        Dim RegisterOrder As RegOrder 'LO first or HI first (only for double)
        Dim DeviceProperties() As DeviceProperty 'List of available values and their properties
        Dim LookupValues() As LookupValue 'Holds any of the lookup values
        Dim MainPage As MainPage 'Instuct how to read and what to display on the main page
        Dim SetupPages() As SetupPage 'SetupPage
        ''' <summary>
        ''' Index i holds the formatted result of DeviceProperties(i); entries for properties
        ''' skipped in a cycle keep their previous value.
        ''' </summary>
        Dim FormattedOutputValues() As FormattedProperty 'Values must be formatted for presenting. Holds all values conveted to a string type
        Dim ImageName As String
        ''' <summary>
        ''' Milliseconds slept between block reads and between polling cycles.
        ''' </summary>
        Dim InterPacketDelaymS As UShort
        Dim LargeFontProperties() As String
        ''' <summary>
        ''' Only softwarecorf is acted on; it enables conversion of values and units from °C to °F.
        ''' </summary>
        Dim SpecialFunction As String
        Dim Group As UShort
        Dim TestReg As UShort
        Dim AlternativeXML As String
        Dim xmlVersion As String
        Dim softwareNumber As String
        Dim ShowModbusSlave As Boolean
        Dim ChartXSpanMins As String
        Dim ChartYMax As String
        Dim ChartYMin As String
    End Structure

    Public Structure DeviceProperty
        Dim PropertyNumber As UShort
        ''' <summary>
        ''' Stored as text, because it is either a register address or a $Name$ lookup that is
        ''' resolved on every read.
        ''' </summary>
        Dim RegNumber As String
        Dim Description As String
        Dim RegType As RegType
        Dim FormatReg As String
        Dim VariableRegTypeName As String
        Dim ValueOrLookup As String
        Dim Unit As String
        Dim Log As Boolean
        Dim Chart As Boolean
        Dim FontSize As String
        Dim ExpandView As Boolean
        Dim SpecialFunction As String
        Dim Persist As Boolean
        ''' <summary>
        ''' When set, the code's result replaces register decoding; UnitCode does the same for the
        ''' unit.
        ''' </summary>
        Dim RegCode As String
        Dim UnitCode As String
        ''' <summary>
        ''' Numeric text or a $Name$ reference; a numeric value rounds the first value to that many
        ''' decimals.
        ''' </summary>
        Dim Dps As String
        Dim EnabledDecision As String
        ''' <summary>
        ''' Rules in the reg(N) op value:result form read by getPropertyVisible; a failing rule
        ''' shows not applicable.
        ''' </summary>
        Dim Visible As String
    End Structure

    Public Structure Devices
        Dim XMLFileName As String
        Dim DeviceName As String
        Dim DeviceImageFile As String
        Dim XMLFilePath As String
        Dim Serial As Serial
        ''' <summary>
        ''' Compared with its periods removed; an empty value makes GetDevices ask the user.
        ''' </summary>
        Dim MinimumAppVersion As String
        Dim IsSupported As Boolean
    End Structure

    Public Structure FormattedProperty
        Dim Label As String
        ''' <summary>
        ''' One entry for a plain value; BUILD lookup properties may hold several, each shown as its
        ''' own row.
        ''' </summary>
        Dim Value() As RetValue
        Dim Unit As String
        Dim PropertyNumber As UShort
        Dim Log As Boolean
        Dim Chart As Boolean
        ''' <summary>
        ''' The text true or false, set only on the register-value path of GetFormattedProperty.
        ''' </summary>
        Dim Visible As String
    End Structure

    Public Structure Input
        Dim Description As String
        Dim Register As UShort
        Dim ValueNow As String
        Dim Tool As Control
        Dim ComboOptions() As String
        Dim ComboWriteOptions() As String
        Dim RegType As RegType
        Dim RegCode As String
        Dim FormatReg As String
        Dim ReadRegister As String
        Dim VariableRegTypeName As String
        Dim MaxValue As String
        Dim MinValue As String
        Dim LogicType As LogicBuild
        Dim TableColumnHeaders() As String
        Dim TableRowHeaders() As String
        Dim WriteAll As Boolean
        Dim TableColumnCells()() As String
        Dim WriteValue As String
        Dim Multiwrite As String
        Dim Notes As String
        Dim NewCategory As String
        Dim NewCategoryHelp As String
        Dim LocalHelp As String
        Dim PostWrite As String
        Dim Interpolate As String
        Dim loadFile As String
        Dim TableRules As String
        Dim Dps As String
        Dim isVisible As String
        Dim InputCondition As InputCondition
    End Structure

    Public Structure InputCondition
        Dim Test As String
        Dim IfTrue As String
        Dim IfFalse As String
    End Structure

    ''' <summary>
    ''' Name is matched against $ references. LogicType BUILD collects every true condition;
    ''' EXCLUSIVE stops at the first.
    ''' </summary>
    Public Structure LookupValue
        Dim Name As String
        Dim Logic() As LookupValueLogic
        Dim LogicType As LogicBuild
    End Structure

    Public Structure LookupValueLogic
        ''' <summary>
        ''' Index into the register array, which is the register address.
        ''' </summary>
        Dim Register As UShort
        Dim LogicOperator As LogicOperator
        Dim Operand As UShort
        Dim Result As UShort
        Dim ReturnValue As String
        Dim ReturnMessage As String
        Dim Alert As Alert
        ''' <summary>
        ''' equals, =, between a-b, or empty for an exact match of the masked value; compared in
        ''' lower case.
        ''' </summary>
        Dim Relation As String
        Dim PropertyString As String
        Dim PropertyNumber As UShort
        ''' <summary>
        ''' When present, the code is run instead of the register test, and its result takes the
        ''' form value|message|alert.
        ''' </summary>
        Dim Code As String
        Dim SpecialFunction As String
    End Structure

    Public Structure RetValue
        Dim Value As String
        Dim Alert As Alert
        Dim ReturnMessage As String
    End Structure

    Public Structure Serial
        Dim Baud As UShort
        Dim StopBits As System.IO.Ports.StopBits
        Dim Bits As Byte
        Dim Parity As System.IO.Ports.Parity
        Dim SupportsTCP As Boolean
        Dim SupportsSerial As Boolean
    End Structure

    Public Structure SetupPage
        Dim ReadOnlyPage As Boolean
        Dim Notes() As String
        Dim PageName As String
        Dim PageDescription As String
        Dim ReadBlock() As BlockReads
        Dim PageSize As Point
        Dim Category() As Category
        Dim Type As SetupPageType
        ''' <summary>
        ''' GetTableValsNow rebuilds it on each setup read: column 0 holds the row headers and later
        ''' columns the cell values.
        ''' </summary>
        Dim TableValuesNow As DataTable
        Dim PasswordRequired As Boolean
        Dim BlockReader As String
        Dim ShowWithMainPage As Boolean
        Dim MainPageButtonText As String
        Dim ReadAfterWrite As Boolean
        Dim MessageAfterWrite As String
        Dim PasswordCorrectAction As String
        Dim IsolatedWrites As String
        Dim Tabs As List(Of String)
        Dim TableRules As String
        Dim Visible As String
        Dim isvisible As String
        Dim CategoryChoice As String
        Dim CategoryChoiceRegs As String
        ''' <summary>
        ''' The category name chosen at the last table refresh; a different choice makes the open
        ''' setup forms redraw.
        ''' </summary>
        Dim CurrentCategoryChoice As String
        Dim UseNewAddress As Boolean
        Dim Menu As String
    End Structure

    Public Structure Category
        Dim Name As String
        Dim Input() As Input
    End Structure

    Public Structure BlockReads
        ''' <summary>
        ''' Strings so that blockTo can be a $Name$ reference resolved against earlier blocks; an
        ''' end below the start skips the block.
        ''' </summary>
        Dim blockFrom As String
        Dim blockTo As String
    End Structure

    Public Structure SmallBlockRead
        Dim blockFrom As UShort
        Dim blockTo As UShort
    End Structure

    Public Structure Tools
        Dim Name As String
        Dim Label As String
        Dim ValueNow As String 'This can be updated with the last archived value
        Dim Write As String ' the value needed to be written
        Dim Icon As String
        Dim InteractivePage As String
    End Structure

End Class
