''' <summary>
''' Finds the digital ports of a DAQ board, for classDIO.
''' </summary>
Module DigitalIO

    ''' <summary>
    ''' Returns the number of digital ports on the board and gives the first one's port, bit count
    ''' and first bit. ProgAbility 1 means the port's direction is set by DConfigPort.
    ''' </summary>
    Public Function FindPortsOfType(ByVal DaqBoard As MccDaq.MccBoard, ByVal PortType As Integer, ByRef ProgAbility As Integer,
                                    ByRef DefaultPortNum As MccDaq.DigitalPortType, ByRef DefaultNumBits As Integer, ByRef FirstBit As Integer) As Integer
        Dim NumDevs, DevType, NumBits As Integer
        DaqBoard.BoardConfig.GetDiNumDevs(NumDevs)
        If NumDevs > 0 Then
            DaqBoard.DioConfig.GetDevType(0, DevType)
            DaqBoard.DioConfig.GetNumBits(0, NumBits)
            DefaultPortNum = CType(DevType, MccDaq.DigitalPortType)
            DefaultNumBits = NumBits
            FirstBit = 0
            ProgAbility = 1
        End If
        Return NumDevs
    End Function

End Module
