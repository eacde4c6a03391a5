// Stand-ins for the text-protocol instruments: the old Optidew (commands "y", "nmem", "ver" and its
// setting writes, plus the optical generator's "%rh=" / "temp=" setpoints), the S4000RS (3-letter
// commands answered "<value> <unit>") and the DG-4 generator (logs "DG:nn" lines).
using System;
using System.Linq;
using System.Text;
using System.Threading;

namespace Devices
{
    static class Humidity
    {
        // Magnus formula over water, hPa.
        public static double Es(double t) => 6.112 * Math.Exp(17.62 * t / (243.12 + t));
        public static double DewPoint(double t, double rh)
        {
            double g = Math.Log(Math.Max(rh, 0.1) / 100) + 17.62 * t / (243.12 + t);
            return 243.12 * g / (17.62 - g);
        }
        public static double Rh(double dp, double t) => 100 * Es(dp) / Es(t);
        public static double Gm3(double dp, double t) => 216.7 * Es(dp) / (273.15 + t);
        public static double Gkg(double dp, double pHpa) => 621.99 * Es(dp) / (pHpa - Es(dp));
    }

    class Optidew : IDevice
    {
        readonly Pty pty;
        bool newVersion;
        double t = 21.5, rh = 45.0;            // air temperature (C) and RH (%); dew point follows
        int sig = 700, hp = 600, status = 2, mode = 1;   // raw signal, raw heat pump, MEASURING, CONTROL
        // nmem settings, registers 12..55 = "Addr 0".."Addr 43". 20, 21, 44, 45, 48 hold value + 200.
        readonly ushort[] reg = new ushort[56];

        public Optidew(Pty pty, bool newVersion)
        {
            this.pty = pty; this.newVersion = newVersion;
            ushort[] init = { 1000, 1500, 400, 2000, 400, 2000, 0, 1000, 160, 260, 1, 60, 30, 120, 50, 10, 20, 5, 1, 500,
                              10, 50, 100, 10, 0, 0, 9600, 800, 2, 1, 400, 2000, 160, 260, 1013, 600, 210, 1, 10, 5, 1, 0, 200, 200 };
            Array.Copy(init, 0, reg, 12, init.Length);
            new Thread(Run) { IsBackground = true }.Start();
        }

        double Dp => Humidity.DewPoint(t, rh);
        double PressureHpa => reg[46] > 0 ? reg[46] : 1013;

        // Tenths in 4 digits; negatives as 8000 + tenths (-5.0 -> 7950). Fahrenheit when reg 36 = 1.
        string Temp4(double c)
        {
            double v = Math.Max(-199.9, Math.Min(599.9, reg[36] == 1 ? c * 1.8 + 32 : c));
            int n = (int)Math.Round(v * 10);
            return (n < 0 ? n + 8000 : n).ToString("0000");
        }

        string MainString()
        {
            double dp = Dp;
            return ":" + Temp4(dp) + Temp4(t) + ((int)Math.Round(Math.Min(100, rh) * 10)).ToString("0000")
                 + sig.ToString("0000") + hp.ToString("0000") + status
                 + ((int)Math.Round(Humidity.Gm3(dp, t) * 100)).ToString("00000")
                 + ((int)Math.Round(Humidity.Gkg(dp, PressureHpa) * 100)).ToString("00000")
                 + reg[36] + mode + "\r\n";   // 36 bytes: ':' + 33 characters + CR LF
        }

        void Run()
        {
            while (true)
            {
                string line = pty.ReadLine().Trim();
                string cmd = line.ToLowerInvariant(), arg = "";
                int eq = cmd.IndexOf('=');
                if (eq >= 0) { arg = line.Substring(eq + 1).Trim(); cmd = cmd.Substring(0, eq); }
                string reply = Answer(cmd, arg);
                Program.Log($"OPTIDEW <- \"{line}\"");
                if (reply == null) { Program.Log("OPTIDEW    (no reply)"); continue; }
                Program.Log($"OPTIDEW -> {(reply.Length > 80 ? reply.Length + " bytes, " + reply.Substring(0, 60).Replace("\r\n", " | ") + "..." : "\"" + reply.Replace("\r\n", "\\r\\n") + "\"")}");
                pty.Write(reply);
            }
        }

        string SetReg(int r, int value, string text) { reg[r] = (ushort)value; return text + "\r\n"; }

