// Stands in for the vendor's Modbus master ActiveX control (MBMASTERV7Lib's MbMasterV7), which
// cannot be had here: a small Modbus/TCP master written from how ObnoRex's frmWINTECH calls it.
// Register addresses count from 1 (address 1 is register 0 on the wire); calls return 0 or one of
// the status codes that frmWINTECH.GetError names; answers arrive as events, raised on the thread
// that connected when it has a SynchronizationContext (the UI thread in ObnoRex).
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Sockets;
using System.Threading;
using MBMASTERV7Lib;

namespace ModbusControls
{
    public class ModbusMaster : _DMbMasterV7, _DMbMasterV7Events_Event
    {
        const short InvalidHandle = 256, InvalidAddress = 258, InvalidSlave = 259, InvalidLength = 260,
            Unsupported = 261, TimedOut = 263, NotConnected = 266, BadResponse = 267;

        class Request { public short Slave, Cmd, Length; public int Address; public Timer Timer; }

        class Link
        {
            public TcpClient Tcp = new TcpClient();
            public NetworkStream Stream;
            public SynchronizationContext Ui;
            public bool Up;
            public ushort LastId;
            public int[] WriteBuffer = new int[125];
            public Dictionary<ushort, Request> Pending = new Dictionary<ushort, Request>();
            // Outcome of the last read of each (slave, command, address) and of each write.
            public Dictionary<(short, short, int), (short Status, int Value)> Reads = new Dictionary<(short, short, int), (short, int)>();
            public Dictionary<(short, short, int), short> Writes = new Dictionary<(short, short, int), short>();
        }

        readonly Dictionary<int, Link> links = new Dictionary<int, Link>();
        int lastHandle;

        public event _DMbMasterV7Events_ConnectionDroppedEventHandler ConnectionDropped;
        public event _DMbMasterV7Events_ConnectionEstablishedEventHandler ConnectionEstablished;
        public event _DMbMasterV7Events_SlaveWriteResponseEventHandler SlaveWriteResponse;
        public event _DMbMasterV7Events_SlaveReadResponseEventHandler SlaveReadResponse;
        /// <summary>Never raised: user messages are not stood in for.</summary>
        public event _DMbMasterV7Events_UserMsgResponseEventHandler UserMsgResponse { add { } remove { } }

        public int BaudRate { get; set; }
        public short DataBits { get; set; }
        public short Parity { get; set; }
        public string PhoneNumber { get; set; }
        public short StopBits { get; set; }
        /// <summary>Host name or IP address that ConnectModbusTCP connects to.</summary>
        public string TCPDevice { get; set; } = "";
        /// <summary>Milliseconds to wait for a slave's answer.</summary>
        public short TimeOut { get; set; } = 1000;
        public short TransmissionMode { get; set; }
        public bool UseRTSControl { get; set; }
        public short RTSdelay1 { get; set; }
        public short RTSdelay2 { get; set; }

        /// <summary>
        /// Starts connecting to TCPDevice and returns the new handle at once; ConnectionEstablished
        /// follows, or ConnectionDropped if the connection cannot be made.
        /// </summary>
        public int ConnectModbusTCP(short Port)
        {
            var link = new Link { Ui = SynchronizationContext.Current };
            int h;
            lock (links) { h = ++lastHandle; links[h] = link; }
            string host = TCPDevice;
            new Thread(() => Run(h, link, host, (ushort)Port)) { IsBackground = true }.Start();
            return h;
        }

        void Run(int h, Link link, string host, int port)
        {
            try
            {
                link.Tcp.Connect(host, port);
                link.Stream = link.Tcp.GetStream();
                link.Up = true;
                Raise(link, () => ConnectionEstablished?.Invoke(h));
                while (true)
                {
                    byte[] head = Read(link.Stream, 7);
                    byte[] pdu = Read(link.Stream, (head[4] << 8 | head[5]) - 1);
                    Finish(h, link, (ushort)(head[0] << 8 | head[1]), 0, pdu);
                }
            }
            catch (Exception) { } // no connection, the slave closed it, or Disconnect did
            link.Up = false;
            lock (links) if (!links.ContainsKey(h)) return;
            Raise(link, () => ConnectionDropped?.Invoke(h));
        }

