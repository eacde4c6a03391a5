/*
 * Hosts a COM ActiveX control as a Windows Forms control and passes each property and method
 * straight through to its typed interface, held in ocx. AxHost calls AttachInterfaces first, which
 * sets ocx, and then CreateSink, which hooks an AxMbMasterV7EventMulticaster onto the control's
 * event connection point. Control callbacks then go to the multicaster, which wraps their
 * arguments in event objects and calls the internal RaiseOn methods here; those invoke the public
 * .NET events. Exceptions in the three AxHost hooks are caught and dropped, so a failed attach
 * leaves ocx null, and every public member then throws InvalidActiveXStateException.
 */
using Microsoft.CSharp;
using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Resources;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.Versioning;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace AxMBMASTERV7Lib;

[DefaultEvent("ConnectionDropped")]
[DesignTimeVisible(true)]
[AxHost.ClsidAttribute("{1a353cc6-0536-11d7-8a5c-000476323c57}")]
public partial class AxMbMasterV7 : AxHost
{
    /// <summary>
    /// Typed interface to the hosted control, set only in AttachInterfaces. While it is null, each
    /// property accessor and public method throws before reaching the control.
    /// </summary>
    private MBMASTERV7Lib._DMbMasterV7 ocx;

    /// <summary>
    /// Created in CreateSink with this instance as its parent, so COM callbacks can reach the
    /// RaiseOn methods below.
    /// </summary>
    private AxMbMasterV7EventMulticaster eventMulticaster;

    /// <summary>
    /// Records the connection point subscription made in CreateSink; DetachSink disconnects it to
    /// stop event delivery.
    /// </summary>
    private ConnectionPointCookie cookie;

    /// <summary>
    /// The string given to the base constructor is the same GUID as the ClsidAttribute, and AxHost
    /// uses it to create the ActiveX object.
    /// </summary>
    public AxMbMasterV7()
        : base("1a353cc6-0536-11d7-8a5c-000476323c57")
    {
        // AxHost runs this delegate for its about-box command; AboutBox throws if the interface is
        // not yet attached.
        SetAboutBoxDelegate(AboutBox);
        // Where the vendor's control is missing, a stand-in takes its place (AxMbMasterV7.StandIn.cs).
        UseStandIn();
    }

    /// <summary>
    /// DispId matches the dispatch ID on the COM interface. Hidden designer serialization keeps the
    /// value out of generated form code, so it is only set at run time through ocx.
    /// </summary>
    [DispId(1)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public virtual int BaudRate
    {
        get
        {
            // The guard names the member and the access kind in the exception. The same pattern,
            // using PropertySet or MethodInvoke, guards each property accessor and public method
            // below.
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("BaudRate", ActiveXInvokeKind.PropertyGet);
            }

            return ocx.BaudRate;
        }
        set
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("BaudRate", ActiveXInvokeKind.PropertySet);
            }

