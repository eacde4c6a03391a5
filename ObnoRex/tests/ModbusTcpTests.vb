Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports E = ObnoRex.classModBUSV2.ErrCode

' Modbus TCP: the master (frmWINTECH), the slave bridge (frmmodBUSSLAVE) and the register editor's
' word split (frmmodBusEdit), against the device stand-in's TCP mode on 127.0.0.1.
Public Class ModbusTcpTests
    Implements IDisposable

    Const DevPort As Integer = 15055, SlavePort As Integer = 15056, MutePort As Integer = 15057, DeadPort As Integer = 15058
    Private ReadOnly Bin As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly OldContext As SynchronizationContext = SynchronizationContext.Current
    Private Dev As StandIn

    Public Sub New()
        ' Events come on the thread that connected, as on the program's UI thread
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        MyDeviceInterface = New UASInterface
        Assert.True(New classXMLReader().ReadXML(IO.Path.Combine(Bin, "Devices", "hygrometer_mh1.xml"), MyDeviceInterface.MyDeviceDescription))
        MySerialMethod = SerialMethod.TCPIP
        winTECHForm = New frmWINTECH
    End Sub

    ' The hygrometer stand-in: registers 0..9999, 0..199 holding 100 + address
    Private Sub StartDevice()
        Dev = New StandIn("tcp", CStr(DevPort))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        winTECHForm.Disconnect()
        If Dev IsNot Nothing Then Dev.Dispose()
        SynchronizationContext.SetSynchronizationContext(OldContext)
    End Sub

    ' One Modbus TCP request from an outside master; returns the registers of a read reply
    Private Shared Function Mb(port As Integer, ParamArray pdu() As Byte) As UShort()
        Using c As New TcpClient("127.0.0.1", port)
            c.ReceiveTimeout = 5000
            Dim s = c.GetStream(), buf(259) As Byte, n = 0
            Dim req = New Byte() {0, 1, 0, 0, 0, CByte(pdu.Length + 1), 1}.Concat(pdu).ToArray()
            s.Write(req, 0, req.Length)
            Do
                Dim r = s.Read(buf, n, buf.Length - n)
                If r = 0 Then Throw New IO.IOException("closed")
                n += r
            Loop Until n >= 9 AndAlso n >= 6 + buf(5)
            If buf(7) >= &H80 Then Throw New ProtocolViolationException("exception " & buf(8))
            Return Enumerable.Range(0, If(buf(7) = 3, buf(8) \ 2, 0)).Select(Function(i) CUShort(buf(9 + 2 * i) * 256 + buf(10 + 2 * i))).ToArray()
        End Using
    End Function

    Private Shared Function Seq(first As Integer, count As Integer) As UShort()
        Return Enumerable.Range(first, count).Select(Function(v) CUShort(v)).ToArray()
    End Function

    <Fact>
    Public Sub WintechReadsAndWritesTheDeviceOverTcp()
        StartDevice()
        Dim regs() As UShort = Nothing
        Assert.Equal(E.OK, winTECHForm.ConnectTCP(1, "127.0.0.1", DevPort))
        Assert.Equal(E.OK, winTECHForm.ReadRegistersSyncRetry(1, 3, 2, regs))
        Assert.Equal(Seq(103, 2), {regs(3), regs(4)})
        ' The map's last register: asking for one more than wanted is refused by the device
        Assert.Equal(E.OK, winTECHForm.WriteRegisterSyncRetry(1, 9999, 4321))
        Assert.Equal(E.OK, winTECHForm.ReadRegistersSyncRetry(1, 9999, 1, regs))
        Assert.Equal(4321, regs(9999))
        ' An exception reply (a read past the map) is an error
        Assert.Equal(E.READERROR, winTECHForm.ReadRegistersSyncRetry(1, 9999, 2, regs))
    End Sub

    <Fact>
    Public Sub WintechReportsASilentOrMissingDevice()
        Dim mute As New TcpListener(IPAddress.Loopback, MutePort)
        mute.Start()
        Try
            winTECHForm.TCPTimeOut = 300
            Assert.Equal(E.OK, winTECHForm.ConnectTCP(1, "127.0.0.1", MutePort))
            Assert.Equal(E.READERROR, winTECHForm.ReadRegistersSyncRetry(1, 0, 1, Nothing))
            ' The plain TCP class too: a read with no reply is no success
            Dim Tcp As New classModBUSTCP With {.TCPTimeOut = 300}
            Tcp.Connect(1, "127.0.0.1", MutePort)
            StandIn.Pump(Function() False, 1)
            Assert.Equal(E.OTHER, Tcp.ReadRegistersSync(1, 1, 1, Nothing))
        Finally
            mute.Stop()
        End Try
        Assert.Equal(E.NOT_CONNECTED, winTECHForm.ConnectTCP(1, "127.0.0.1", DeadPort))
    End Sub

    <Fact>
    Public Sub SlaveServesTheDeviceAndForwardsWrites()
        StartDevice()
        Assert.Equal(E.OK, winTECHForm.ConnectTCP(1, "127.0.0.1", DevPort))
        Dim slave As New frmmodBUSSLAVE
        Try
            Assert.True(slave.ConnectSlave(9600, 0, 8, 0, 1, 1, SlavePort))
            ' Main-register mode serves the device file's main-page block, registers 0-8
            slave.chkREADREGS.Checked = True
            Assert.True(StandIn.Pump(Function() Mb(SlavePort, 3, 0, 0, 0, 9).SequenceEqual(Seq(100, 9))))
            ' A master's write goes on to the device (one write at a time: the bridge keeps one)
            Mb(SlavePort, 6, 0, 7, &H10, &HE1)
            Assert.True(StandIn.Pump(Function() slave.MasterMsg.Text = "Write hold'reg. 7 with 4321 - DONE"))
            Assert.Equal(Seq(4321, 1), Mb(DevPort, 3, 0, 7, 0, 1))
            ' A write to a register the slave doesn't serve is refused and goes no further
            Assert.Equal("exception 2", Assert.Throws(Of ProtocolViolationException)(Sub() Mb(SlavePort, 6, &H17, &H70, 0, 1)).Message)
            StandIn.Pump(Function() False, 1.5)
            Assert.DoesNotContain("6000", Dev.Said())
            ' Registers 3000/3001 choose the user-defined block: 20, 3 registers
            Mb(SlavePort, 6, &HB, &HB8, 0, 20)
            Assert.True(StandIn.Pump(Function() slave.txtREG3000.Text = "20"))
            Mb(SlavePort, 6, &HB, &HB9, 0, 3)
            Assert.True(StandIn.Pump(Function() slave.txtREG3001.Text = "3"))
            slave.chkREADREGS.Checked = False
            Assert.True(StandIn.Pump(Function() Not slave.BackGroundSlave.IsBusy))
            slave.radUPDATEUSERDEFINEDREGS.Checked = True
            slave.chkREADREGS.Checked = True
            Assert.True(StandIn.Pump(Function() Mb(SlavePort, 3, 0, 20, 0, 3).SequenceEqual(Seq(120, 3))))
        Finally
            slave.DisconnectSlave()
            slave.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub EditorSplitsAndJoinsTwoRegisterValues()
        MainForm = New FormMAIN
        modBusEdit = New frmmodBusEdit
        Try
            modBusEdit.Show()
            modBusEdit.comboDPS.SelectedIndex = 1
            ' base type, word order, value, then the words for the first and second register
            For Each c In {({modBusEdit.radbtn32Bit, modBusEdit.radLOFIRST}, "70000", 4464US, 1US),
                           ({modBusEdit.radbtn32Bit, modBusEdit.radHIFIRST}, "70000", 1US, 4464US),
                           ({modBusEdit.radbtnFloat, modBusEdit.radLOFIRST}, "12.5", 0US, &H4148US),
                           ({modBusEdit.radbtnFloat, modBusEdit.radHIFIRST}, "12.5", &H4148US, 0US)}
                c.Item1(0).Checked = True
                c.Item1(1).Checked = True
                modBusEdit.txtREG.Text = "20"
                modBusEdit.txtVAL.Text = c.Item2
                modBusEdit.Buttons(True)
                modBusEdit.btnWRITE.PerformClick()
                Assert.True(MainForm.WritePending.WritePending)
                Assert.Equal({c.Item3, c.Item4}, {MainForm.WritePending.LoValue, MainForm.WritePending.HiValue})
                ' The read path joins the same two registers back into the value
                Dim regs(21) As UShort
                regs(20) = c.Item3 : regs(21) = c.Item4
                modBusEdit.DataReceived(New Object() {E.OK, modBusEdit, 20US, regs})
                Assert.Equal(CDbl(c.Item2), CDbl(modBusEdit.txtVAL.Text))
            Next
        Finally
            modBusEdit.Dispose()
            MainForm.Dispose()
        End Try
    End Sub
End Class