        public int Disconnect(int hConnect)
        {
            Link link = Find(hConnect);
            if (link == null) return InvalidHandle;
            lock (links) links.Remove(hConnect);
            lock (link)
            {
                foreach (Request r in link.Pending.Values) r.Timer.Dispose();
                link.Pending.Clear();
            }
            link.Tcp.Close();
            return 0;
        }

        /// <summary>Sets one value (a register) of the buffer that WriteModbus sends.</summary>
        public short FillWriteBuffer(int hConnect, short Index, int Value)
        {
            Link link = Find(hConnect);
            if (link == null) return InvalidHandle;
            if (Index < 0 || Index >= link.WriteBuffer.Length) return InvalidLength;
            link.WriteBuffer[Index] = Value;
            return 0;
        }

        /// <summary>
        /// Sends a read of Length registers (command 3 holding, 4 input) from Address; on the answer
        /// SlaveReadResponse is raised and ReadResults gives each register.
        /// </summary>
        public short PollModbus(int hConnect, short SlaveId, short CmdId, int Address, short Length)
        {
            if (CmdId != 3 && CmdId != 4) return Unsupported;
            if (Length < 1 || Length > 125) return InvalidLength;
            return Send(hConnect, SlaveId, CmdId, Address, Length, new[] { (byte)(Length >> 8), (byte)Length });
        }

        public short ReadResults(int hConnect, short SlaveId, short CmdId, int Address, ref int pValue)
        {
            Link link = Find(hConnect);
            if (link == null) return InvalidHandle;
            lock (link)
            {
                if (!link.Reads.TryGetValue((SlaveId, CmdId, Address), out var result)) return InvalidAddress;
                if (result.Status == 0) pValue = result.Value;
                return result.Status;
            }
        }

        /// <summary>
        /// Sends the write buffer: command 6 writes its first value to Address, command 16 its first
        /// Length values from Address; on the answer SlaveWriteResponse is raised.
        /// </summary>
        public short WriteModbus(int hConnect, short SlaveId, short CmdId, int Address, short Length)
        {
            Link link = Find(hConnect);
            if (link == null) return InvalidHandle;
            if (CmdId != 6 && CmdId != 16) return Unsupported;
            if (Length < 1 || Length > (CmdId == 6 ? 1 : 123)) return InvalidLength;
            int[] values = link.WriteBuffer;
            byte[] data = CmdId == 6 ? new byte[2] : new byte[3 + 2 * Length];
            int at = CmdId == 6 ? 0 : 3;
            if (CmdId == 16) { data[0] = (byte)(Length >> 8); data[1] = (byte)Length; data[2] = (byte)(2 * Length); }
            for (int i = 0; i < Length; i++) { data[at + 2 * i] = (byte)(values[i] >> 8); data[at + 2 * i + 1] = (byte)values[i]; }
            return Send(hConnect, SlaveId, CmdId, Address, Length, data);
        }

        public short WriteResults(int hConnect, short SlaveId, short CmdId, int Addres, short Length)
        {
            Link link = Find(hConnect);
            if (link == null) return InvalidHandle;
            lock (link) return link.Writes.TryGetValue((SlaveId, CmdId, Addres), out short status) ? status : InvalidAddress;
        }

