/*
 * Bridges .NET event subscriptions to a COM connection point. Each handler added through the three
 * event accessors gets its own sink helper, which is advised on the connection point, and the
 * returned cookie is kept on that helper. Init looks up the connection point lazily on the first
 * add, and the helper list is created and dropped along with it. Removing a handler unadvises the
 * first helper holding an equal delegate of that kind; removing the last remaining helper also
 * releases the connection point, so a later add looks it up again. Dispose unadvises whatever
 * helpers remain, and every one of these methods locks on the instance.
 */
namespace MBSLAVEV7Lib
{
    using System.Runtime.InteropServices.ComTypes;
    using System.Collections;

    sealed partial class _DMbSlaveV7Events_EventProvider : _DMbSlaveV7Events_Event, System.IDisposable
    {
        #region Constructor

        /// <summary>
        /// Only casts the container; no connection point is looked up until the first handler is
        /// added. An object that is not an IConnectionPointContainer makes the cast throw
        /// InvalidCastException.
        /// </summary>
        public _DMbSlaveV7Events_EventProvider(object container)
        {
            m_ConnectionPointContainer = (IConnectionPointContainer)container;
        }

        #endregion

        #region Init method

        /// <summary>
        /// Called only with the lock held and only while m_ConnectionPoint is null. It sets the
        /// connection point and a fresh empty helper list together, which the remove methods and
        /// Dispose rely on.
        /// </summary>
        private void Init()
        {
            IConnectionPoint tmp = null;
            // The byte array forms the interface ID that FindConnectionPoint looks up in the
            // container.
            System.Guid tmpGuid = new System.Guid(new byte[] { 0x74, 0xb2, 0xde, 0xc6, 0xa7, 0xb, 0xd7, 0x11, 0x8a, 0x5c, 0x0, 0x4, 0x76, 0x32, 0x3c, 0x57 });
            m_ConnectionPointContainer.FindConnectionPoint(ref tmpGuid, out tmp);
            m_ConnectionPoint = tmp;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        #endregion

        #region _DMbSlaveV7Events_Event Members

        // The interface's events, each forwarded to the add_ and remove_ methods below.
        event _DMbSlaveV7Events_DataWrittenFromMasterEventHandler _DMbSlaveV7Events_Event.DataWrittenFromMaster { add => add_DataWrittenFromMaster(value); remove => remove_DataWrittenFromMaster(value); }
        event _DMbSlaveV7Events_TCPConnectionFailedEventHandler _DMbSlaveV7Events_Event.TCPConnectionFailed { add => add_TCPConnectionFailed(value); remove => remove_TCPConnectionFailed(value); }
        event _DMbSlaveV7Events_MessageTransactionEventHandler _DMbSlaveV7Events_Event.MessageTransaction { add => add_MessageTransaction(value); remove => remove_MessageTransaction(value); }

        /// <summary>
        /// Each add makes its own helper and its own Advise call. Adding the same delegate twice
        /// therefore yields two helpers with two cookies, and two removes are needed to drop both.
        /// </summary>
        public void add_DataWrittenFromMaster(_DMbSlaveV7Events_DataWrittenFromMasterEventHandler value)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) { Init(); };

                _DMbSlaveV7Events_SinkHelper helper = new _DMbSlaveV7Events_SinkHelper();
                int CPCookie = 0;
                // The cookie returned by Advise is the only key Unadvise accepts, so it is stored
                // on the helper before the helper is listed.
                m_ConnectionPoint.Advise(helper, out CPCookie);
                helper.m_dwCookie = CPCookie;
                helper.m_DataWrittenFromMasterDelegate = value;
                m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Does nothing when no list exists, that is, before the first add or after the last helper
        /// was released. Each call removes at most one helper, the first whose delegate matches.
        /// </summary>
        public void remove_DataWrittenFromMaster(_DMbSlaveV7Events_DataWrittenFromMasterEventHandler value)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        _DMbSlaveV7Events_SinkHelper helper = (_DMbSlaveV7Events_SinkHelper)m_aEventSinkHelpers[index];
                        // Helpers made for the other two events leave this delegate null, so the
                        // null check keeps them from matching.
                        if (helper.m_DataWrittenFromMasterDelegate != null && 
                            helper.m_DataWrittenFromMasterDelegate.Equals(value) == true)
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // cnt is the count taken before RemoveAt. For example, with two
                            // helpers listed, removing one leaves one and breaks here. Removing
                            // that last one gives cnt 1, so execution falls through and releases
                            // the connection point.
                            if (cnt > 1) break;

                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            // Nulling both fields makes the next add call Init again.
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same steps as add_DataWrittenFromMaster, but the delegate goes into the helper's
        /// TCPConnectionFailed slot.
        /// </summary>
        public void add_TCPConnectionFailed(_DMbSlaveV7Events_TCPConnectionFailedEventHandler value)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) { Init(); };

