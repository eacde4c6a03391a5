/*
 * Handler the sink helper calls with the hConnect passed to ConnectionDropped.
 */
namespace MBMASTERV7Lib
{
	using System.Runtime.InteropServices;

	[ComVisible(false)]
	public delegate void _DMbMasterV7Events_ConnectionDroppedEventHandler(int hConnect);

}