            // The value reaches the control unchanged; no range check happens here, so any
            // validation is the control's own.
            ocx.BaudRate = value;
        }
    }

    /// <summary>
    /// Typed short, like Parity, StopBits and TimeOut; get and set pass straight through.
    /// </summary>
    [DispId(2)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public virtual short DataBits
    {
        get
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("DataBits", ActiveXInvokeKind.PropertyGet);
            }

            return ocx.DataBits;
        }
        set
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("DataBits", ActiveXInvokeKind.PropertySet);
            }

            ocx.DataBits = value;
        }
    }

    [DispId(3)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public virtual short Parity
    {
        get
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("Parity", ActiveXInvokeKind.PropertyGet);
            }

            return ocx.Parity;
        }
        set
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("Parity", ActiveXInvokeKind.PropertySet);
            }

            ocx.Parity = value;
        }
    }

    /// <summary>
    /// Unlike the numeric settings this is a string; null or empty values are passed on as they
    /// are.
    /// </summary>
    [DispId(4)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public virtual string PhoneNumber
    {
        get
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("PhoneNumber", ActiveXInvokeKind.PropertyGet);
            }

            return ocx.PhoneNumber;
        }
        set
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("PhoneNumber", ActiveXInvokeKind.PropertySet);
            }

            ocx.PhoneNumber = value;
        }
    }

    [DispId(5)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public virtual short StopBits
    {
        get
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("StopBits", ActiveXInvokeKind.PropertyGet);
            }

            return ocx.StopBits;
        }
        set
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("StopBits", ActiveXInvokeKind.PropertySet);
            }

            ocx.StopBits = value;
        }
    }

    /// <summary>
    /// A string passed through as is, with the same null guard as the other properties.
    /// </summary>
    [DispId(6)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public virtual string TCPDevice
    {
        get
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("TCPDevice", ActiveXInvokeKind.PropertyGet);
            }

            return ocx.TCPDevice;
        }
        set
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("TCPDevice", ActiveXInvokeKind.PropertySet);
            }

            ocx.TCPDevice = value;
        }
    }

    [DispId(7)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public virtual short TimeOut
    {
        get
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("TimeOut", ActiveXInvokeKind.PropertyGet);
            }

            return ocx.TimeOut;
        }
        set
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("TimeOut", ActiveXInvokeKind.PropertySet);
            }

            ocx.TimeOut = value;
        }
    }

    [DispId(8)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public virtual short TransmissionMode
    {
        get
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("TransmissionMode", ActiveXInvokeKind.PropertyGet);
            }

            return ocx.TransmissionMode;
        }
        set
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("TransmissionMode", ActiveXInvokeKind.PropertySet);
            }

            ocx.TransmissionMode = value;
        }
    }

    /// <summary>
    /// A bool setting; RTSdelay1 and RTSdelay2 below are separate short values that this class
    /// never links to it.
    /// </summary>
    [DispId(9)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public virtual bool UseRTSControl
    {
        get
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("UseRTSControl", ActiveXInvokeKind.PropertyGet);
            }

            return ocx.UseRTSControl;
        }
        set
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("UseRTSControl", ActiveXInvokeKind.PropertySet);
            }

            ocx.UseRTSControl = value;
        }
    }

    [DispId(10)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public virtual short RTSdelay1
    {
        get
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("RTSdelay1", ActiveXInvokeKind.PropertyGet);
            }

            return ocx.RTSdelay1;
        }
        set
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("RTSdelay1", ActiveXInvokeKind.PropertySet);
            }

            ocx.RTSdelay1 = value;
        }
    }

    [DispId(11)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public virtual short RTSdelay2
    {
        get
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("RTSdelay2", ActiveXInvokeKind.PropertyGet);
            }

            return ocx.RTSdelay2;
        }
        set
        {
            if (ocx == null)
            {
                throw new InvalidActiveXStateException("RTSdelay2", ActiveXInvokeKind.PropertySet);
            }

            ocx.RTSdelay2 = value;
        }
    }

    /// <summary>
    /// ConnectionDropped is the DefaultEvent named on the class, so designers select it by default.
    /// Each event is raised only by its RaiseOn method, which the multicaster calls from the COM
    /// callback.
    /// </summary>
    public event _DMbMasterV7Events_ConnectionDroppedEventHandler ConnectionDropped;

    public event _DMbMasterV7Events_ConnectionEstablishedEventHandler ConnectionEstablished;

    public event _DMbMasterV7Events_SlaveWriteResponseEventHandler SlaveWriteResponse;

    public event _DMbMasterV7Events_SlaveReadResponseEventHandler SlaveReadResponse;

    public event _DMbMasterV7Events_UserMsgResponseEventHandler UserMsgResponse;

    /// <summary>
    /// The int result goes back exactly as the control returns it; this wrapper neither checks nor
    /// stores it.
    /// </summary>
    public virtual int ConnectModbusTCP(short port)
    {
        if (ocx == null)
        {
            throw new InvalidActiveXStateException("ConnectModbusTCP", ActiveXInvokeKind.MethodInvoke);
        }

        // The port argument is a short, so callers must pass values within short range.
        int num = ocx.ConnectModbusTCP(port);
        return num;
    }

    public virtual int ConnectSerial(short port)
    {
        if (ocx == null)
        {
            throw new InvalidActiveXStateException("ConnectSerial", ActiveXInvokeKind.MethodInvoke);
        }

        int num = ocx.ConnectSerial(port);
        return num;
    }

    /// <summary>
    /// deviceIndex is forwarded unchecked; NumberOfTAPIDevices and GetTAPIDeviceName are equally
    /// thin calls, so bounds are up to the caller and the control.
    /// </summary>
    public virtual int DialTAPIDevice(int deviceIndex)
    {
        if (ocx == null)
        {
            throw new InvalidActiveXStateException("DialTAPIDevice", ActiveXInvokeKind.MethodInvoke);
        }

        int num = ocx.DialTAPIDevice(deviceIndex);
        return num;
    }

    /// <summary>
    /// The hConnect passed here is the same kind of int that the event objects carry; the wrapper
    /// keeps no record of open connections.
    /// </summary>
    public virtual int Disconnect(int hConnect)
    {
        if (ocx == null)
        {
            throw new InvalidActiveXStateException("Disconnect", ActiveXInvokeKind.MethodInvoke);
        }

        int num = ocx.Disconnect(hConnect);
        return num;
    }

    /// <summary>
    /// This class holds no buffer. FillWriteBuffer and WriteModbus each forward one call, and the
    /// control keeps whatever the fill calls store between them.
    /// </summary>
    public virtual short FillWriteBuffer(int hConnect, short index, int value)
    {
        if (ocx == null)
        {
            throw new InvalidActiveXStateException("FillWriteBuffer", ActiveXInvokeKind.MethodInvoke);
        }

        short result = ocx.FillWriteBuffer(hConnect, index, value);
        return result;
    }

    public virtual string GetTAPIDeviceName(int deviceIndex)
    {
        if (ocx == null)
        {
            throw new InvalidActiveXStateException("GetTAPIDeviceName", ActiveXInvokeKind.MethodInvoke);
        }

        string tAPIDeviceName = ocx.GetTAPIDeviceName(deviceIndex);
        return tAPIDeviceName;
    }

    public virtual void HangupTAPI(int hConnect)
    {
        if (ocx == null)
        {
            throw new InvalidActiveXStateException("HangupTAPI", ActiveXInvokeKind.MethodInvoke);
        }

        ocx.HangupTAPI(hConnect);
    }

    public virtual void HideControl()
    {
        if (ocx == null)
        {
            throw new InvalidActiveXStateException("HideControl", ActiveXInvokeKind.MethodInvoke);
        }

        ocx.HideControl();
    }

    public virtual int NumberOfTAPIDevices()
    {
        if (ocx == null)
        {
            throw new InvalidActiveXStateException("NumberOfTAPIDevices", ActiveXInvokeKind.MethodInvoke);
        }

        int num = ocx.NumberOfTAPIDevices();
        return num;
    }

    /// <summary>
    /// All five arguments go to the control in this order, and its short status comes back
    /// unchanged.
    /// </summary>
    public virtual short PollModbus(int hConnect, short slaveId, short cmdId, int address, short length)
    {
        if (ocx == null)
        {
            throw new InvalidActiveXStateException("PollModbus", ActiveXInvokeKind.MethodInvoke);
        }

        short result = ocx.PollModbus(hConnect, slaveId, cmdId, address, length);
        return result;
    }

    /// <summary>
    /// pValue is passed by ref, so the control writes its result into the caller's variable; the
    /// short return is a separate value.
    /// </summary>
    public virtual short ReadResults(int hConnect, short slaveId, short cmdId, int address, ref int pValue)
    {
        if (ocx == null)
        {
            throw new InvalidActiveXStateException("ReadResults", ActiveXInvokeKind.MethodInvoke);
        }

        short result = ocx.ReadResults(hConnect, slaveId, cmdId, address, ref pValue);
        return result;
    }

    public virtual short WriteModbus(int hConnect, short slaveId, short cmdId, int address, short length)
    {
        if (ocx == null)
        {
            throw new InvalidActiveXStateException("WriteModbus", ActiveXInvokeKind.MethodInvoke);
        }

        short result = ocx.WriteModbus(hConnect, slaveId, cmdId, address, length);
        return result;
    }

    /// <summary>
    /// The parameter name addres is passed positionally, so the spelling does not affect the call.
    /// </summary>
    public virtual short WriteResults(int hConnect, short slaveId, short cmdId, int addres, short length)
    {
        if (ocx == null)
        {
            throw new InvalidActiveXStateException("WriteResults", ActiveXInvokeKind.MethodInvoke);
        }

        short result = ocx.WriteResults(hConnect, slaveId, cmdId, addres, length);
        return result;
    }

    /// <summary>
    /// The value is a short here but an int in FillWriteBuffer; each call forwards one value at one
    /// index.
    /// </summary>
    public virtual short FillUserMsgBuffer(int hConnect, short index, short value)
    {
        if (ocx == null)
        {
            throw new InvalidActiveXStateException("FillUserMsgBuffer", ActiveXInvokeKind.MethodInvoke);
        }

        short result = ocx.FillUserMsgBuffer(hConnect, index, value);
        return result;
    }

    public virtual short SendUserMsg(int hConnect, short numberOfBytes)
    {
        if (ocx == null)
        {
            throw new InvalidActiveXStateException("SendUserMsg", ActiveXInvokeKind.MethodInvoke);
        }

        short result = ocx.SendUserMsg(hConnect, numberOfBytes);
        return result;
    }

    /// <summary>
    /// pValue is filled by reference for the requested index, as in ReadResults.
    /// </summary>
    public virtual short ReadUserMsgResponse(int hConnect, short index, ref short pValue)
    {
        if (ocx == null)
        {
            throw new InvalidActiveXStateException("ReadUserMsgResponse", ActiveXInvokeKind.MethodInvoke);
        }

        short result = ocx.ReadUserMsgResponse(hConnect, index, ref pValue);
        return result;
    }

    public virtual int ResetPollDelay(int delayTime)
    {
        if (ocx == null)
        {
            throw new InvalidActiveXStateException("ResetPollDelay", ActiveXInvokeKind.MethodInvoke);
        }

        int num = ocx.ResetPollDelay(delayTime);
        return num;
    }

    /// <summary>
    /// Reached directly or through the delegate set in the constructor; both paths hit the null
    /// guard.
    /// </summary>
    public virtual void AboutBox()
    {
        if (ocx == null)
        {
            throw new InvalidActiveXStateException("AboutBox", ActiveXInvokeKind.MethodInvoke);
        }

        ocx.AboutBox();
    }

    /// <summary>
    /// The multicaster is built first because the cookie constructor subscribes it at once to ocx's
    /// connection point for the events interface. If anything fails, the catch drops the exception:
    /// the control still loads but raises no .NET events.
    /// </summary>
    protected override void CreateSink()
    {
        try
        {
            eventMulticaster = new AxMbMasterV7EventMulticaster(this);
            cookie = new ConnectionPointCookie(ocx, eventMulticaster, typeof(MBMASTERV7Lib._DMbMasterV7Events));
        }
        catch (Exception)
        {
        }
    }

    /// <summary>
    /// If CreateSink failed before setting cookie, this call throws a NullReferenceException that
    /// the catch absorbs, so detaching does nothing.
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
    /// GetOcx returns the underlying COM object. Casting it to the dispatch interface throws if the
    /// object does not support it; the catch then leaves ocx null, and every later member call
    /// throws InvalidActiveXStateException.
    /// </summary>
    protected override void AttachInterfaces()
    {
        try
        {
            ocx = (MBMASTERV7Lib._DMbMasterV7)GetOcx();
        }
        catch (Exception)
        {
        }
    }

    /// <summary>
    /// The event is copied to a local before the null test, so a handler removed between the test
    /// and the call cannot cause a null invocation. If there are no subscribers, the callback is
    /// dropped.
    /// </summary>
    internal void RaiseOnConnectionDropped(object sender, _DMbMasterV7Events_ConnectionDroppedEvent e)
    {
        _DMbMasterV7Events_ConnectionDroppedEventHandler connectionDroppedEvent = this.ConnectionDropped;
        if (connectionDroppedEvent != null)
        {
            connectionDroppedEvent(sender, e);
        }
    }

    /// <summary>
    /// Same copy, test and invoke pattern; the sender is whatever the multicaster passes, which is
    /// this control.
    /// </summary>
    internal void RaiseOnConnectionEstablished(object sender, _DMbMasterV7Events_ConnectionEstablishedEvent e)
    {
        _DMbMasterV7Events_ConnectionEstablishedEventHandler connectionEstablishedEvent = this.ConnectionEstablished;
        if (connectionEstablishedEvent != null)
        {
            connectionEstablishedEvent(sender, e);
        }
    }

    /// <summary>
    /// Raised when the multicaster receives SlaveWriteResponse, with the hConnect value wrapped in
    /// the event object.
    /// </summary>
    internal void RaiseOnSlaveWriteResponse(object sender, _DMbMasterV7Events_SlaveWriteResponseEvent e)
    {
        _DMbMasterV7Events_SlaveWriteResponseEventHandler slaveWriteResponseEvent = this.SlaveWriteResponse;
        if (slaveWriteResponseEvent != null)
        {
            slaveWriteResponseEvent(sender, e);
        }
    }

    /// <summary>
    /// Raised when the multicaster receives SlaveReadResponse, following the same pattern as the
    /// write response.
    /// </summary>
    internal void RaiseOnSlaveReadResponse(object sender, _DMbMasterV7Events_SlaveReadResponseEvent e)
    {
        _DMbMasterV7Events_SlaveReadResponseEventHandler slaveReadResponseEvent = this.SlaveReadResponse;
        if (slaveReadResponseEvent != null)
        {
            slaveReadResponseEvent(sender, e);
        }
    }

    /// <summary>
    /// The only event here with two values: the event object carries numberOfBytes along with
    /// hConnect.
    /// </summary>
    internal void RaiseOnUserMsgResponse(object sender, _DMbMasterV7Events_UserMsgResponseEvent e)
    {
        _DMbMasterV7Events_UserMsgResponseEventHandler userMsgResponseEvent = this.UserMsgResponse;
        if (userMsgResponseEvent != null)
        {
            userMsgResponseEvent(sender, e);
        }
    }
}
