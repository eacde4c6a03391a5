// Stand-in for the MQTTnet client library: the v3-style client API that ObnoRex's frmMQTT uses,
// speaking MQTT 3.1.1 over plain TCP (CONNECT/CONNACK, QoS 0 PUBLISH, PINGREQ, DISCONNECT).
using System;
using System.IO;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using MQTTnet.Adapter;
using MQTTnet.Client;
using MQTTnet.Client.Connecting;
using MQTTnet.Exceptions;

namespace MQTTnet
{
    public class MqttFactory
    {
        public IMqttClient CreateMqttClient() => new MqttClient();
    }

    public class MqttApplicationMessage
    {
        public string Topic { get; set; }
        public byte[] Payload { get; set; }
    }

    public class MqttApplicationMessageReceivedEventArgs : EventArgs
    {
        public MqttApplicationMessageReceivedEventArgs(MqttApplicationMessage m) { ApplicationMessage = m; }
        public MqttApplicationMessage ApplicationMessage { get; }
    }
}

namespace MQTTnet.Exceptions
{
    public class MqttCommunicationException : Exception
    {
        public MqttCommunicationException(string message, Exception inner = null) : base(message, inner) { }
    }
}

namespace MQTTnet.Adapter
{
    // Thrown when the broker answers CONNECT with a non-zero CONNACK return code.
    public class MqttConnectingFailedException : MqttCommunicationException
    {
        public MqttConnectingFailedException(string message) : base(message) { }
    }
}

namespace MQTTnet.Client.Connecting
{
    /// <summary>
    /// Carries no fields in this stub, whereas MQTTnet's connect result reports the broker's result
    /// code and whether a session was already present.
    /// </summary>
    public class MqttClientConnectResult { }
}

namespace MQTTnet.Client
{
    public class MqttClientConnectedEventArgs : EventArgs { }
    /// <summary>
    /// Both event argument classes are empty here; MQTTnet's disconnect arguments tell whether the
    /// client had been connected and which exception ended the connection.
    /// </summary>
    public class MqttClientDisconnectedEventArgs : EventArgs { }

    public class MqttClientOptions
    {
        internal string ClientId { get; set; } = "ObnoRex_" + Guid.NewGuid().ToString("N").Substring(0, 12);
        internal string Server { get; set; }
        internal int Port { get; set; } = 1883;
        internal string UserName { get; set; }
        internal string Password { get; set; }
        internal int KeepAliveSeconds { get; set; } = 15;
    }

    public class MqttClientOptionsBuilder
    {
        readonly MqttClientOptions _o = new MqttClientOptions();
        public MqttClientOptionsBuilder WithCredentials(string userName, string password) { _o.UserName = userName; _o.Password = password; return this; }
        public MqttClientOptionsBuilder WithTcpServer(string server, int port) { _o.Server = server; _o.Port = port; return this; }
        public MqttClientOptions Build() => _o;
    }

    /// <summary>
    /// No SubscribeAsync is offered here, unlike MQTTnet's client, so ApplicationMessageReceived
    /// fires only for whatever PUBLISH packets the broker sends unasked.
    /// </summary>
    public interface IMqttClient
    {
        event EventHandler<MqttClientConnectedEventArgs> Connected;
        event EventHandler<MqttClientDisconnectedEventArgs> Disconnected;
        event EventHandler<MqttApplicationMessageReceivedEventArgs> ApplicationMessageReceived;
        bool IsConnected { get; }
        Task<MqttClientConnectResult> ConnectAsync(MqttClientOptions options);
        Task PublishAsync(string topic, string payload);
        Task DisconnectAsync();
    }

    class MqttClient : IMqttClient
    {
        public event EventHandler<MqttClientConnectedEventArgs> Connected;
        public event EventHandler<MqttClientDisconnectedEventArgs> Disconnected;
        public event EventHandler<MqttApplicationMessageReceivedEventArgs> ApplicationMessageReceived;

        TcpClient _tcp;
        NetworkStream _stream;
        Timer _ping;
        int _connected; // 1 while connected; swapped to 0 exactly once per connection

        public bool IsConnected => _connected == 1;

