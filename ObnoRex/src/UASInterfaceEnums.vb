Partial Public Class UASInterface

    ''' <summary>
    ''' ShowDisplay keeps only properties listed in MainPage.PropertiesToDisplay. ShowAll keeps
    ''' every formatted value.
    ''' </summary>
    Public Enum DisplayWhat
        ShowAll = 1
        ShowDisplay = 2
    End Enum

    Public Enum HumGenerator
        VDS = 1
        HG10 = 2
        OPTICAL = 3
        DG4 = 4
        MK5 = 5
    End Enum

    ''' <summary>
    ''' Selects the formatter. GetFormattedProperty, GetValueFromRegType and GetFormattedValue each
    ''' handle a different subset of these types and give "?" or Nothing for the rest.
    ''' </summary>
    Public Enum RegType
        NONE = 0 'Unknown
        A0 = 1 'DEC_ZEROS
        A1 = 2 'DEC_1  714 -> 71.4  (store/10
        A2 = 3 'DEC_2       71.4 -> 7.14    (store/100
        A3 = 4 'DEC_3  71.4 -> 71.4 (store/1000
        A4 = 5 'DEC_4  71.4 -> 71.4 (store/10000
        AL = 6 'Lower 8 bits
        AH = 7 'Upper 8 bits
        B0 = 8
        B1 = 9
        B2 = 10
        B3 = 11
        B4 = 12
        C1 = 13 'DOUBLE_LO_WORD_FIRST
        C1_LO_FIRST = 14 'DOUBLE_LOL_WORD FIRST
        C1_HI_FIRST = 15 'DOUBLE_HO_WORD FIRST
        C2 = 16 'DOUBLE_1  714
        G1 = 17
        H0 = 18
        H1 = 19
        H1SLASH = 20
        H1COLON = 21
        H2 = 22
        H3 = 23
        H3H = 24
        H4 = 25
        H4B = 26
        H5 = 27
        H5COLON = 28
        H4L = 29
        H4H = 30
        H0_3 = 31
        FLOAT = 32
        FLOAT_HI_FIRST = 33
        FLOAT_LO_FIRST = 34
        FLOAT_HI_FIRST_WRITESINGLE = 35
        FLOAT_LO_FIRST_WRITESINGLE = 36
        VARIABLE = 37 'Variable defined in local variable string

        OPT1 = 38 'Optidew1 got its own stuff
        OPT2 = 39 'Optidew2 got its own stuff
        OPT3 = 40 'Optidew3 got its own stuff
        OPT1SIGLEV = 41 'Signal level
        OPT1HPDEP = 42 'HP deposition
        FORMAT = 43 'Uses a formulae to 
        QMA_SENS_CORRECT = 44
        QMA_DATE = 45
        QMA_CAL_SOURCE = 46
        QMA_CAL_METHOD = 47
        QMA_USR_ENT = 48
        CODE = 49
        OPT2CALSTRING = 50
        OPT2TCALCODE = 51
        COMBINED = 52
        L0 = 53
        L1 = 54
        L2 = 55
        ' The table types (RW...) name the same formats as the types they equal, so one cell type
        ' both reads (GetFormattedValue) and writes (WriteTableValue).
        RWALL = A0
        RWALLDP = A1
        RWALLSDP = A2
        RWALLSP = A3
        RWALLTP = A4
        RWBIT = B1
        RWDIGITS = C1
        RWENUMS = G1
        RWFLOATHI = FLOAT_HI_FIRST
        RWFLOATLO = FLOAT_LO_FIRST
        RWFLOATTP = FLOAT
        SHIFTLEFT = 67
        FLOATB0B1 = 68
        FLOATB0B1_STARTINCR = 69
        FLOATB0B1_STARTDECR = 70
        FLOATB0B1_ENDINCR = 71
        FLOATB0B1_ENDDECR = 72
        DAC_PropINT = 73
        DAC_ANALOGOUTPUT5VOLT = 74
        FORMATTD = 75
        VARIABLELETTER = 76
    End Enum

    ''' <summary>
    ''' An unset value (0) behaves like LOFIRST wherever RegisterOrder is checked.
    ''' </summary>
    Public Enum RegOrder
        LOFIRST = 1
        HIFIRST = 2
    End Enum

    ''' <summary>
    ''' Only AND and OR have masked comparisons in IsConditionTrue. NONE works only with the equals
    ''' and between relations.
    ''' </summary>
    Public Enum LogicOperator
        LOGIC_AND = 1
        LOGIC_OR = 2
        UNKNOWN = 3
        NONE = 4
    End Enum

    ''' <summary>
    ''' In GetDependant, BUILD collects every condition that holds, while EXCLUSIVE returns the
    ''' first. In GetInnerDependent a BUILD lookup yields "error".
    ''' </summary>
    Public Enum LogicBuild
        BUILD = 1
        EXCLUSIVE = 2
        UNKNOWN = 3
        NONE = 4
    End Enum

    ''' <summary>
    ''' NONE is 0, the structure default, so entries without an alert show an empty status.
    ''' </summary>
    Public Enum Alert
        CRITICAL = 1
        WARNING = 2
        NONE = 0
    End Enum

    Public Enum SetupPageType
        Normal = 1
        Table = 2
        Tabbed = 3
        Mixed = 4
    End Enum

End Class
