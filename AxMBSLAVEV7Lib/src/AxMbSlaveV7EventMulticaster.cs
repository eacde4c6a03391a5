using System;
using System.Runtime.InteropServices;

namespace AxMBSLAVEV7Lib
{
    /// <summary>
    /// Receives the slave control's events and raises them on the wrapper, which is passed along
    /// as the sender. ClassInterfaceType.None makes COM see only the event interface on this sink.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxMbSlaveV7EventMulticaster : MBSLAVEV7Lib._DMbSlaveV7Events
    {
        private AxMbSlaveV7 parent;

        public AxMbSlaveV7EventMulticaster(AxMbSlaveV7 parent)
        {
            this.parent = parent;
        }

        /// <summary>
        /// hModbus is the handle of the data area the master wrote to.
        /// </summary>
        public virtual void DataWrittenFromMaster(int hModbus)
        {
            parent.RaiseOnDataWrittenFromMaster(parent, new _DMbSlaveV7Events_DataWrittenFromMasterEvent(hModbus));
        }

        public virtual void TCPConnectionFailed()
        {
            parent.RaiseOnTCPConnectionFailed(parent, EventArgs.Empty);
        }

        public virtual void MessageTransaction()
        {
            parent.RaiseOnMessageTransaction(parent, EventArgs.Empty);
        }
    }
}