        public Task<MqttClientConnectResult> ConnectAsync(MqttClientOptions o) => Task.Run(() =>
        {
            if (IsConnected) throw new InvalidOperationException("The MQTT client is already connected.");
            var tcp = new TcpClient();
            NetworkStream s;
            try
            {
                tcp.Connect(o.Server, o.Port);
                s = tcp.GetStream();
                s.ReadTimeout = 10000;

                // CONNECT: protocol name "MQTT", level 4, flags, keepalive, then the payload strings.
                var body = new MemoryStream();
                WriteString(body, Encoding.UTF8.GetBytes("MQTT"));
                byte flags = 0x02; // clean session
                if (o.UserName != null) flags |= 0x80;
                if (o.UserName != null && o.Password != null) flags |= 0x40;
                body.WriteByte(4); body.WriteByte(flags);
                body.WriteByte((byte)(o.KeepAliveSeconds >> 8)); body.WriteByte((byte)o.KeepAliveSeconds);
                WriteString(body, Encoding.UTF8.GetBytes(o.ClientId));
                if ((flags & 0x80) != 0) WriteString(body, Encoding.UTF8.GetBytes(o.UserName));
                if ((flags & 0x40) != 0) WriteString(body, Encoding.UTF8.GetBytes(o.Password));
                var packet = Packet(0x10, body.ToArray());
                s.Write(packet, 0, packet.Length);

                var (type, ack) = ReadPacket(s);
                if (type != 0x20 || ack.Length < 2) throw new MqttCommunicationException("Expected CONNACK from the MQTT broker.");
                if (ack[1] != 0) throw new MqttConnectingFailedException("The MQTT broker refused the connection (CONNACK return code " + ack[1] + ").");
                s.ReadTimeout = Timeout.Infinite;

                _tcp = tcp; _stream = s;
                _connected = 1;
            }
            catch (MqttCommunicationException) { tcp.Close(); throw; }
            catch (Exception ex) { tcp.Close(); throw new MqttCommunicationException("Cannot connect to MQTT broker " + o.Server + ":" + o.Port + ": " + ex.Message, ex); }
            var period = o.KeepAliveSeconds * 1000;
            // PINGREQ goes out on a fixed timer regardless of other traffic, and no PINGRESP is
            // awaited, so only a failed write drops the link; MQTTnet's client drops the
            // connection when a ping goes unanswered.
            if (period > 0) _ping = new Timer(_ => { try { Send(0xC0, new byte[0]); } catch { Drop(tcp); } }, null, period, period);
            // Connected is raised before reading starts, so it comes before any Disconnected.
            Connected?.Invoke(this, new MqttClientConnectedEventArgs());
            new Thread(() => ReceiveLoop(tcp, s)) { IsBackground = true, Name = "MQTT receive" }.Start();
            return new MqttClientConnectResult();
        });

        public Task PublishAsync(string topic, string payload) => Task.Run(() =>
        {
            if (!IsConnected) throw new MqttCommunicationException("The MQTT client is not connected.");
            var body = new MemoryStream();
            WriteString(body, Encoding.UTF8.GetBytes(topic));
            var data = Encoding.UTF8.GetBytes(payload ?? "");
            body.Write(data, 0, data.Length);
            Send(0x30, body.ToArray()); // PUBLISH, QoS 0
        });

        public Task DisconnectAsync() => Task.Run(() =>
        {
            var tcp = _tcp;
            if (!IsConnected) return;
            try { Send(0xE0, new byte[0]); } catch { }
            Drop(tcp);
        });

        void ReceiveLoop(TcpClient tcp, NetworkStream s)
        {
            try
            {
                while (true)
                {
                    var (type, body) = ReadPacket(s);
                    if ((type & 0xF0) != 0x30) continue; // only PUBLISH matters; PINGRESP etc. are skipped
                    int qos = (type >> 1) & 3;
                    int tlen = (body[0] << 8) | body[1];
                    int pos = 2 + tlen + (qos > 0 ? 2 : 0);
                    // Only QoS 1 is acknowledged; a QoS 2 PUBLISH gets no PUBREC here, whereas
                    // MQTTnet completes the QoS 2 handshake before passing the message on.
                    if (qos == 1) Send(0x40, new[] { body[2 + tlen], body[3 + tlen] }); // PUBACK
                    var payload = new byte[body.Length - pos];
                    Array.Copy(body, pos, payload, 0, payload.Length);
                    var msg = new MqttApplicationMessage { Topic = Encoding.UTF8.GetString(body, 2, tlen), Payload = payload };
                    ApplicationMessageReceived?.Invoke(this, new MqttApplicationMessageReceivedEventArgs(msg));
                }
            }
            catch { }
            Drop(tcp);
        }

        // Closes the given connection and raises Disconnected once, if it is still the current one.
        void Drop(TcpClient tcp)
        {
            if (tcp != _tcp || Interlocked.Exchange(ref _connected, 0) != 1) { tcp.Close(); return; }
            _ping?.Dispose(); _ping = null;
            tcp.Close();
            Disconnected?.Invoke(this, new MqttClientDisconnectedEventArgs());
        }

        void Send(byte header, byte[] body)
        {
            var p = Packet(header, body);
            lock (this) _stream.Write(p, 0, p.Length);
        }

        static byte[] Packet(byte header, byte[] body)
        {
            var m = new MemoryStream();
            m.WriteByte(header);
            int len = body.Length;
            do { byte b = (byte)(len % 128); len /= 128; if (len > 0) b |= 0x80; m.WriteByte(b); } while (len > 0);
            m.Write(body, 0, body.Length);
            return m.ToArray();
        }

        static void WriteString(Stream m, byte[] s)
        {
            m.WriteByte((byte)(s.Length >> 8)); m.WriteByte((byte)s.Length);
            m.Write(s, 0, s.Length);
        }

        static (byte, byte[]) ReadPacket(Stream s)
        {
            byte type = ReadExact(s, 1)[0];
            int len = 0, mul = 1, b;
            do { b = ReadExact(s, 1)[0]; len += (b & 0x7F) * mul; mul *= 128; } while ((b & 0x80) != 0);
            return (type, ReadExact(s, len));
        }

        static byte[] ReadExact(Stream s, int n)
        {
            var buf = new byte[n];
            for (int got = 0; got < n;)
            {
                int r = s.Read(buf, got, n - got);
                if (r <= 0) throw new EndOfStreamException("The MQTT broker closed the connection.");
                got += r;
            }
            return buf;
        }
    }
}
