/*
 * Handler the sink helper calls with the hConnect passed to SlaveWriteResponse.
 */
namespace MBMASTERV7Lib
{
	using System.Runtime.InteropServices;

	[ComVisible(false)]
	public delegate void _DMbMasterV7Events_SlaveWriteResponseEventHandler(int hConnect);

}
