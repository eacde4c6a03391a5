// Stands in for the vendor's Modbus slave ActiveX control (MBSLAVEV7Lib's MbSlaveV7), which
// cannot be had here: a small Modbus/TCP slave written from how ObnoRex's frmmodBUSSLAVE calls it.
// It serves data areas made by CreateModbusData to masters that connect to ConnectTCP's port:
// point type 3 holding registers (functions 3, 6, 16) and 4 input registers (function 4).
// Register addresses count from 1 (address 1 is register 0 on the wire). Events are raised on the
// thread that called ConnectTCP when it has a SynchronizationContext (the UI thread in ObnoRex).
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using MBSLAVEV7Lib;

namespace ModbusControls
{
    public class ModbusSlave : _DMbSlaveV7, _DMbSlaveV7Events_Event
    {
        class Area { public int Handle; public short Node, Type; public int Address; public ushort[] Values; }

        class Listener { public TcpListener Tcp; public SynchronizationContext Ui; public List<TcpClient> Clients = new List<TcpClient>(); }

        readonly List<Area> areas = new List<Area>();
        readonly Dictionary<int, Listener> listeners = new Dictionary<int, Listener>();
        int lastHandle;
        // The request and reply that the MessageTransaction being raised is about.
        byte[] received = new byte[0], sent = new byte[0];

        public event _DMbSlaveV7Events_DataWrittenFromMasterEventHandler DataWrittenFromMaster;
        public event _DMbSlaveV7Events_TCPConnectionFailedEventHandler TCPConnectionFailed;
        public event _DMbSlaveV7Events_MessageTransactionEventHandler MessageTransaction;

        public int BaudRate { get; set; }
        public short Parity { get; set; }
        public short DataBits { get; set; }
        public short StopBits { get; set; }
        public short RTSdelay1 { get; set; }
        public short RTSdelay2 { get; set; }
        public bool UseRTSControl { get; set; }

        /// <summary>
        /// Listens for masters on 127.0.0.1:Port and returns the connection handle, or 0 (raising
        /// TCPConnectionFailed) when the port cannot be opened.
        /// </summary>
        public int ConnectTCP(short Port)
        {
            var listener = new Listener { Ui = SynchronizationContext.Current, Tcp = new TcpListener(IPAddress.Loopback, (ushort)Port) };
            try { listener.Tcp.Start(); }
            catch (SocketException)
            {
                Raise(listener, () => TCPConnectionFailed?.Invoke());
                return 0;
            }
            int h = Interlocked.Increment(ref lastHandle);
            lock (listeners) listeners[h] = listener;
            new Thread(() => Accept(listener)) { IsBackground = true }.Start();
            return h;
        }

        void Accept(Listener listener)
        {
            try
            {
                while (true)
                {
                    TcpClient client = listener.Tcp.AcceptTcpClient();
                    lock (listener.Clients) listener.Clients.Add(client);
                    new Thread(() => Serve(listener, client)) { IsBackground = true }.Start();
                }
            }
            catch (Exception) { } // CloseModbusConnection stopped the listener
        }

        void Serve(Listener listener, TcpClient client)
        {
            try
            {
                NetworkStream stream = client.GetStream();
                while (true)
                {
                    byte[] head = ModbusMaster.Read(stream, 7);
                    byte[] request = head.Concat(ModbusMaster.Read(stream, (head[4] << 8 | head[5]) - 1)).ToArray();
                    byte[] pdu = Answer(request, out int written);
                    byte[] reply = new byte[7 + pdu.Length];
                    Array.Copy(request, reply, 7);
                    reply[4] = (byte)((pdu.Length + 1) >> 8);
                    reply[5] = (byte)(pdu.Length + 1);
                    pdu.CopyTo(reply, 7);
                    stream.Write(reply, 0, reply.Length);
                    // A refused request (an exception reply) is no transaction of the slave's.
                    if ((pdu[0] & 0x80) == 0) Raise(listener, () =>
                    {
                        if (written != 0) DataWrittenFromMaster?.Invoke(written);
                        received = request;
                        sent = reply;
                        MessageTransaction?.Invoke();
                    });
                }
            }
            catch (Exception) { } // the master closed the connection, or CloseModbusConnection did
            lock (listener.Clients) listener.Clients.Remove(client);
            client.Close();
        }

