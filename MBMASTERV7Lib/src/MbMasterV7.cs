namespace MBMASTERV7Lib
{
	using System.Runtime.InteropServices;
	/// <summary>
	/// Coclass interface named by MbMasterV7Class: the default dispatch interface plus its events.
	/// </summary>
	[ComImport]
	[Guid("1A353CC4-0536-11D7-8A5C-000476323C57")]
	[CoClass(typeof(MbMasterV7Class))]
	public interface MbMasterV7 : _DMbMasterV7, _DMbMasterV7Events_Event
	{
	}

	/// <summary>
	/// The control's events as .NET events; for the COM control, _DMbMasterV7Events_EventProvider
	/// maps adding and removing handlers onto its connection point.
	/// </summary>
	[ComEventInterface(typeof(_DMbMasterV7Events), typeof(_DMbMasterV7Events_EventProvider))]
	[ComVisible(false)]
	public interface _DMbMasterV7Events_Event
	{
		event _DMbMasterV7Events_ConnectionDroppedEventHandler ConnectionDropped;
		event _DMbMasterV7Events_ConnectionEstablishedEventHandler ConnectionEstablished;
		event _DMbMasterV7Events_SlaveWriteResponseEventHandler SlaveWriteResponse;
		event _DMbMasterV7Events_SlaveReadResponseEventHandler SlaveReadResponse;
		event _DMbMasterV7Events_UserMsgResponseEventHandler UserMsgResponse;
	}
}
