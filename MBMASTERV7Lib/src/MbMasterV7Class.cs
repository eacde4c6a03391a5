/*
 * Declares a managed class that stands for a COM control. Every property, method and event is
 * extern, so the runtime forwards each call to the COM object by DispId instead of running managed
 * code. Properties 1 to 11 carry port, line and timing settings. Methods 12 to 28 take ports,
 * device indexes, slave ids, addresses, lengths and buffer values, and most of them take an int
 * hConnect. The five events come from the source interface named in ComSourceInterfaces. This
 * class and the interfaces it implements must carry the same DispIds.
 */
namespace MBMASTERV7Lib
{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	/// <summary>
	/// Instances come from the COM class with this CLSID; the type library flags mark it creatable,
	/// licensed and a control.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	[Guid("1A353CC6-0536-11D7-8A5C-000476323C57")]
	[ComSourceInterfaces("MBMASTERV7Lib._DMbMasterV7Events\0\0")]
	[TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FControl)]
	[ComImport]
	public class MbMasterV7Class : _DMbMasterV7, MbMasterV7, _DMbMasterV7Events_Event
	{
		/// <summary>
		/// Gets and sets go out as property calls under DispIds 1 to 11, the same ids that
		/// _DMbMasterV7 declares.
		/// </summary>
		[DispId(1)] public virtual extern int BaudRate { get; set; }
		[DispId(2)] public virtual extern short DataBits { get; set; }
		[DispId(3)] public virtual extern short Parity { get; set; }
		[DispId(4)] public virtual extern string PhoneNumber { get; set; }
		[DispId(5)] public virtual extern short StopBits { get; set; }
		[DispId(6)] public virtual extern string TCPDevice { get; set; }
		[DispId(7)] public virtual extern short TimeOut { get; set; }
		[DispId(8)] public virtual extern short TransmissionMode { get; set; }
		/// <summary>
		/// As a COM property, the bool is marshaled by default as a VARIANT_BOOL.
		/// </summary>
		[DispId(9)] public virtual extern bool UseRTSControl { get; set; }
		[DispId(10)] public virtual extern short RTSdelay1 { get; set; }
		[DispId(11)] public virtual extern short RTSdelay2 { get; set; }
		/// <summary>
		/// The events have no accessor bodies; adding or removing a handler is left to the
		/// runtime's COM event support for the source interface.
		/// </summary>
		public virtual extern event _DMbMasterV7Events_ConnectionDroppedEventHandler ConnectionDropped;
		public virtual extern event _DMbMasterV7Events_ConnectionEstablishedEventHandler ConnectionEstablished;
		public virtual extern event _DMbMasterV7Events_SlaveWriteResponseEventHandler SlaveWriteResponse;
		public virtual extern event _DMbMasterV7Events_SlaveReadResponseEventHandler SlaveReadResponse;
		public virtual extern event _DMbMasterV7Events_UserMsgResponseEventHandler UserMsgResponse;
		/// <summary>
		/// Calls are forwarded to the COM object and bound by DispId, so each number must match the
		/// control's.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(12)]
		public virtual extern int ConnectModbusTCP(short Port);
		/// <summary>
		/// Port is a 16-bit short here and in ConnectModbusTCP, so values above 32767 cannot be
		/// passed as positive numbers: 502 fits, but 50000 does not.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(13)]
		public virtual extern int ConnectSerial(short Port);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(14)]
		public virtual extern int DialTAPIDevice(int DeviceIndex);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(15)]
		public virtual extern int Disconnect(int hConnect);
		/// <summary>
		/// Value is an int here but a short in FillUserMsgBuffer, so user message entries are
		/// limited to 16 bits.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(16)]
		public virtual extern short FillWriteBuffer(int hConnect, short Index, int Value);
		/// <summary>
		/// The BSTR result is marshaled into a managed string.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(17)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetTAPIDeviceName(int DeviceIndex);
		/// <summary>
		/// This method returns void, so with PreserveSig no status comes back from the hangup.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(18)]
		public virtual extern void HangupTAPI(int hConnect);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(19)]
		public virtual extern void HideControl();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(20)]
		public virtual extern int NumberOfTAPIDevices();
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(21)]
		public virtual extern short PollModbus(int hConnect, short SlaveId, short CmdId, int Address, short Length);
		/// <summary>
		/// The read value comes back through the ref int, while the short return is a separate
		/// result. The caller's variable must be assigned before the call because it is passed by
		/// ref.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(22)]
		public virtual extern short ReadResults(int hConnect, short SlaveId, short CmdId, int Address, ref int pValue);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(23)]
		public virtual extern short WriteModbus(int hConnect, short SlaveId, short CmdId, int Address, short Length);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(24)]
		public virtual extern short WriteResults(int hConnect, short SlaveId, short CmdId, int Addres, short Length);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(25)]
		public virtual extern short FillUserMsgBuffer(int hConnect, short Index, short Value);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(26)]
		public virtual extern short SendUserMsg(int hConnect, short NumberOfBytes);
		/// <summary>
		/// Follows the same pattern as ReadResults, but the value returned through ref is 16-bit.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(27)]
		public virtual extern short ReadUserMsgResponse(int hConnect, short Index, ref short pValue);
		/// <summary>
		/// DelayTime is 32-bit, unlike the 16-bit TimeOut and RTS delay properties.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(28)]
		public virtual extern int ResetPollDelay(int DelayTime);
		/// <summary>
		/// -552 is the standard reserved dispatch id for an about box.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(-552)]
		public virtual extern void AboutBox();
	}

}
