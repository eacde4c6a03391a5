/*
 * Receives the control's event callbacks for one subscription. The provider creates one helper per
 * added handler, stores the cookie that Advise returned, and fills just one of the five delegate
 * fields. Every callback checks its own field and forwards the arguments unchanged, so the
 * callbacks whose field is null do nothing for that sink. The provider later passes the cookie to
 * Unadvise.
 */
namespace MBMASTERV7Lib
{
	using System.Runtime.InteropServices;
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	public sealed class _DMbMasterV7Events_SinkHelper : _DMbMasterV7Events
	{
		/// <summary>
		/// Zero until the provider copies in the value from Advise.
		/// </summary>
		public int m_dwCookie;
		public _DMbMasterV7Events_ConnectionDroppedEventHandler m_ConnectionDroppedDelegate;
		public _DMbMasterV7Events_ConnectionEstablishedEventHandler m_ConnectionEstablishedDelegate;
		public _DMbMasterV7Events_SlaveWriteResponseEventHandler m_SlaveWriteResponseDelegate;
		public _DMbMasterV7Events_SlaveReadResponseEventHandler m_SlaveReadResponseDelegate;
		public _DMbMasterV7Events_UserMsgResponseEventHandler m_UserMsgResponseDelegate;

		public  void ConnectionDropped(int a)
		{
			if ( m_ConnectionDroppedDelegate != null )
			{
				m_ConnectionDroppedDelegate(a);
			}
		}

		public  void ConnectionEstablished(int a)
		{
			if ( m_ConnectionEstablishedDelegate != null )
			{
				m_ConnectionEstablishedDelegate(a);
			}
		}

		public  void SlaveWriteResponse(int a)
		{
			if ( m_SlaveWriteResponseDelegate != null )
			{
				m_SlaveWriteResponseDelegate(a);
			}
		}

		public  void SlaveReadResponse(int a)
		{
			if ( m_SlaveReadResponseDelegate != null )
			{
				m_SlaveReadResponseDelegate(a);
			}
		}

		/// <summary>
		/// Forwards hConnect and the byte count in the order the control passes them.
		/// </summary>
		public  void UserMsgResponse(int a, int b)
		{
			if ( m_UserMsgResponseDelegate != null )
			{
				m_UserMsgResponseDelegate(a, b);
			}
		}
		/// <summary>
		/// Internal, so only code in this assembly can create sinks; every field starts at zero or
		/// null.
		/// </summary>
		internal _DMbMasterV7Events_SinkHelper()
		{
			m_dwCookie = 0;
			m_ConnectionDroppedDelegate = null;
			m_ConnectionEstablishedDelegate = null;
			m_SlaveWriteResponseDelegate = null;
			m_SlaveReadResponseDelegate = null;
			m_UserMsgResponseDelegate = null;
		}

    }

}
