Partial Public Class UASInterface

    Private USEDLOGBLOCK As Int16 = LOGBLOCK ' 1 if not real time connection (monitor or analyis - LOGBLOCK is set by moduleGLOBAL), 0 if realtime connection. We need to change ReadingsFromRegisterConstant

    Private WriteErrorCount As Byte = 0
    ''' <summary>
    ''' ReadFrom, ReadTo and NumRegs are class fields shared by every reader in this class.
    ''' GetTableValsNow relies on the values left by the last block read in ReadSetupPageBlock.
    ''' </summary>
    Private ReadFrom As UShort
    Private ReadTo As UShort
    Private NumRegs As UShort
    Private NumBlocksToRead As Byte
    Private BlockNumber As Byte

    ''' <summary>
    ''' Raised for every read event from the shared modBUS, once per attached handler.
    ''' </summary>
    Public Event modBUSReadEvent(Code As classModBUSV2.ErrCode, Values() As UShort, StartAddr As Integer, NumRegs As Integer)

End Class
