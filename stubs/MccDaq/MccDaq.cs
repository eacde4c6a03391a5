// Stand-in for Measurement Computing's MccDaq (Universal Library) .NET assembly: board 0 with two
// 8-bit programmable digital ports (FirstPortA, FirstPortB). Only the members ObnoRex calls exist.
// Each port keeps its configured direction and last output value; every DConfigPort/DOut is
// appended as a line to the file named by MCCDAQ_LOG (default ./mccdaq.log) and echoed to stderr.
using System;
using System.Collections.Generic;
using System.IO;

namespace MccDaq
{
    public enum DigitalPortType { AuxPort = 1, FirstPortA = 10, FirstPortB = 11 }
    public enum DigitalPortDirection { DigitalOut = 1, DigitalIn = 2 }
    public enum ErrorReporting { DontPrint = 0, PrintWarnings = 1, PrintFatal = 2, PrintAll = 3 }
    public enum ErrorHandling { DontStop = 0, StopFatal = 1, StopAll = 2 }

    public class ErrorInfo
    {
        public enum ErrorCode { NoErrors = 0, BadBoard = 1, BadPortNum = 4, BadDevNum = 11 }
        public ErrorInfo(ErrorCode value) { Value = value; }
        public ErrorCode Value { get; }
        public string Message => Value.ToString();
    }

    public static class MccService
    {
        public static ErrorInfo DeclareRevision(ref float revLevel) => new ErrorInfo(ErrorInfo.ErrorCode.NoErrors);
        /// <summary>
        /// Both arguments are ignored and NoErrors is always returned; in the Universal Library
        /// they set whether errors are printed and whether an error stops the program.
        /// </summary>
        public static ErrorInfo ErrHandling(ErrorReporting reporting, ErrorHandling handling) => new ErrorInfo(ErrorInfo.ErrorCode.NoErrors);
    }

    // Digital devices of the board, by device number 0..n-1.
    public class cBoardConfig
    {
        public ErrorInfo GetDiNumDevs(out int numDevs) { numDevs = MccBoard.Ports.Length; return new ErrorInfo(ErrorInfo.ErrorCode.NoErrors); }
    }

    public class cDioConfig
    {
        public ErrorInfo GetDevType(int devNum, out int portType)
        {
            portType = devNum >= 0 && devNum < MccBoard.Ports.Length ? (int)MccBoard.Ports[devNum] : 0;
            return new ErrorInfo(portType == 0 ? ErrorInfo.ErrorCode.BadDevNum : ErrorInfo.ErrorCode.NoErrors);
        }
        public ErrorInfo GetNumBits(int devNum, out int numBits)
        {
            numBits = devNum >= 0 && devNum < MccBoard.Ports.Length ? 8 : 0;
            return new ErrorInfo(numBits == 0 ? ErrorInfo.ErrorCode.BadDevNum : ErrorInfo.ErrorCode.NoErrors);
        }
    }

    public class MccBoard
    {
        internal static readonly DigitalPortType[] Ports = { DigitalPortType.FirstPortA, DigitalPortType.FirstPortB };
        readonly Dictionary<DigitalPortType, DigitalPortDirection> direction = new Dictionary<DigitalPortType, DigitalPortDirection>();
        readonly Dictionary<DigitalPortType, ushort> output = new Dictionary<DigitalPortType, ushort>();

        /// <summary>
        /// Any board number is accepted in this stub, whereas with the Universal Library, calls on
        /// a board that is not installed return an error such as BadBoard.
        /// </summary>
        public MccBoard(int boardNum) { BoardNum = boardNum; }
        public int BoardNum { get; }
        public cBoardConfig BoardConfig { get; } = new cBoardConfig();
        public cDioConfig DioConfig { get; } = new cDioConfig();

        public ErrorInfo DConfigPort(DigitalPortType portType, DigitalPortDirection dir)
        {
            if (Array.IndexOf(Ports, portType) < 0) return Log($"DConfigPort {portType} {dir} -> BadPortNum", ErrorInfo.ErrorCode.BadPortNum);
            direction[portType] = dir;
            return Log($"DConfigPort {portType} {dir}", ErrorInfo.ErrorCode.NoErrors);
        }

        public ErrorInfo DOut(DigitalPortType portType, ushort dataValue)
        {
            if (Array.IndexOf(Ports, portType) < 0) return Log($"DOut {portType} {dataValue} -> BadPortNum", ErrorInfo.ErrorCode.BadPortNum);
            output[portType] = dataValue;
            direction.TryGetValue(portType, out var dir);
            return Log($"DOut {portType} {dataValue} (0x{dataValue:X2}, direction {(dir == 0 ? "unset" : dir.ToString())})", ErrorInfo.ErrorCode.NoErrors);
        }

        ErrorInfo Log(string what, ErrorInfo.ErrorCode code)
        {
            string line = $"{DateTime.Now:HH:mm:ss.fff} board {BoardNum} {what}";
            Console.Error.WriteLine("MccDaq: " + line);
            try { File.AppendAllText(Environment.GetEnvironmentVariable("MCCDAQ_LOG") ?? "mccdaq.log", line + Environment.NewLine); } catch (IOException) { }
            return new ErrorInfo(code);
        }
    }
}
