/*
 * Hosts a COM ActiveX control on a Windows Forms surface and exposes its serial and TCP
 * connection, Modbus data and message-inspection calls as ordinary .NET properties, methods and
 * events. AxHost drives the lifecycle: AttachInterfaces stores the control's dispatch interface in
 * ocx, and CreateSink connects an event multicaster to the control's event connection point so the
 * control's notifications reach the internal Raise methods. Each public property and method
 * forwards to ocx unchanged, after throwing InvalidActiveXStateException if ocx is still null. The
 * Raise methods invoke the delegate fields behind the three public events.
 */
using System;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.Windows.Forms;
using MBSLAVEV7Lib;

namespace AxMBSLAVEV7Lib
{
    [DefaultEvent("DataWrittenFromMaster")]
    [AxHost.ClsidAttribute("{c6deb275-0ba7-11d7-8a5c-000476323c57}")]
    [DesignTimeVisible(true)]
    public partial class AxMbSlaveV7 : AxHost
    {
        /// <summary>
        /// Null until AttachInterfaces casts GetOcx() successfully. If that cast throws, the
        /// exception is swallowed and ocx stays null, so every wrapper member keeps throwing
        /// InvalidActiveXStateException.
        /// </summary>
        private MBSLAVEV7Lib._DMbSlaveV7 ocx;

        /// <summary>
        /// Built in CreateSink with a reference to this wrapper, so events the control fires are
        /// routed back into the RaiseOn methods below.
        /// </summary>
        private AxMbSlaveV7EventMulticaster eventMulticaster;

        /// <summary>
        /// Holds the connection-point subscription made in CreateSink, and DetachSink ends it
        /// through Disconnect. If CreateSink failed, this stays null and the exception from
        /// Disconnect is swallowed.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// Backing delegates for the three public events. A field is null while no handler is
        /// attached, and the RaiseOn methods check for that before invoking.
        /// </summary>
        private _DMbSlaveV7Events_DataWrittenFromMasterEventHandler _DMbSlaveV7Events_DataWrittenFromMasterEvent;
        private EventHandler _DMbSlaveV7Events_TCPConnectionFailedEvent;
        private EventHandler _DMbSlaveV7Events_MessageTransactionEvent;

        /// <summary>
        /// The CLSID string passed to AxHost matches the ClsidAttribute above and identifies the
        /// COM class that AxHost instantiates.
        /// </summary>
        public AxMbSlaveV7()
            : base("c6deb275-0ba7-11d7-8a5c-000476323c57")
        {
            // Sends AxHost's about-box request to AboutBox below, which forwards to the control
            // and throws if the control is not attached yet.
            SetAboutBoxDelegate(new AxHost.AboutBoxDelegate(AboutBox));
            // Where the vendor's control is missing, a stand-in takes its place (AxMbSlaveV7.StandIn.cs).
            UseStandIn();
        }

