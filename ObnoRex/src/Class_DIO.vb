Imports MccDaq

''' <summary>
''' Holds one digital port on board 0. Call InitIO before SetDigital or ShutDownIO, because PortNum
''' and ProgAbility are only set there.
''' </summary>
Public Class classDIO

    Private DaqBoard As New MccDaq.MccBoard(0)
    Private PortType As Integer
    Private PortNum As MccDaq.DigitalPortType
    Private NumPorts As Integer
    Private NumBits As Integer
    Private MaxPortVal As Integer
    Private ProgAbility As Integer
    Private Direction As MccDaq.DigitalPortDirection

    Public Function InitIO(Optional ByRef Result As String = "") As Boolean
        Dim ErrInfo As MccDaq.ErrorInfo
        Dim FirstPortNum As Integer
        Dim UL_Initialised As Boolean

        UL_Initialised = InitUL()
        If UL_Initialised = False Then
            ' When library setup fails, Result is left as the caller passed it.
            Return (False)
        End If

        PortType = 1

        NumPorts = DigitalIO.FindPortsOfType(DaqBoard, PortType, ProgAbility, PortNum, NumBits, FirstPortNum)

        ' With fewer than one port found, nothing is configured and the other fields are not
        ' relied on.
        If NumPorts < 1 Then
            Result = "Board " & DaqBoard.BoardNum.ToString & " has no compatible digital ports."
            Return (False)
        End If

        ' Direction is set only when ProgAbility is 1. Otherwise the port is left as it is, and
        ' ShutDownIO returns False.
        If ProgAbility = 1 Then
            Direction = MccDaq.DigitalPortDirection.DigitalOut
            'set the port direction
            ErrInfo = DaqBoard.DConfigPort(PortNum, Direction)
            If ErrInfo.Value <> MccDaq.ErrorInfo.ErrorCode.NoErrors Then
                Result = "Board " & DaqBoard.BoardNum.ToString & " port direction could not be set."
                Return (False)
            End If
        End If

        Result = "Digital I/O for VDS control initialised OK"
        Return (True)

    End Function

    Public Function ShutDownIO() As Boolean

        Dim ErrInfo As MccDaq.ErrorInfo
        Dim ZeroVal As UInt16

        'Zero the port
        If ProgAbility = 1 Then
            ' Outputs go to zero first. The switch to input happens only if that write succeeds.
            ZeroVal = 0
            ErrInfo = DaqBoard.DOut(PortNum, ZeroVal)
            If ErrInfo.Value <> MccDaq.ErrorInfo.ErrorCode.NoErrors Then
                Return (False)
            End If
            'set the ports to input for safety
            Direction = MccDaq.DigitalPortDirection.DigitalIn
            ErrInfo = DaqBoard.DConfigPort(PortNum, Direction)
            If ErrInfo.Value <> MccDaq.ErrorInfo.ErrorCode.NoErrors Then
                Return (False)
            End If
        Else
            ' A port that was never configured is reported as a failed shutdown.
            Return (False)
        End If

        Return (True)

    End Function

    Private Function InitUL() As Boolean
        Try
            'This procedure declares the Universal Library revision level to
            'guarantee compatibility with future releases of the Universal Library.
            Dim MyRevLevel As Single = 5.5
            Dim ULStat As MccDaq.ErrorInfo
            'performs the UL declare and ULconfigerror calls
            ULStat = MccDaq.MccService.DeclareRevision(MyRevLevel)
            ' Initiate error handling
            ' activating error handling will trap errors like
            ' bad channel numbers and non-configured conditions.
            ' Parameters:
            ' PRINTALL :Directs Universal Library to automatically print any
            ' error that the Library detects and the text passed
            ' to ULPrintError.
            ' DONTPRINT  :Directs Universal Library not to print any
            ' error messages.
            ' STOPALL   :Completely stops and aborts all processes that
            ' are currently running if the Library
            ' detects an error.
            ' USEHANDLER :Modify this constant to use your own error
            ' handling function.
            ReportError = MccDaq.ErrorReporting.PrintAll
            HandleError = MccDaq.ErrorHandling.DontStop
            ' ReportError and HandleError live in ErrorDefs, so these settings stay readable
            ' outside this class.
            ULStat = MccDaq.MccService.ErrHandling(ReportError, HandleError)
            If ULStat.Value <> MccDaq.ErrorInfo.ErrorCode.NoErrors Then
                Return (False)
            Else
                Return (True)
            End If
        Catch ex As System.Exception
            ' Any exception during library setup is reported as False rather than thrown.
            Return (False)
        End Try

    End Function
    Public Function SetDigital(Value As Integer) As Boolean

        Dim ErrInfo As MccDaq.ErrorInfo
        Dim LocalValue As UInt16

        ' Clamping keeps the UInt16 conversion in range, so 70000 is written as 65535.
        If Value > 65535 Then
            Value = 65535
        End If
        LocalValue = Value

        ErrInfo = DaqBoard.DOut(PortNum, LocalValue)
        If ErrInfo.Value <> MccDaq.ErrorInfo.ErrorCode.NoErrors Then
            Return (False)
        End If
        Return (True)

    End Function
End Class

Module ErrorDefs
    'UL error global variables
    Public ReportError As MccDaq.ErrorReporting
    Public HandleError As MccDaq.ErrorHandling
    Public GeneralError As Boolean
    Public Sub DisplayError(ByVal ErrCode As MccDaq.ErrorInfo)
        GeneralError = True
    End Sub
End Module