                _DMbSlaveV7Events_SinkHelper helper = new _DMbSlaveV7Events_SinkHelper();
                int CPCookie = 0;
                m_ConnectionPoint.Advise(helper, out CPCookie);
                helper.m_dwCookie = CPCookie;
                helper.m_TCPConnectionFailedDelegate = value;
                m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Same matching and release rules as remove_DataWrittenFromMaster, applied to the
        /// TCPConnectionFailed delegate.
        /// </summary>
        public void remove_TCPConnectionFailed(_DMbSlaveV7Events_TCPConnectionFailedEventHandler value)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        _DMbSlaveV7Events_SinkHelper helper = (_DMbSlaveV7Events_SinkHelper)m_aEventSinkHelpers[index];
                        if (helper.m_TCPConnectionFailedDelegate != null && 
                            helper.m_TCPConnectionFailedDelegate.Equals(value) == true)
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (cnt > 1) break;

                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same steps as add_DataWrittenFromMaster, but the delegate goes into the helper's
        /// MessageTransaction slot.
        /// </summary>
        public void add_MessageTransaction(_DMbSlaveV7Events_MessageTransactionEventHandler value)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null) { Init(); };

                _DMbSlaveV7Events_SinkHelper helper = new _DMbSlaveV7Events_SinkHelper();
                int CPCookie = 0;
                m_ConnectionPoint.Advise(helper, out CPCookie);
                helper.m_dwCookie = CPCookie;
                helper.m_MessageTransactionDelegate = value;
                m_aEventSinkHelpers.Add(helper);
            }
        }

        /// <summary>
        /// Same matching and release rules as remove_DataWrittenFromMaster, applied to the
        /// MessageTransaction delegate.
        /// </summary>
        public void remove_MessageTransaction(_DMbSlaveV7Events_MessageTransactionEventHandler value)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int cnt = m_aEventSinkHelpers.Count;
                    for (int index = 0; index < cnt; index++)
                    {
                        _DMbSlaveV7Events_SinkHelper helper = (_DMbSlaveV7Events_SinkHelper)m_aEventSinkHelpers[index];
                        if (helper.m_MessageTransactionDelegate != null && 
                            helper.m_MessageTransactionDelegate.Equals(value) == true)
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (cnt > 1) break;

                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                    }
                }
            }
        }

        #endregion

        #region Fields

        /// <summary>
        /// Set once by the constructor and kept for the instance's lifetime, so Init can look the
        /// connection point up again after a release.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer = null;
        /// <summary>
        /// Holds one helper per added handler, mixing all three event kinds. It is null exactly
        /// when m_ConnectionPoint is null.
        /// </summary>
        ArrayList m_aEventSinkHelpers = null;
        /// <summary>
        /// Holds the connection point that Advise and Unadvise are called on. It is null until the
        /// first add and again after the last helper is removed or Dispose runs.
        /// </summary>
        IConnectionPoint m_ConnectionPoint = null;

        #endregion

        #region IDisposable

        public void Dispose()
        {
            // Unadvises every sink still advised and releases the connection point.
            lock (this)
            {
                // Init sets the list with the connection point and every release clears both.
                if (m_ConnectionPoint != null)
                {
                    foreach (_DMbSlaveV7Events_SinkHelper helper in m_aEventSinkHelpers)
                    {
                        m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                    }
                    m_aEventSinkHelpers = null;
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                    m_ConnectionPoint = null;
                }
            }
            // The finalizer is suppressed whether or not anything was released.
            System.GC.SuppressFinalize(this);
        }

        #endregion
    }
}
