/*
 * Handler the sink helper calls with both ints from UserMsgResponse: hConnect and the byte count.
 */
namespace MBMASTERV7Lib
{
	using System.Runtime.InteropServices;

	[ComVisible(false)]
	public delegate void _DMbMasterV7Events_UserMsgResponseEventHandler(int hConnect, int NumberOfBytes);

}
