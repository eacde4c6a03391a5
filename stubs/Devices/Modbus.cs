// Stand-in for a Modbus hygrometer (RTU on a pty and/or TCP on 127.0.0.1) and for the Eurotherm
// temperature controller: one shared holding-register map answering functions 3, 6 and 16.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace Devices
{
    class Registers : IDevice
    {
        public const int Count = 10000;
        readonly ushort[] regs = new ushort[Count];
        readonly Dictionary<int, ushort> waveBase = new Dictionary<int, ushort>();
        readonly bool eurotherm;

        public Registers(int[] wave, bool eurotherm)
        {
            this.eurotherm = eurotherm;
            // Registers 0..199 start non-zero (100 + address) so every reading shows something.
            for (int i = 0; i < 200; i++) regs[i] = (ushort)(100 + i);
            if (eurotherm) { regs[1] = 200; regs[2] = 200; }   // PV 20.0, SP 20.0 (tenths, signed)
            foreach (int r in wave) waveBase[r] = regs[r];
            if (wave.Length > 0 || eurotherm) new Thread(Tick) { IsBackground = true }.Start();
        }

        // Once a second: --wave registers swing +-50 around their value over a minute; the
        // Eurotherm's PV (reg 1) moves toward its SP (reg 2) by up to 0.5 degrees.
        void Tick()
        {
            for (int t = 0; ; t++)
            {
                Thread.Sleep(1000);
                lock (regs)
                {
                    foreach (var kv in waveBase) regs[kv.Key] = (ushort)(kv.Value + (int)Math.Round(50 * Math.Sin(t * Math.PI / 30)));
                    if (eurotherm)
                    {
                        short pv = (short)regs[1], sp = (short)regs[2];
                        regs[1] = (ushort)(short)(pv + Math.Max(-5, Math.Min(5, sp - pv)));
                    }
                }
            }
        }

        public ushort[] Read(int addr, int n) { lock (regs) return regs.Skip(addr).Take(n).ToArray(); }

        public void Write(int addr, ushort v)
        {
            lock (regs) { regs[addr] = v; if (waveBase.ContainsKey(addr)) waveBase[addr] = v; }
        }

        public void Set(string name, string value)
        {
            if (name.StartsWith("f"))   // setf: float, high word first, in REG and REG+1
            {
                int r = int.Parse(name.Substring(1));
                var b = BitConverter.GetBytes((float)Program.Num(value));
                Write(r, BitConverter.ToUInt16(b, 2)); Write(r + 1, BitConverter.ToUInt16(b, 0));
            }
            else Write(int.Parse(name), (ushort)(int)Program.Num(value));   // negatives stored as two's complement
        }

        public string Get(string[] a)
        {
            int r = a.Length > 0 ? int.Parse(a[0]) : 0, n = a.Length > 1 ? int.Parse(a[1]) : 10;
            return string.Join(" ", Read(r, n).Select((v, i) => $"[{r + i}]={v}"));
        }

        // Handles one request PDU (function code first) and returns the response PDU.
        public byte[] Handle(byte[] p, out string what)
        {
            string info = "";
            var r = Pdu(p, s => info = s);
            what = info;
            return r;
        }

        byte[] Pdu(byte[] p, Action<string> log)
        {
            int fn = p[0];
            int addr = p.Length >= 3 ? p[1] << 8 | p[2] : 0, n = p.Length >= 5 ? p[3] << 8 | p[4] : 0;
            byte[] Ex(int code, string why) { log($"fn {fn} {why} -> exception {code}"); return new[] { (byte)(fn | 0x80), (byte)code }; }
            switch (fn)
            {
                case 3:
                    if (p.Length != 5 || n < 1 || n > 125) return Ex(3, "bad count");
                    if (addr + n > Count) return Ex(2, $"read {addr}..{addr + n - 1}");
                    var vals = Read(addr, n);
                    log($"read {addr}..{addr + n - 1} = {string.Join(",", vals)}");
                    return new[] { (byte)3, (byte)(n * 2) }.Concat(vals.SelectMany(v => new[] { (byte)(v >> 8), (byte)v })).ToArray();
                case 6:
                    if (p.Length != 5) return Ex(3, "bad length");
                    if (addr >= Count) return Ex(2, $"write {addr}");
                    Write(addr, (ushort)n);
                    log($"write {addr} = {n}");
                    return p;
                case 16:
                    if (p.Length < 6 || n < 1 || n > 123 || p[5] != n * 2 || p.Length != 6 + n * 2) return Ex(3, "bad count");
                    if (addr + n > Count) return Ex(2, $"write {addr}..{addr + n - 1}");
                    var w = Enumerable.Range(0, n).Select(i => (ushort)(p[6 + 2 * i] << 8 | p[7 + 2 * i])).ToArray();
                    for (int i = 0; i < n; i++) Write(addr + i, w[i]);
                    log($"write {addr}..{addr + n - 1} = {string.Join(",", w)}");
                    return p.Take(5).ToArray();
                default:
                    return Ex(1, "unsupported");
            }
        }
    }

    static class Modbus
    {
        public static ushort Crc(IList<byte> b, int len)
        {
            ushort crc = 0xFFFF;
            for (int i = 0; i < len; i++)
            {
                crc ^= b[i];
                for (int k = 0; k < 8; k++) crc = (crc & 1) != 0 ? (ushort)(crc >> 1 ^ 0xA001) : (ushort)(crc >> 1);
            }
            return crc;
        }

        static bool CrcOk(IList<byte> f) => f.Count >= 4 && Crc(f, f.Count - 2) == (f[f.Count - 2] | f[f.Count - 1] << 8);

        // Frame length once enough bytes are in (0 = not known yet; unknown functions end on silence).
        static int FrameLength(List<byte> b)
        {
            if (b.Count < 2) return 0;
            if (b[1] == 3 || b[1] == 6) return 8;
            if (b[1] == 16) return b.Count < 7 ? 0 : 9 + b[6];
            return 0;
        }

        public static void RunRtu(Pty pty, int node, Registers map)
        {
            var buf = new List<byte>();
            while (true)
            {
                int c = pty.ReadByte(buf.Count == 0 ? -1 : 100);
                if (c < 0)   // 100 ms of silence ends a frame of unknown length
                {
                    if (CrcOk(buf)) Frame(pty, node, map, buf.ToArray());
                    else Program.Log($"RTU <- {Program.Hex(buf)}  (incomplete or bad CRC, ignored)");
                    buf.Clear();
                    continue;
                }
                buf.Add((byte)c);
                int need = FrameLength(buf);
                if (need > 0 && buf.Count >= need)
                {
                    var f = buf.Take(need).ToArray();
                    buf.RemoveRange(0, need);
                    if (CrcOk(f)) Frame(pty, node, map, f);
                    else Program.Log($"RTU <- {Program.Hex(f)}  (bad CRC, ignored)");
                }
            }
        }

        static void Frame(Pty pty, int node, Registers map, byte[] f)
        {
            if (f[0] != node) { Program.Log($"RTU <- {Program.Hex(f)}  (node {f[0]}, not {node}: ignored)"); return; }
            var pdu = map.Handle(f.Skip(1).Take(f.Length - 3).ToArray(), out string what);
            var reply = new List<byte> { (byte)node };
            reply.AddRange(pdu);
            ushort crc = Crc(reply, reply.Count);
            reply.Add((byte)crc); reply.Add((byte)(crc >> 8));
            Program.Log($"RTU <- {Program.Hex(f)}  node {node} {what}");
            Program.Log($"RTU -> {Program.Hex(reply)}");
            pty.Write(reply.ToArray());
        }

        public static void StartTcp(int port, Registers map)
        {
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Program.Log($"Modbus TCP listening on 127.0.0.1:{port}");
            new Thread(() =>
            {
                while (true)
                {
                    var client = listener.AcceptTcpClient();
                    new Thread(() => Serve(client, map)) { IsBackground = true }.Start();
                }
            }) { IsBackground = true }.Start();
        }

        static bool ReadFull(NetworkStream s, byte[] b, int n)
        {
            for (int got = 0; got < n;)
            {
                int r = s.Read(b, got, n - got);
                if (r <= 0) return false;
                got += r;
            }
            return true;
        }

        // MBAP: transaction id (2), protocol 0 (2), length (2) = unit + PDU, unit id (1), PDU.
        // Any unit id is answered.
        static void Serve(TcpClient client, Registers map)
        {
            string peer = client.Client.RemoteEndPoint.ToString();
            Program.Log($"TCP client {peer} connected");
            try
            {
                using (client)
                {
                    var s = client.GetStream();
                    var head = new byte[7];
                    while (ReadFull(s, head, 7))
                    {
                        int len = head[4] << 8 | head[5];
                        if (len < 2 || len > 260) break;
                        var pdu = new byte[len - 1];
                        if (!ReadFull(s, pdu, pdu.Length)) break;
                        var resp = map.Handle(pdu, out string what);
                        var reply = head.Take(4).Concat(new[] { (byte)((resp.Length + 1) >> 8), (byte)(resp.Length + 1), head[6] }).Concat(resp).ToArray();
                        Program.Log($"TCP <- {Program.Hex(head.Concat(pdu))}  unit {head[6]} {what}");
                        Program.Log($"TCP -> {Program.Hex(reply)}");
                        s.Write(reply, 0, reply.Length);
                    }
                }
            }
            catch (Exception e) when (e is System.IO.IOException || e is SocketException) { }
            Program.Log($"TCP client {peer} disconnected");
        }
    }
}
