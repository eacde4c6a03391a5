/*
 * Bridges .NET event subscriptions to the control's COM connection point. Each add_ method finds
 * the connection point lazily on the container given to the constructor. It then creates a fresh
 * sink helper holding only the new delegate, advises it, and keeps it with its cookie in a list.
 * Each remove_ method unadvises the first helper whose delegate of that kind equals the argument,
 * and releases the connection point once the list empties. Dispose unadvises every remaining
 * helper, and all of these methods lock the provider itself so the connection point and the list
 * change together.
 */
namespace MBMASTERV7Lib
{
	using System;
	using System.Collections;
	using System.Runtime.InteropServices;
	using System.Runtime.InteropServices.ComTypes;
	internal sealed class _DMbMasterV7Events_EventProvider : _DMbMasterV7Events_Event, IDisposable
	{
		/// <summary>
		/// Set once by the constructor and kept for the provider's lifetime, so Init can look the
		/// connection point up again after it has been released.
		/// </summary>
		private IConnectionPointContainer m_ConnectionPointContainer;
		/// <summary>
		/// Holds one helper per successful add, in add order, and is null whenever
		/// m_ConnectionPoint is null.
		/// </summary>
		private ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Null until the first add, and null again after the last helper is removed or Dispose
		/// runs; this null state is what tells an add_ method to run Init.
		/// </summary>
		private IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Finds the connection point for the events interface and starts an empty helper list.
		/// </summary>
		private void Init()
		{
			IConnectionPoint pCP = null;
			// Same IID as the one on _DMbMasterV7Events, built from its numeric parts.
			Guid g = new Guid(0x1A353CC5u, 0x0536, 0x11D7, 0x8A, 0x5C, 0x00, 0x04, 0x76, 0x32, 0x3C, 0x57);
			// The ComTypes signature turns a failed lookup into an exception, leaving both fields
			// still null.
			m_ConnectionPointContainer.FindConnectionPoint(ref g, out pCP);
			m_ConnectionPoint = pCP;
			m_aEventSinkHelpers = new ArrayList();
		}

		// The interface's events, each forwarded to the add_ and remove_ methods below.
		event _DMbMasterV7Events_ConnectionDroppedEventHandler _DMbMasterV7Events_Event.ConnectionDropped { add => add_ConnectionDropped(value); remove => remove_ConnectionDropped(value); }
		event _DMbMasterV7Events_ConnectionEstablishedEventHandler _DMbMasterV7Events_Event.ConnectionEstablished { add => add_ConnectionEstablished(value); remove => remove_ConnectionEstablished(value); }
		event _DMbMasterV7Events_SlaveWriteResponseEventHandler _DMbMasterV7Events_Event.SlaveWriteResponse { add => add_SlaveWriteResponse(value); remove => remove_SlaveWriteResponse(value); }
		event _DMbMasterV7Events_SlaveReadResponseEventHandler _DMbMasterV7Events_Event.SlaveReadResponse { add => add_SlaveReadResponse(value); remove => remove_SlaveReadResponse(value); }
		event _DMbMasterV7Events_UserMsgResponseEventHandler _DMbMasterV7Events_Event.UserMsgResponse { add => add_UserMsgResponse(value); remove => remove_UserMsgResponse(value); }

		public  void add_ConnectionDropped(_DMbMasterV7Events_ConnectionDroppedEventHandler h)
		{
			_DMbMasterV7Events_SinkHelper helper = null;
			int pdwCookie = 0;
			// Locking on the provider serializes all adds, removes and Dispose, so two first
			// subscribers cannot both run Init.
			lock (this)
			{
				// The connection point is fetched only when the first handler is added, or the
				// first one after a full release.
				if ( m_ConnectionPoint == null )
				{
					Init();
				}
				helper = new _DMbMasterV7Events_SinkHelper();
				pdwCookie = 0;
				// Each handler gets its own sink and its own cookie, so adding three handlers
				// advises three separate sinks, and adding the same delegate twice advises twice.
				m_ConnectionPoint.Advise(helper, out pdwCookie);
				helper.m_dwCookie = pdwCookie;
				// The delegate is stored only after Advise returns; a callback arriving before
				// then meets a null field and the helper skips it.
				helper.m_ConnectionDroppedDelegate= h;
				// The helper enters the list only if Advise did not throw.
				m_aEventSinkHelpers.Add(helper);
			}
		}

