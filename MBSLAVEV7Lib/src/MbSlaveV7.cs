namespace MBSLAVEV7Lib
{
    using System.Runtime.InteropServices;
    /// <summary>
    /// Coclass interface named by MbSlaveV7Class: the default dispatch interface plus its events.
    /// </summary>
    [ComImport, Guid("C6DEB273-0BA7-11D7-8A5C-000476323C57"), CoClass(typeof(MbSlaveV7Class))]
    public interface MbSlaveV7 : _DMbSlaveV7, _DMbSlaveV7Events_Event
    {
    }

    /// <summary>
    /// The control's events as .NET events; for the COM control, _DMbSlaveV7Events_EventProvider
    /// maps adding and removing handlers onto its connection point.
    /// </summary>
    [ComEventInterface(typeof(_DMbSlaveV7Events), typeof(_DMbSlaveV7Events_EventProvider)), ComVisible(false)]
    public interface _DMbSlaveV7Events_Event
    {
        event _DMbSlaveV7Events_DataWrittenFromMasterEventHandler DataWrittenFromMaster;
        event _DMbSlaveV7Events_TCPConnectionFailedEventHandler TCPConnectionFailed;
        event _DMbSlaveV7Events_MessageTransactionEventHandler MessageTransaction;
    }
}
