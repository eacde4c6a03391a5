/*
 * Receives the hosted control's COM event callbacks and turns each into a .NET event on its parent
 * AxMbMasterV7. Each callback packs its arguments into the matching event object and calls the
 * parent's internal RaiseOn method, passing the parent as sender. ClassInterface None stops a
 * class interface from being generated, so COM sees the object only through the events interface
 * it implements.
 */
using Microsoft.CSharp;
using System.CodeDom.Compiler;
using System.Resources;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.Versioning;
using System.Windows.Forms;

namespace AxMBMASTERV7Lib;

[ClassInterface(ClassInterfaceType.None)]
public class AxMbMasterV7EventMulticaster : MBMASTERV7Lib._DMbMasterV7Events
{
    /// <summary>
    /// Set once by the constructor, and each callback forwards through it.
    /// </summary>
    private AxMbMasterV7 parent;

    public AxMbMasterV7EventMulticaster(AxMbMasterV7 parent)
    {
        this.parent = parent;
    }

    public virtual void ConnectionDropped(int hConnect)
    {
        _DMbMasterV7Events_ConnectionDroppedEvent e = new _DMbMasterV7Events_ConnectionDroppedEvent(hConnect);
        parent.RaiseOnConnectionDropped(parent, e);
    }

    public virtual void ConnectionEstablished(int hConnect)
    {
        _DMbMasterV7Events_ConnectionEstablishedEvent e = new _DMbMasterV7Events_ConnectionEstablishedEvent(hConnect);
        parent.RaiseOnConnectionEstablished(parent, e);
    }

    public virtual void SlaveWriteResponse(int hConnect)
    {
        _DMbMasterV7Events_SlaveWriteResponseEvent e = new _DMbMasterV7Events_SlaveWriteResponseEvent(hConnect);
        parent.RaiseOnSlaveWriteResponse(parent, e);
    }

    public virtual void SlaveReadResponse(int hConnect)
    {
        _DMbMasterV7Events_SlaveReadResponseEvent e = new _DMbMasterV7Events_SlaveReadResponseEvent(hConnect);
        parent.RaiseOnSlaveReadResponse(parent, e);
    }

    public virtual void UserMsgResponse(int hConnect, int numberOfBytes)
    {
        _DMbMasterV7Events_UserMsgResponseEvent e = new _DMbMasterV7Events_UserMsgResponseEvent(hConnect, numberOfBytes);
        parent.RaiseOnUserMsgResponse(parent, e);
    }
}