        short Send(int h, short slave, short cmd, int address, short length, byte[] data)
        {
            Link link = Find(h);
            if (link == null) return InvalidHandle;
            if (!link.Up) return NotConnected;
            if (slave < 0 || slave > 255) return InvalidSlave;
            if (address < 1 || address - 1 + length > 65536) return InvalidAddress;
            byte[] frame = new byte[10 + data.Length];
            frame[5] = (byte)(4 + data.Length);
            frame[6] = (byte)slave;
            frame[7] = (byte)cmd;
            frame[8] = (byte)((address - 1) >> 8);
            frame[9] = (byte)(address - 1);
            data.CopyTo(frame, 10);
            lock (link)
            {
                ushort id = ++link.LastId;
                frame[0] = (byte)(id >> 8);
                frame[1] = (byte)id;
                var request = new Request { Slave = slave, Cmd = cmd, Address = address, Length = length };
                link.Pending[id] = request;
                request.Timer = new Timer(_ => Finish(h, link, id, TimedOut, null), null, Math.Max((int)TimeOut, 1), Timeout.Infinite);
                try { link.Stream.Write(frame, 0, frame.Length); }
                catch (IOException) { link.Pending.Remove(id); request.Timer.Dispose(); return NotConnected; }
            }
            return 0;
        }

        /// <summary>Records the answer (or the time-out) of request id and raises its event.</summary>
        void Finish(int h, Link link, ushort id, short status, byte[] pdu)
        {
            bool read;
            lock (link)
            {
                if (!link.Pending.TryGetValue(id, out Request r)) return;
                link.Pending.Remove(id);
                r.Timer.Dispose();
                read = r.Cmd == 3 || r.Cmd == 4;
                if (pdu != null) status = Check(r, pdu);
                if (read)
                    for (int i = 0; i < r.Length; i++)
                        link.Reads[(r.Slave, r.Cmd, r.Address + i)] = (status, status == 0 ? pdu[2 + 2 * i] << 8 | pdu[3 + 2 * i] : 0);
                else
                    link.Writes[(r.Slave, r.Cmd, r.Address)] = status;
            }
            if (read) Raise(link, () => SlaveReadResponse?.Invoke(h));
            else Raise(link, () => SlaveWriteResponse?.Invoke(h));
        }

        /// <summary>0 for a well-formed answer, the slave's exception code, or BadResponse.</summary>
        static short Check(Request r, byte[] pdu)
        {
            if (pdu.Length == 2 && pdu[0] == (r.Cmd | 0x80)) return pdu[1];
            if (pdu.Length < 2 || pdu[0] != r.Cmd) return BadResponse;
            if (r.Cmd == 3 || r.Cmd == 4) return pdu[1] == 2 * r.Length && pdu.Length == 2 + 2 * r.Length ? (short)0 : BadResponse;
            return pdu.Length == 5 ? (short)0 : BadResponse;
        }

        Link Find(int h)
        {
            lock (links) return links.TryGetValue(h, out Link link) ? link : null;
        }

        static void Raise(Link link, Action raise)
        {
            if (link.Ui != null) link.Ui.Post(_ => raise(), null);
            else raise();
        }

        internal static byte[] Read(Stream stream, int count)
        {
            var buffer = new byte[count];
            for (int done = 0, n; done < count; done += n)
                if ((n = stream.Read(buffer, done, count - done)) <= 0) throw new IOException("connection closed");
            return buffer;
        }

        /// <summary>The control has no window to hide here.</summary>
        public void HideControl() { }

        // Serial lines, modems and user messages are not stood in for: ObnoRex uses only Modbus/TCP.
        public int ConnectSerial(short Port) => throw new NotSupportedException();
        public int DialTAPIDevice(int DeviceIndex) => throw new NotSupportedException();
        public string GetTAPIDeviceName(int DeviceIndex) => throw new NotSupportedException();
        public void HangupTAPI(int hConnect) => throw new NotSupportedException();
        public int NumberOfTAPIDevices() => throw new NotSupportedException();
        public short FillUserMsgBuffer(int hConnect, short Index, short Value) => throw new NotSupportedException();
        public short SendUserMsg(int hConnect, short NumberOfBytes) => throw new NotSupportedException();
        public short ReadUserMsgResponse(int hConnect, short Index, ref short pValue) => throw new NotSupportedException();
        public int ResetPollDelay(int DelayTime) => throw new NotSupportedException();
        public void AboutBox() => throw new NotSupportedException();
    }
}
