/*
 * Exposes an ActiveX Modbus slave control to .NET. The dispatch interface _DMbSlaveV7 lists the
 * control's properties and methods by DispId, and the coclass MbSlaveV7Class lets managed code
 * create the control and call those members. _DMbSlaveV7Events describes the callbacks the control
 * raises. Every member has an extern body, so the runtime carries each call across COM to the
 * control, which does all the work behind it. Events flow the other way: the control calls the
 * sink helper through the event dispinterface, and the helper forwards each call to the delegate
 * stored in its matching field. The DispIds on the interface, the class and the event interface
 * bind every call, so they must stay matched with each other and with the control.
 */
namespace MBSLAVEV7Lib
{
    /// <summary>
    /// Marked ComVisible(false) so these delegate types are not exposed to COM and serve only
    /// managed subscribers. hModbus carries the int the control passes with DispId 1 of the event
    /// interface.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _DMbSlaveV7Events_DataWrittenFromMasterEventHandler(int hModbus);
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _DMbSlaveV7Events_MessageTransactionEventHandler();
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _DMbSlaveV7Events_TCPConnectionFailedEventHandler();
    /// <summary>
    /// Managed implementation of the event dispinterface that the control calls back into.
    /// ClassInterface None means COM sees no generated class interface, only _DMbSlaveV7Events, and
    /// FHidden keeps the type out of type-library browsers. Each callback checks its delegate field
    /// for null first, so a callback with no handler is dropped instead of throwing a
    /// NullReferenceException back into the COM caller.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None),
     System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _DMbSlaveV7Events_SinkHelper : _DMbSlaveV7Events
    {
        /// <summary>
        /// These are public fields rather than events, so the owner of the helper sets or combines
        /// the delegates directly. The callback methods read them at call time, so a change takes
        /// effect on the next callback.
        /// </summary>
        public _DMbSlaveV7Events_DataWrittenFromMasterEventHandler m_DataWrittenFromMasterDelegate;
        public _DMbSlaveV7Events_TCPConnectionFailedEventHandler m_TCPConnectionFailedDelegate;
        public _DMbSlaveV7Events_MessageTransactionEventHandler m_MessageTransactionDelegate;
        /// <summary>
        /// Set to 0 in the constructor; the helper's own methods never read or change it.
        /// </summary>
        public int m_dwCookie;
        /// <summary>
        /// Called by the control through DispId 1 of _DMbSlaveV7Events and passes hModbus through
        /// unchanged: a callback carrying 42 reaches the handler as 42.
        /// </summary>
        public void DataWrittenFromMaster(int hModbus) { if (m_DataWrittenFromMasterDelegate != null)  { m_DataWrittenFromMasterDelegate(hModbus); } }
        /// <summary>
        /// Uses the same null-guarded forwarding as DataWrittenFromMaster, for a callback that
        /// carries no arguments.
        /// </summary>
        public void TCPConnectionFailed() { if (m_TCPConnectionFailedDelegate != null)  { m_TCPConnectionFailedDelegate(); } }
        public void MessageTransaction() { if (m_MessageTransactionDelegate != null)  { m_MessageTransactionDelegate(); } }
        /// <summary>
        /// The constructor is internal, so only code in this assembly can create a sink. Every
        /// delegate field starts null, so no callback reaches a handler until a delegate is
        /// assigned.
        /// </summary>
        internal _DMbSlaveV7Events_SinkHelper() { m_dwCookie = 0;
            m_DataWrittenFromMasterDelegate = null;
            m_TCPConnectionFailedDelegate = null;
            m_MessageTransactionDelegate = null; }
    }
    /// <summary>
    /// The control's main dispatch interface. InterfaceIsIDispatch means calls go through
    /// IDispatch::Invoke using each member's DispId, not by vtable slot. Member order here
    /// therefore does not matter, but each DispId must match what the control expects. The Guid
    /// identifies the interface to COM.
    /// </summary>
    [System.Runtime.InteropServices.ComImport,
     System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch),
     System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    [System.Runtime.InteropServices.Guid("C6DEB273-0BA7-11D7-8A5C-000476323C57")]
    public interface _DMbSlaveV7
    {
        /// <summary>
        /// Properties with DispIds 1 to 7, as the AxMbSlaveV7 wrapper uses them.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)] int BaudRate { get; set; }
        /// <summary>
        /// Short properties are 16-bit, so values outside -32768..32767 cannot be set, and
        /// assigning from an int variable needs an explicit cast.
        /// </summary>
        [System.Runtime.InteropServices.DispId(2)] short Parity { get; set; }
        [System.Runtime.InteropServices.DispId(3)] short DataBits { get; set; }
        [System.Runtime.InteropServices.DispId(4)] short StopBits { get; set; }
        [System.Runtime.InteropServices.DispId(5)] short RTSdelay1 { get; set; }
        [System.Runtime.InteropServices.DispId(6)] short RTSdelay2 { get; set; }
        [System.Runtime.InteropServices.DispId(7)] bool UseRTSControl { get; set; }
        /// <summary>
        /// PreserveSig with InternalCall marks a method the runtime implements by dispatching to
        /// the COM object, so no managed body ever runs. Port and TransmissionMode are Int16, so a
        /// caller holding int values must cast them, for example (short)1.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(8)]
        int ConnectSerial(System.Int16 Port, System.Int16 TransmissionMode);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(9)]
        int ConnectTCP(System.Int16 Port);
        /// <summary>
        /// Takes an Int32 connection value just as MessageCounter and CloseModbusConnection do.
        /// Nothing on the managed side checks it, so any validation happens in the control.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(10)]
        void ClearMessageCounter(System.Int32 hConnect);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(11)]
        int MessageCounter(System.Int32 hConnect);
        /// <summary>
        /// Length is Int16, so a block longer than 32767 cannot be requested from here. Address is
        /// Int32 and has no such limit on the managed side.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(12)]
        int CreateModbusData(System.Int16 SlaveNode, System.Int16 PointType, System.Int32 Address, System.Int16 Length);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(13)]
        bool DeleteModbusData(System.Int32 hModbusData);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(14)]
        bool WriteModbusRegister(System.Int16 SlaveNode, System.Int16 PointType, System.Int32 Address, System.Int32 Value);
        /// <summary>
        /// pValue is passed by ref, so C# requires the variable to be assigned before the call, and
        /// the control writes its result back into it. ReadModbusFloat, ReadModbusCoil and
        /// ReadModbusLong follow the same pattern.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(15)]
        bool ReadModbusRegister(System.Int16 SlaveNode, System.Int16 PointType, System.Int32 Address, ref System.Int32 pValue);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(16)]
        bool WriteModbusFloat(System.Int16 SlaveNode, System.Int16 PointType, System.Int32 Address, System.Single Value);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(17)]
        bool ReadModbusFloat(System.Int16 SlaveNode, System.Int16 PointType, System.Int32 Address, ref System.Single pValue);
        /// <summary>
        /// Coil values travel as Int16 in both directions, while register values travel as Int32.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(18)]
        bool WriteModbusCoil(System.Int16 SlaveNode, System.Int16 PointType, System.Int32 Address, System.Int16 Value);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(19)]
        bool ReadModbusCoil(System.Int16 SlaveNode, System.Int16 PointType, System.Int32 Address, ref System.Int16 pValue);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(20)]
        bool CloseModbusConnection(System.Int32 hConnect);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(21)]
        void HideControl();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(22)]
        bool UseDanielsProtocol(System.Int32 idConnect);
        /// <summary>
        /// Shares its full signature with ReadModbusRegister, ref Int32 included. Only the DispId,
        /// 23 against 15, tells the control which of the two is meant.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(23)]
        bool ReadModbusLong(System.Int16 SlaveNode, System.Int16 PointType, System.Int32 Address, ref System.Int32 pValue);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(24)]
        bool WriteModbusLong(System.Int16 SlaveNode, System.Int16 PointType, System.Int32 Address, System.Int32 Value);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(25)]
        System.Int16 GetReceiveMsgLength();
        /// <summary>
        /// Message bytes come back as Int16 rather than byte. Any value in 0..255 fits, and the
        /// caller narrows it with a cast such as (byte)GetReceiveByte(i). The index is also Int16.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(26)]
        System.Int16 GetReceiveByte(System.Int16 index);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(27)]
        System.Int16 GetTransmitMsgLength();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(28)]
        System.Int16 GetTransmitByte(System.Int16 index);
        /// <summary>
        /// DispId -552 is the standard OLE DISPID_ABOUTBOX, so this calls the control's about
        /// dialog rather than a member of its own numbered range.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(-552)]
        void AboutBox();
    }
    /// <summary>
    /// Outgoing event dispinterface: the control calls these members by DispId on the sink it has
    /// been given. Because the interface is IDispatch-based, the sink helper's methods are matched
    /// by DispIds 1 to 3, not by order.
    /// </summary>
    [System.Runtime.InteropServices.ComImport,
     System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable),
     System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [System.Runtime.InteropServices.Guid("C6DEB274-0BA7-11D7-8A5C-000476323C57")]
    public interface _DMbSlaveV7Events
    {
        /// <summary>
        /// DispId 1 must stay paired with the sink helper's DataWrittenFromMaster. Changing it
        /// would route the control's callback to the wrong member or to none.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1)]
        void DataWrittenFromMaster(int hModbus);
        /// <summary>
        /// Carries no arguments, matching the parameterless handler delegate it is forwarded to.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(2)]
        void TCPConnectionFailed();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(3)]
        void MessageTransaction();
    }
    /// <summary>
    /// Creatable coclass for the control. Because it is a ComImport class, constructing it with new
    /// asks COM to create the object registered under this Guid. FLicensed marks creation as
    /// needing a license, and FControl marks the type as an ActiveX control. ComSourceInterfaces
    /// names the event interface in the null-separated format that ends with a double null, and
    /// that is how the runtime finds the source of the extern events below.
    /// </summary>
    [System.Runtime.InteropServices.ComImport,
     System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate | System.Runtime.InteropServices.TypeLibTypeFlags.FLicensed | System.Runtime.InteropServices.TypeLibTypeFlags.FControl),
     System.Runtime.InteropServices.Guid("C6DEB275-0BA7-11D7-8A5C-000476323C57"),
     System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None),
     System.Runtime.InteropServices.ComSourceInterfaces("MBSLAVEV7Lib._DMbSlaveV7Events\0\0")]
    public class MbSlaveV7Class : _DMbSlaveV7, MbSlaveV7, _DMbSlaveV7Events_Event
    {
        /// <summary>
        /// Each property repeats the DispId of the matching _DMbSlaveV7 property. Its extern
        /// accessors have no managed body and are routed to the COM object.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)] public virtual extern int BaudRate { get; set; }
        [System.Runtime.InteropServices.DispId(2)] public virtual extern short Parity { get; set; }
        [System.Runtime.InteropServices.DispId(3)] public virtual extern short DataBits { get; set; }
        [System.Runtime.InteropServices.DispId(4)] public virtual extern short StopBits { get; set; }
        [System.Runtime.InteropServices.DispId(5)] public virtual extern short RTSdelay1 { get; set; }
        [System.Runtime.InteropServices.DispId(6)] public virtual extern short RTSdelay2 { get; set; }
        [System.Runtime.InteropServices.DispId(7)] public virtual extern bool UseRTSControl { get; set; }
        /// <summary>
        /// These extern events have no managed add or remove body. The runtime supplies them and
        /// hooks subscribers to the control's callbacks from the source interface named in
        /// ComSourceInterfaces.
        /// </summary>
        public virtual extern event _DMbSlaveV7Events_DataWrittenFromMasterEventHandler DataWrittenFromMaster;
        public virtual extern event _DMbSlaveV7Events_TCPConnectionFailedEventHandler TCPConnectionFailed;
        public virtual extern event _DMbSlaveV7Events_MessageTransactionEventHandler MessageTransaction;
        /// <summary>
        /// Every method below mirrors the same-named member of _DMbSlaveV7, with the same DispId
        /// and with its parameter types written as C# keywords (short for Int16, int for Int32,
        /// float for Single). A change to one side has to be made on the other too.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(8)]
        public virtual extern int ConnectSerial(short Port, short TransmissionMode);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(9)]
        public virtual extern int ConnectTCP(short Port);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(10)]
        public virtual extern void ClearMessageCounter(int hConnect);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(11)]
        public virtual extern int MessageCounter(int hConnect);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(12)]
        public virtual extern int CreateModbusData(short SlaveNode, short PointType, int Address, short Length);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(13)]
        public virtual extern bool DeleteModbusData(int hModbusData);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(14)]
        public virtual extern bool WriteModbusRegister(short SlaveNode, short PointType, int Address, int Value);
        /// <summary>
        /// As on the interface, ref needs an assigned variable and receives the control's value.
        /// The bool result comes straight from the control and is not checked here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(15)]
        public virtual extern bool ReadModbusRegister(short SlaveNode, short PointType, int Address, ref int pValue);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(16)]
        public virtual extern bool WriteModbusFloat(short SlaveNode, short PointType, int Address, float Value);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(17)]
        public virtual extern bool ReadModbusFloat(short SlaveNode, short PointType, int Address, ref float pValue);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(18)]
        public virtual extern bool WriteModbusCoil(short SlaveNode, short PointType, int Address, short Value);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(19)]
        public virtual extern bool ReadModbusCoil(short SlaveNode, short PointType, int Address, ref short pValue);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(20)]
        public virtual extern bool CloseModbusConnection(int hConnect);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(21)]
        public virtual extern void HideControl();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(22)]
        public virtual extern bool UseDanielsProtocol(int idConnect);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(23)]
        public virtual extern bool ReadModbusLong(short SlaveNode, short PointType, int Address, ref int pValue);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(24)]
        public virtual extern bool WriteModbusLong(short SlaveNode, short PointType, int Address, int Value);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(25)]
        public virtual extern short GetReceiveMsgLength();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(26)]
        public virtual extern short GetReceiveByte(short index);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(27)]
        public virtual extern short GetTransmitMsgLength();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(28)]
        public virtual extern short GetTransmitByte(short index);
        /// <summary>
        /// Virtual like every member of this class, but the extern implementation still dispatches
        /// DispId -552 to the control.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(-552)]
        public virtual extern void AboutBox();
    }
}