		public  void remove_ConnectionDropped(_DMbMasterV7Events_ConnectionDroppedEventHandler h)
		{
			lock (this)
			{
				if ( m_aEventSinkHelpers != null )
				{
					// The count is taken before RemoveAt, and the loop breaks right after
					// removing, so it never indexes past the shortened list.
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_DMbMasterV7Events_SinkHelper helper = (_DMbMasterV7Events_SinkHelper)m_aEventSinkHelpers[i];
						// Delegate Equals compares target and method, so a separate delegate built
						// from the same method and object matches; each call removes only one of
						// duplicate registrations, and an unmatched handler changes nothing.
						if ( helper.m_ConnectionDroppedDelegate != null && helper.m_ConnectionDroppedDelegate.Equals(h) )
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(helper.m_dwCookie);
							// Because count was the size before removal, 1 here means the list is
							// now empty; the connection point is released, both fields are
							// cleared, and the next add runs Init again.
							if ( count == 1 )
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}

		/// <summary>
		/// Same steps as add_ConnectionDropped, filling the ConnectionEstablished field instead.
		/// </summary>
		public  void add_ConnectionEstablished(_DMbMasterV7Events_ConnectionEstablishedEventHandler h)
		{
			_DMbMasterV7Events_SinkHelper helper = null;
			int pdwCookie = 0;
			lock (this)
			{
				if ( m_ConnectionPoint == null )
				{
					Init();
				}
				helper = new _DMbMasterV7Events_SinkHelper();
				pdwCookie = 0;
				m_ConnectionPoint.Advise(helper, out pdwCookie);
				helper.m_dwCookie = pdwCookie;
				helper.m_ConnectionEstablishedDelegate= h;
				m_aEventSinkHelpers.Add(helper);
			}
		}

		/// <summary>
		/// Same matching and release rules as remove_ConnectionDropped, checked against the
		/// ConnectionEstablished field.
		/// </summary>
		public  void remove_ConnectionEstablished(_DMbMasterV7Events_ConnectionEstablishedEventHandler h)
		{
			lock (this)
			{
				if ( m_aEventSinkHelpers != null )
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_DMbMasterV7Events_SinkHelper helper = (_DMbMasterV7Events_SinkHelper)m_aEventSinkHelpers[i];
						if ( helper.m_ConnectionEstablishedDelegate != null && helper.m_ConnectionEstablishedDelegate.Equals(h) )
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(helper.m_dwCookie);
							if ( count == 1 )
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}

		/// <summary>
		/// Same steps as add_ConnectionDropped, filling the SlaveWriteResponse field instead.
		/// </summary>
		public  void add_SlaveWriteResponse(_DMbMasterV7Events_SlaveWriteResponseEventHandler h)
		{
			_DMbMasterV7Events_SinkHelper helper = null;
			int pdwCookie = 0;
			lock (this)
			{
				if ( m_ConnectionPoint == null )
				{
					Init();
				}
				helper = new _DMbMasterV7Events_SinkHelper();
				pdwCookie = 0;
				m_ConnectionPoint.Advise(helper, out pdwCookie);
				helper.m_dwCookie = pdwCookie;
				helper.m_SlaveWriteResponseDelegate= h;
				m_aEventSinkHelpers.Add(helper);
			}
		}

		/// <summary>
		/// Same matching and release rules as remove_ConnectionDropped, checked against the
		/// SlaveWriteResponse field.
		/// </summary>
		public  void remove_SlaveWriteResponse(_DMbMasterV7Events_SlaveWriteResponseEventHandler h)
		{
			lock (this)
			{
				if ( m_aEventSinkHelpers != null )
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_DMbMasterV7Events_SinkHelper helper = (_DMbMasterV7Events_SinkHelper)m_aEventSinkHelpers[i];
						if ( helper.m_SlaveWriteResponseDelegate != null && helper.m_SlaveWriteResponseDelegate.Equals(h) )
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(helper.m_dwCookie);
							if ( count == 1 )
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}

		/// <summary>
		/// Same steps as add_ConnectionDropped, filling the SlaveReadResponse field instead.
		/// </summary>
		public  void add_SlaveReadResponse(_DMbMasterV7Events_SlaveReadResponseEventHandler h)
		{
			_DMbMasterV7Events_SinkHelper helper = null;
			int pdwCookie = 0;
			lock (this)
			{
				if ( m_ConnectionPoint == null )
				{
					Init();
				}
				helper = new _DMbMasterV7Events_SinkHelper();
				pdwCookie = 0;
				m_ConnectionPoint.Advise(helper, out pdwCookie);
				helper.m_dwCookie = pdwCookie;
				helper.m_SlaveReadResponseDelegate= h;
				m_aEventSinkHelpers.Add(helper);
			}
		}

		/// <summary>
		/// Same matching and release rules as remove_ConnectionDropped, checked against the
		/// SlaveReadResponse field.
		/// </summary>
		public  void remove_SlaveReadResponse(_DMbMasterV7Events_SlaveReadResponseEventHandler h)
		{
			lock (this)
			{
				if ( m_aEventSinkHelpers != null )
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_DMbMasterV7Events_SinkHelper helper = (_DMbMasterV7Events_SinkHelper)m_aEventSinkHelpers[i];
						if ( helper.m_SlaveReadResponseDelegate != null && helper.m_SlaveReadResponseDelegate.Equals(h) )
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(helper.m_dwCookie);
							if ( count == 1 )
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}

		/// <summary>
		/// Same steps as add_ConnectionDropped, filling the UserMsgResponse field instead.
		/// </summary>
		public  void add_UserMsgResponse(_DMbMasterV7Events_UserMsgResponseEventHandler h)
		{
			_DMbMasterV7Events_SinkHelper helper = null;
			int pdwCookie = 0;
			lock (this)
			{
				if ( m_ConnectionPoint == null )
				{
					Init();
				}
				helper = new _DMbMasterV7Events_SinkHelper();
				pdwCookie = 0;
				m_ConnectionPoint.Advise(helper, out pdwCookie);
				helper.m_dwCookie = pdwCookie;
				helper.m_UserMsgResponseDelegate= h;
				m_aEventSinkHelpers.Add(helper);
			}
		}

		/// <summary>
		/// Same matching and release rules as remove_ConnectionDropped, checked against the
		/// UserMsgResponse field.
		/// </summary>
		public  void remove_UserMsgResponse(_DMbMasterV7Events_UserMsgResponseEventHandler h)
		{
			lock (this)
			{
				if ( m_aEventSinkHelpers != null )
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_DMbMasterV7Events_SinkHelper helper = (_DMbMasterV7Events_SinkHelper)m_aEventSinkHelpers[i];
						if ( helper.m_UserMsgResponseDelegate != null && helper.m_UserMsgResponseDelegate.Equals(h) )
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(helper.m_dwCookie);
							if ( count == 1 )
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		/// <summary>
		/// Only stores the container; the cast throws if the object lacks
		/// IConnectionPointContainer, and no COM call happens until the first add.
		/// </summary>
		public _DMbMasterV7Events_EventProvider(object pContainer)
		{
			m_ConnectionPointContainer = (IConnectionPointContainer)pContainer;
		}

		/// <summary>
		/// Unadvises every sink still advised, releases the connection point and suppresses
		/// finalization.
		/// </summary>
		public  void Dispose()
		{
			lock (this)
			{
				// Init sets the list with the connection point and every release clears both.
				if ( m_ConnectionPoint != null )
				{
					// Unadvising each stored cookie stops the control from calling any remaining
					// sink before the connection point is released.
					foreach (_DMbMasterV7Events_SinkHelper helper in m_aEventSinkHelpers)
					{
						m_ConnectionPoint.Unadvise(helper.m_dwCookie);
					}
					m_aEventSinkHelpers = null;
					Marshal.ReleaseComObject(m_ConnectionPoint);
					m_ConnectionPoint = null;
				}
			}
			GC.SuppressFinalize(this);
		}
	}

}