        /// <summary>
        /// Hidden keeps the designer from writing these values into generated initialization code,
        /// so they must be set from code after the control is attached. DispId 1 to 7 are the COM
        /// dispatch IDs of the seven properties.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(1)]
        public virtual int BaudRate { get { if (ocx == null) throw new AxHost.InvalidActiveXStateException("BaudRate", ActiveXInvokeKind.PropertyGet); return ocx.BaudRate; } set { if (ocx == null) throw new AxHost.InvalidActiveXStateException("BaudRate", ActiveXInvokeKind.PropertySet); ocx.BaudRate = value; } }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(2)]
        public virtual short Parity { get { if (ocx == null) throw new AxHost.InvalidActiveXStateException("Parity", ActiveXInvokeKind.PropertyGet); return ocx.Parity; } set { if (ocx == null) throw new AxHost.InvalidActiveXStateException("Parity", ActiveXInvokeKind.PropertySet); ocx.Parity = value; } }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(3)]
        public virtual short DataBits { get { if (ocx == null) throw new AxHost.InvalidActiveXStateException("DataBits", ActiveXInvokeKind.PropertyGet); return ocx.DataBits; } set { if (ocx == null) throw new AxHost.InvalidActiveXStateException("DataBits", ActiveXInvokeKind.PropertySet); ocx.DataBits = value; } }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(4)]
        public virtual short StopBits { get { if (ocx == null) throw new AxHost.InvalidActiveXStateException("StopBits", ActiveXInvokeKind.PropertyGet); return ocx.StopBits; } set { if (ocx == null) throw new AxHost.InvalidActiveXStateException("StopBits", ActiveXInvokeKind.PropertySet); ocx.StopBits = value; } }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(5)]
        public virtual short RTSdelay1 { get { if (ocx == null) throw new AxHost.InvalidActiveXStateException("RTSdelay1", ActiveXInvokeKind.PropertyGet); return ocx.RTSdelay1; } set { if (ocx == null) throw new AxHost.InvalidActiveXStateException("RTSdelay1", ActiveXInvokeKind.PropertySet); ocx.RTSdelay1 = value; } }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(6)]
        public virtual short RTSdelay2 { get { if (ocx == null) throw new AxHost.InvalidActiveXStateException("RTSdelay2", ActiveXInvokeKind.PropertyGet); return ocx.RTSdelay2; } set { if (ocx == null) throw new AxHost.InvalidActiveXStateException("RTSdelay2", ActiveXInvokeKind.PropertySet); ocx.RTSdelay2 = value; } }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(7)]
        public virtual bool UseRTSControl { get { if (ocx == null) throw new AxHost.InvalidActiveXStateException("UseRTSControl", ActiveXInvokeKind.PropertyGet); return ocx.UseRTSControl; } set { if (ocx == null) throw new AxHost.InvalidActiveXStateException("UseRTSControl", ActiveXInvokeKind.PropertySet); ocx.UseRTSControl = value; } }

        /// <summary>
        /// Explicit add and remove combine handlers into the backing fields. Removing a handler
        /// that was never added leaves the field unchanged, and removing the last handler sets the
        /// field back to null.
        /// </summary>
        public event _DMbSlaveV7Events_DataWrittenFromMasterEventHandler DataWrittenFromMaster { add { _DMbSlaveV7Events_DataWrittenFromMasterEvent = (_DMbSlaveV7Events_DataWrittenFromMasterEventHandler)Delegate.Combine(_DMbSlaveV7Events_DataWrittenFromMasterEvent, value); } remove { _DMbSlaveV7Events_DataWrittenFromMasterEvent = (_DMbSlaveV7Events_DataWrittenFromMasterEventHandler)Delegate.Remove(_DMbSlaveV7Events_DataWrittenFromMasterEvent, value); } }
        public event EventHandler TCPConnectionFailed { add { _DMbSlaveV7Events_TCPConnectionFailedEvent = (EventHandler)Delegate.Combine(_DMbSlaveV7Events_TCPConnectionFailedEvent, value); } remove { _DMbSlaveV7Events_TCPConnectionFailedEvent = (EventHandler)Delegate.Remove(_DMbSlaveV7Events_TCPConnectionFailedEvent, value); } }
        public event EventHandler MessageTransaction { add { _DMbSlaveV7Events_MessageTransactionEvent = (EventHandler)Delegate.Combine(_DMbSlaveV7Events_MessageTransactionEvent, value); } remove { _DMbSlaveV7Events_MessageTransactionEvent = (EventHandler)Delegate.Remove(_DMbSlaveV7Events_MessageTransactionEvent, value); } }

        /// <summary>
        /// Both connect calls return the control's int result as is, with no translation or error
        /// check. ClearMessageCounter, MessageCounter and CloseModbusConnection each take an int
        /// identifying the connection.
        /// </summary>
        public virtual int ConnectSerial(short port, short transmissionMode) { if (ocx == null) throw new AxHost.InvalidActiveXStateException("ConnectSerial", ActiveXInvokeKind.MethodInvoke); int ret=ocx.ConnectSerial(port, transmissionMode); return ret; }
        public virtual int ConnectTCP(short port) { if (ocx == null) throw new AxHost.InvalidActiveXStateException("ConnectTCP", ActiveXInvokeKind.MethodInvoke); int ret=ocx.ConnectTCP(port); return ret; }
        public virtual void ClearMessageCounter(int hConnect) { if (ocx == null) throw new AxHost.InvalidActiveXStateException("ClearMessageCounter", ActiveXInvokeKind.MethodInvoke); ocx.ClearMessageCounter(hConnect); }
        public virtual int MessageCounter(int hConnect) { if (ocx == null) throw new AxHost.InvalidActiveXStateException("MessageCounter", ActiveXInvokeKind.MethodInvoke); int ret=ocx.MessageCounter(hConnect); return ret; }
        /// <summary>
        /// Returns the control's int for the created data block. DeleteModbusData takes an int and
        /// reports the control's bool result.
        /// </summary>
        public virtual int CreateModbusData(short slaveNode, short pointType, int address, short length) { if (ocx == null) throw new AxHost.InvalidActiveXStateException("CreateModbusData", ActiveXInvokeKind.MethodInvoke); int ret=ocx.CreateModbusData(slaveNode, pointType, address, length); return ret; }
        public virtual bool DeleteModbusData(int hModbusData) { if (ocx == null) throw new AxHost.InvalidActiveXStateException("DeleteModbusData", ActiveXInvokeKind.MethodInvoke); bool ret=ocx.DeleteModbusData(hModbusData); return ret; }
        /// <summary>
        /// Register, float, long and coil reads and writes all take slave node, point type and
        /// address. Each returns the control's bool result without interpreting it.
        /// </summary>
        public virtual bool WriteModbusRegister(short slaveNode, short pointType, int address, int value) { if (ocx == null) throw new AxHost.InvalidActiveXStateException("WriteModbusRegister", ActiveXInvokeKind.MethodInvoke); bool ret=ocx.WriteModbusRegister(slaveNode, pointType, address, value); return ret; }
        /// <summary>
        /// pValue is passed by reference straight to the control, so the value the control writes
        /// lands in the caller's variable.
        /// </summary>
        public virtual bool ReadModbusRegister(short slaveNode, short pointType, int address, ref int pValue) { if (ocx == null) throw new AxHost.InvalidActiveXStateException("ReadModbusRegister", ActiveXInvokeKind.MethodInvoke); bool ret=ocx.ReadModbusRegister(slaveNode, pointType, address, ref pValue); return ret; }
        public virtual bool WriteModbusFloat(short slaveNode, short pointType, int address, float value) { if (ocx == null) throw new AxHost.InvalidActiveXStateException("WriteModbusFloat", ActiveXInvokeKind.MethodInvoke); bool ret=ocx.WriteModbusFloat(slaveNode, pointType, address, value); return ret; }
        public virtual bool ReadModbusFloat(short slaveNode, short pointType, int address, ref float pValue) { if (ocx == null) throw new AxHost.InvalidActiveXStateException("ReadModbusFloat", ActiveXInvokeKind.MethodInvoke); bool ret=ocx.ReadModbusFloat(slaveNode, pointType, address, ref pValue); return ret; }
        /// <summary>
        /// Coil values travel as short rather than bool, both in this write and in the read below.
        /// </summary>
        public virtual bool WriteModbusCoil(short slaveNode, short pointType, int address, short value) { if (ocx == null) throw new AxHost.InvalidActiveXStateException("WriteModbusCoil", ActiveXInvokeKind.MethodInvoke); bool ret=ocx.WriteModbusCoil(slaveNode, pointType, address, value); return ret; }
        public virtual bool ReadModbusCoil(short slaveNode, short pointType, int address, ref short pValue) { if (ocx == null) throw new AxHost.InvalidActiveXStateException("ReadModbusCoil", ActiveXInvokeKind.MethodInvoke); bool ret=ocx.ReadModbusCoil(slaveNode, pointType, address, ref pValue); return ret; }
        public virtual bool CloseModbusConnection(int hConnect) { if (ocx == null) throw new AxHost.InvalidActiveXStateException("CloseModbusConnection", ActiveXInvokeKind.MethodInvoke); bool ret=ocx.CloseModbusConnection(hConnect); return ret; }
        public virtual void HideControl() { if (ocx == null) throw new AxHost.InvalidActiveXStateException("HideControl", ActiveXInvokeKind.MethodInvoke); ocx.HideControl(); }
        public virtual bool UseDanielsProtocol(int idConnect) { if (ocx == null) throw new AxHost.InvalidActiveXStateException("UseDanielsProtocol", ActiveXInvokeKind.MethodInvoke); bool ret=ocx.UseDanielsProtocol(idConnect); return ret; }
        public virtual bool ReadModbusLong(short slaveNode, short pointType, int address, ref int pValue) { if (ocx == null) throw new AxHost.InvalidActiveXStateException("ReadModbusLong", ActiveXInvokeKind.MethodInvoke); bool ret=ocx.ReadModbusLong(slaveNode, pointType, address, ref pValue); return ret; }
        public virtual bool WriteModbusLong(short slaveNode, short pointType, int address, int value) { if (ocx == null) throw new AxHost.InvalidActiveXStateException("WriteModbusLong", ActiveXInvokeKind.MethodInvoke); bool ret=ocx.WriteModbusLong(slaveNode, pointType, address, value); return ret; }
        /// <summary>
        /// The length and the per-index byte getters are separate COM calls. Reading a whole
        /// received or transmitted message therefore takes one call per index, and each byte comes
        /// back as a short.
        /// </summary>
        public virtual short GetReceiveMsgLength() { if (ocx == null) throw new AxHost.InvalidActiveXStateException("GetReceiveMsgLength", ActiveXInvokeKind.MethodInvoke); short ret=ocx.GetReceiveMsgLength(); return ret; }
        public virtual short GetReceiveByte(short index) { if (ocx == null) throw new AxHost.InvalidActiveXStateException("GetReceiveByte", ActiveXInvokeKind.MethodInvoke); short ret=ocx.GetReceiveByte(index); return ret; }
        public virtual short GetTransmitMsgLength() { if (ocx == null) throw new AxHost.InvalidActiveXStateException("GetTransmitMsgLength", ActiveXInvokeKind.MethodInvoke); short ret=ocx.GetTransmitMsgLength(); return ret; }
        public virtual short GetTransmitByte(short index) { if (ocx == null) throw new AxHost.InvalidActiveXStateException("GetTransmitByte", ActiveXInvokeKind.MethodInvoke); short ret=ocx.GetTransmitByte(index); return ret; }

        public virtual void AboutBox() { if (ocx == null) throw new AxHost.InvalidActiveXStateException("AboutBox", ActiveXInvokeKind.MethodInvoke); ocx.AboutBox(); }

        /// <summary>
        /// AxHost calls this once the control exists. ConnectionPointCookie advises the multicaster
        /// on the _DMbSlaveV7Events connection point. Any exception is discarded, which leaves the
        /// events silent instead of stopping the host form.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                eventMulticaster = new AxMbSlaveV7EventMulticaster(this);
                cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(MBSLAVEV7Lib._DMbSlaveV7Events));
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Undoes the advise from CreateSink through the stored cookie. Exceptions are discarded,
        /// so detaching never throws to AxHost.
        /// </summary>
        protected override void DetachSink()
        {
            try
            {
                cookie.Disconnect();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Fetches the underlying COM object and casts it to the control's dispatch interface. This
        /// assignment is what makes the properties and methods usable.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                ocx = (MBSLAVEV7Lib._DMbSlaveV7)GetOcx();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Called by the multicaster. The sender and the event object pass through unchanged, and
        /// the null check skips the call when no handler is attached.
        /// </summary>
        internal void RaiseOnDataWrittenFromMaster(object sender, _DMbSlaveV7Events_DataWrittenFromMasterEvent e)
        {
            if (_DMbSlaveV7Events_DataWrittenFromMasterEvent != null)
            {
                _DMbSlaveV7Events_DataWrittenFromMasterEvent(sender, e);
            }
        }

        /// <summary>
        /// Forwards the control's TCP connection-failure notification to subscribers. It does
        /// nothing when the event has no handlers.
        /// </summary>
        internal void RaiseOnTCPConnectionFailed(object sender, EventArgs e)
        {
            if (_DMbSlaveV7Events_TCPConnectionFailedEvent != null)
            {
                _DMbSlaveV7Events_TCPConnectionFailedEvent(sender, e);
            }
        }

        /// <summary>
        /// Forwards the control's message-transaction notification to subscribers, with the same
        /// no-subscriber check as the other Raise methods.
        /// </summary>
        internal void RaiseOnMessageTransaction(object sender, EventArgs e)
        {
            if (_DMbSlaveV7Events_MessageTransactionEvent != null)
            {
                _DMbSlaveV7Events_MessageTransactionEvent(sender, e);
            }
        }
    }

    /// <summary>
    /// Handler signature for DataWrittenFromMaster. It receives the event object below instead of
    /// an EventArgs subclass.
    /// </summary>
    public delegate void _DMbSlaveV7Events_DataWrittenFromMasterEventHandler(object sender, _DMbSlaveV7Events_DataWrittenFromMasterEvent e);

    /// <summary>
    /// Carries the single int the control reports with DataWrittenFromMaster.
    /// </summary>
    public class _DMbSlaveV7Events_DataWrittenFromMasterEvent
    {
        /// <summary>
        /// A public mutable field, so any handler can change the value that later handlers in the
        /// same invocation list see.
        /// </summary>
        public int hModbus;

        public _DMbSlaveV7Events_DataWrittenFromMasterEvent(int hModbus) { this.hModbus = hModbus; }
    }
}
