/*
 * Declares the outgoing dispatch interface the control calls on each advised sink. Each of its
 * five callbacks carries the link's int hConnect, and UserMsgResponse also carries a byte count.
 * Its IID is the one the event provider looks up, and the sink helper implements it.
 */
namespace MBMASTERV7Lib
{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[TypeLibType(TypeLibTypeFlags.FDispatchable)]
	[Guid("1A353CC5-0536-11D7-8A5C-000476323C57")]
	[ComImport]
	public interface _DMbMasterV7Events
	{
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(1)]
		void ConnectionDropped(int hConnect);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(2)]
		void ConnectionEstablished(int hConnect);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(3)]
		void SlaveWriteResponse(int hConnect);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(4)]
		void SlaveReadResponse(int hConnect);
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(5)]
		void UserMsgResponse(int hConnect, int NumberOfBytes);
	}

}