        string Answer(string cmd, string arg)
        {
            int Int() => (int)Math.Round(Program.Num(arg));
            switch (cmd)
            {
                case "y": return MainString();
                case "nmem":
                    var sb = new StringBuilder();
                    for (int a = 0; a <= 43; a++) sb.Append($"Addr {a} = {reg[a + 12]}\r\n");
                    return sb.ToString();
                case "ver": return newVersion ? "Optidew 36261 v2.1\r\n" : "Optidew 36062 v1.4\r\n";
                case "degc": return SetReg(36, 0, "Units = degC");
                case "degf": return SetReg(36, 1, "Units = degF");
                case "fourma": return SetReg(37, 0, "4 to 20 mA");
                case "zeroma": return SetReg(37, 1, "0 to 20 mA");
                case "outrh": return SetReg(22, 0, "mA = %RH");
                case "outdp": return SetReg(22, 1, "mA = DP");
                case "outm3": return SetReg(22, 2, "mA = gM3");
                case "outkg": return SetReg(22, 3, "mA = gKG");
                case "outdiff": return SetReg(22, 4, "mA = DIFF");
                case "opl": return SetReg(20, Int() + 200, "Current output min = " + arg);
                case "oph": return SetReg(21, Int() + 200, "Current output max = " + arg);
                case "otl": return SetReg(44, Int() + 200, "Current output min = " + arg);
                case "oth": return SetReg(45, Int() + 200, "Current output max = " + arg);
                case "abt": return SetReg(23, Int(), $"abc duration = {arg} secs");
                case "mmt": return SetReg(24, Int(), $"measurement time = {arg} mins");
                case "hdt": return SetReg(25, Int(), $"hold time = {arg} secs");
                case "mht": return SetReg(47, Int(), $"max hold time = {arg} secs");
                case "alv": return SetReg(48, Int() + 200, "Alarm value = " + arg);
                case "alp": return SetReg(49, Int(), "Alarm parameter = " + arg);
                // "old" firmware takes kPa (101.3, register in tenths), "new" the register value itself.
                case "prs": return SetReg(46, (int)Math.Round(Program.Num(arg) * (newVersion ? 1 : 10)), "pressure = " + arg);
                case "abc": status = 0; return "OK\r\n";      // mirror check: DCC
                case "st": status = 2; return "OK\r\n";       // back to MEASURING
                case "maxon": mode = 0; return "OK\r\n";      // full cooling
                case "maxoff": mode = 1; return "OK\r\n";     // back to CONTROL
                case "into": return "OK\r\n";
                // Optical generator setpoints, no reply: %rh=0455 -> 45.5 %, temp=-250 -> 25.0 C.
                case "%rh": rh = Int() / 10.0; return null;
                case "temp": t = (Int() + 500) / 10.0; return null;
                default: return "?\r\n";
            }
        }

        public void Set(string name, string value)
        {
            double v = Program.Num(value);
            switch (name)
            {
                case "t": t = v; break;
                case "rh": rh = v; break;
                case "dp": rh = Humidity.Rh(v, t); break;
                case "sig": sig = (int)v; break;
                case "hp": hp = (int)v; break;
                case "status": status = (int)v; break;
                case "mode": mode = (int)v; break;
                case "ver": newVersion = v != 0; break;
                default: reg[int.Parse(name)] = (ushort)v; break;   // nmem register 12..55
            }
        }

        public string Get(string[] a) =>
            $"t={t:0.0} rh={rh:0.0} dp={Dp:0.0} sig={sig} hp={hp} status={status} mode={mode} ver={(newVersion ? "new 36261" : "old 36062")}\n  y: {MainString().TrimEnd()}\n  nmem: "
            + string.Join(" ", Enumerable.Range(12, 44).Select(r => $"[{r}]={reg[r]}"));
    }

    class S4000 : IDevice
    {
        readonly Pty pty;
        double dp = -40.0, t = 20.0, kpa = 101.3;

        public S4000(Pty pty) { this.pty = pty; new Thread(Run) { IsBackground = true }.Start(); }

        string Reading(string cmd)
        {
            double e = Humidity.Es(dp), ppmv = e / (kpa * 10 - e) * 1e6;
            switch (cmd)
            {
                case "dpc": return $"{dp:0.0} degC";
                case "dpf": return $"{dp * 1.8 + 32:0.0} degF";
                case "ppm": return $"{ppmv:0.0} PPM(V)";
                case "sf6": return $"{ppmv * 18.015 / 146.06:0.0} PPM(W) SF6";
                case "gm3": return $"{Humidity.Gm3(dp, t):0.000} gM3";
                case "gkg": return $"{Humidity.Gkg(dp, kpa * 10):0.000} gKG";
                case "prs": return $"{kpa:0.0} KPa";
                case "rh": return $"{Humidity.Rh(dp, t):0.00} %RH";
                case "tpc": return $"{t:0.0} degC";
                case "tpf": return $"{t * 1.8 + 32:0.0} degF";
                default: return null;
            }
        }

        void Run()
        {
            while (true)
            {
                string cmd = pty.ReadLine().Trim();
                string r = Reading(cmd.ToLowerInvariant());
                Program.Log($"S4000 <- \"{cmd}\"");
                if (r == null) { Program.Log("S4000    (unknown command, no reply)"); continue; }
                Program.Log($"S4000 -> \"{r}\\r\\n\"");
                pty.Write(r + "\r\n");
            }
        }

        public void Set(string name, string value)
        {
            double v = Program.Num(value);
            if (name == "dp") dp = v; else if (name == "t") t = v; else if (name == "prs") kpa = v;
            else throw new ArgumentException("names: dp, t, prs (kPa)");
        }

        public string Get(string[] a) =>
            string.Join(" | ", new[] { "dpc", "dpf", "ppm", "sf6", "gm3", "gkg", "prs", "rh", "tpc", "tpf" }.Select(c => c + ": " + Reading(c)));
    }

    class DG4 : IDevice
    {
        string point = "(none)";

        public DG4(Pty pty)
        {
            new Thread(() =>
            {
                while (true)
                {
                    string line = pty.ReadLine().Trim();
                    if (line.StartsWith("DG:")) { point = line.Substring(3); Program.Log($"DG-4 <- \"{line}\"  set point index {point}"); }
                    else Program.Log($"DG-4 <- \"{line}\"  (not understood)");
                }
            }) { IsBackground = true }.Start();
        }

        public void Set(string name, string value) => throw new ArgumentException("the DG-4 only receives DG:nn");
        public string Get(string[] a) => "DG-4 point index " + point;
    }
}
