/*
 * Declares the dispatch interface that managed code uses to drive the COM control. It has eleven
 * read-write properties for line and timing settings, and methods that connect, poll, write,
 * exchange user messages and disconnect. Every member is reached by its DispId through
 * IDispatch::Invoke, so the runtime supplies each call and no managed body exists. Methods that
 * act on a link take an int hConnect, the same type the Connect and Dial methods return.
 */
namespace MBMASTERV7Lib
{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	/// <summary>
	/// With an IDispatch-only interface, the DispId selects what the control runs, not the member
	/// name or its place in the list, so each DispId must match the control's type library.
	/// </summary>
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
	[Guid("1A353CC4-0536-11D7-8A5C-000476323C57")]
	[ComImport]
	public interface _DMbMasterV7
	{
		/// <summary>
		/// Properties with DispIds 1 to 11, as the AxMbMasterV7 wrapper uses them.
		/// </summary>
		[DispId(1)] int BaudRate { get; set; }
		[DispId(2)] short DataBits { get; set; }
		[DispId(3)] short Parity { get; set; }
		[DispId(4)] string PhoneNumber { get; set; }
		[DispId(5)] short StopBits { get; set; }
		[DispId(6)] string TCPDevice { get; set; }
		[DispId(7)] short TimeOut { get; set; }
		[DispId(8)] short TransmissionMode { get; set; }
		[DispId(9)] bool UseRTSControl { get; set; }
		[DispId(10)] short RTSdelay1 { get; set; }
		[DispId(11)] short RTSdelay2 { get; set; }
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(12)]
		int ConnectModbusTCP(short Port);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(13)]
		int ConnectSerial(short Port);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(14)]
		int DialTAPIDevice(int DeviceIndex);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(15)]
		int Disconnect(int hConnect);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(16)]
		short FillWriteBuffer(int hConnect, short Index, int Value);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(17)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string GetTAPIDeviceName(int DeviceIndex);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(18)]
		void HangupTAPI(int hConnect);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(19)]
		void HideControl();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(20)]
		int NumberOfTAPIDevices();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(21)]
		short PollModbus(int hConnect, short SlaveId, short CmdId, int Address, short Length);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(22)]
		short ReadResults(int hConnect, short SlaveId, short CmdId, int Address, ref int pValue);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(23)]
		short WriteModbus(int hConnect, short SlaveId, short CmdId, int Address, short Length);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(24)]
		short WriteResults(int hConnect, short SlaveId, short CmdId, int Addres, short Length);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(25)]
		short FillUserMsgBuffer(int hConnect, short Index, short Value);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(26)]
		short SendUserMsg(int hConnect, short NumberOfBytes);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(27)]
		short ReadUserMsgResponse(int hConnect, short Index, ref short pValue);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(28)]
		int ResetPollDelay(int DelayTime);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(-552)]
		void AboutBox();
	}

}