        /// <summary>
        /// The reply PDU to a request (MBAP header, then PDU); written is the handle of the area a
        /// write went to, else 0.
        /// </summary>
        byte[] Answer(byte[] request, out int written)
        {
            written = 0;
            byte fc = request.Length > 7 ? request[7] : (byte)0;
            if (fc != 3 && fc != 4 && fc != 6 && fc != 16) return new byte[] { (byte)(fc | 0x80), 1 };
            if (request.Length < 12) return new byte[] { (byte)(fc | 0x80), 3 };
            int address = (request[8] << 8 | request[9]) + 1;
            int count = fc == 6 ? 1 : request[10] << 8 | request[11];
            if (count < 1 || count > (fc == 16 ? 123 : 125) || fc == 16 && request.Length < 13 + 2 * count)
                return new byte[] { (byte)(fc | 0x80), 3 };
            lock (areas)
            {
                Area area = Find(request[6], (short)(fc == 4 ? 4 : 3), address, count);
                if (area == null) return new byte[] { (byte)(fc | 0x80), 2 };
                int at = address - area.Address;
                if (fc == 3 || fc == 4)
                {
                    var pdu = new byte[2 + 2 * count];
                    pdu[0] = fc;
                    pdu[1] = (byte)(2 * count);
                    for (int i = 0; i < count; i++) { pdu[2 + 2 * i] = (byte)(area.Values[at + i] >> 8); pdu[3 + 2 * i] = (byte)area.Values[at + i]; }
                    return pdu;
                }
                if (fc == 6) area.Values[at] = (ushort)(request[10] << 8 | request[11]);
                else for (int i = 0; i < count; i++) area.Values[at + i] = (ushort)(request[13 + 2 * i] << 8 | request[14 + 2 * i]);
                written = area.Handle;
                return request.Skip(7).Take(5).ToArray(); // function, address, and value or quantity
            }
        }

        Area Find(short node, short type, int address, int count) =>
            areas.Find(a => a.Node == node && a.Type == type && address >= a.Address && address + count <= a.Address + a.Values.Length);

        public bool CloseModbusConnection(int hConnect)
        {
            Listener listener;
            lock (listeners)
            {
                if (!listeners.TryGetValue(hConnect, out listener)) return false;
                listeners.Remove(hConnect);
            }
            listener.Tcp.Stop();
            lock (listener.Clients) foreach (TcpClient client in listener.Clients) client.Close();
            return true;
        }

        /// <summary>
        /// Makes Length registers of PointType (3 holding, 4 input) for node SlaveNode, from Address;
        /// returns the area's handle, or 0.
        /// </summary>
        public int CreateModbusData(short SlaveNode, short PointType, int Address, short Length)
        {
            if (Length < 1 || Address < 0) return 0;
            var area = new Area { Handle = Interlocked.Increment(ref lastHandle), Node = SlaveNode, Type = PointType, Address = Address, Values = new ushort[Length] };
            lock (areas) areas.Add(area);
            return area.Handle;
        }

        public bool DeleteModbusData(int hModbusData)
        {
            lock (areas) return areas.RemoveAll(a => a.Handle == hModbusData) > 0;
        }

        /// <summary>Sets a register of an area; false if no area holds Address.</summary>
        public bool WriteModbusRegister(short SlaveNode, short PointType, int Address, int Value)
        {
            lock (areas)
            {
                Area area = Find(SlaveNode, PointType, Address, 1);
                if (area != null) area.Values[Address - area.Address] = (ushort)Value;
                return area != null;
            }
        }

        public bool ReadModbusRegister(short SlaveNode, short PointType, int Address, ref int pValue)
        {
            lock (areas)
            {
                Area area = Find(SlaveNode, PointType, Address, 1);
                if (area != null) pValue = area.Values[Address - area.Address];
                return area != null;
            }
        }

        /// <summary>The bytes of the request (MBAP header first) the current MessageTransaction is about.</summary>
        public short GetReceiveMsgLength() => (short)received.Length;
        public short GetReceiveByte(short index) => index >= 0 && index < received.Length ? received[index] : (short)0;
        public short GetTransmitMsgLength() => (short)sent.Length;
        public short GetTransmitByte(short index) => index >= 0 && index < sent.Length ? sent[index] : (short)0;

        void Raise(Listener listener, Action raise)
        {
            if (listener.Ui != null) listener.Ui.Post(_ => raise(), null);
            else raise();
        }

        /// <summary>The control has no window to hide here.</summary>
        public void HideControl() { }

        // Serial lines, message counters, coils, floats, longs and the Daniels protocol are not
        // stood in for: ObnoRex uses only holding registers over Modbus/TCP.
        public int ConnectSerial(short Port, short TransmissionMode) => throw new NotSupportedException();
        public void ClearMessageCounter(int hConnect) => throw new NotSupportedException();
        public int MessageCounter(int hConnect) => throw new NotSupportedException();
        public bool WriteModbusFloat(short SlaveNode, short PointType, int Address, float Value) => throw new NotSupportedException();
        public bool ReadModbusFloat(short SlaveNode, short PointType, int Address, ref float pValue) => throw new NotSupportedException();
        public bool WriteModbusCoil(short SlaveNode, short PointType, int Address, short Value) => throw new NotSupportedException();
        public bool ReadModbusCoil(short SlaveNode, short PointType, int Address, ref short pValue) => throw new NotSupportedException();
        public bool UseDanielsProtocol(int idConnect) => throw new NotSupportedException();
        public bool ReadModbusLong(short SlaveNode, short PointType, int Address, ref int pValue) => throw new NotSupportedException();
        public bool WriteModbusLong(short SlaveNode, short PointType, int Address, int Value) => throw new NotSupportedException();
        public void AboutBox() => throw new NotSupportedException();
    }
}
