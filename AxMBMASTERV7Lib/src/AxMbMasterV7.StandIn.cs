using System.Windows.Forms;

namespace AxMBMASTERV7Lib;

/// <summary>
/// Where the vendor's ActiveX control is not registered (always so under Mono), the wrapper drives
/// a managed stand-in, ModbusControls.ModbusMaster (loaded by name), through the same interface,
/// and keeps away from the AxHost parts that need a COM control: it stays hidden and windowless.
/// </summary>
public partial class AxMbMasterV7
{
    private bool standIn;

    private void UseStandIn()
    {
        ocx = (MBMASTERV7Lib._DMbMasterV7)ModbusControls.Hosting.CreateUnlessRegistered("{1a353cc6-0536-11d7-8a5c-000476323c57}", "ModbusControls.ModbusMaster, ModbusControls");
        if (ocx == null) return;
        standIn = true;
        eventMulticaster = new AxMbMasterV7EventMulticaster(this);
        var events = (MBMASTERV7Lib._DMbMasterV7Events_Event)ocx;
        events.ConnectionDropped += eventMulticaster.ConnectionDropped;
        events.ConnectionEstablished += eventMulticaster.ConnectionEstablished;
        events.SlaveWriteResponse += eventMulticaster.SlaveWriteResponse;
        events.SlaveReadResponse += eventMulticaster.SlaveReadResponse;
        events.UserMsgResponse += eventMulticaster.UserMsgResponse;
        SetVisibleCore(false);
    }

    /// <summary>
    /// The stand-in has no window, so the control stays hidden whatever is asked; then no handle is
    /// ever made for it. Control's own SetVisibleCore does this (AxHost's is missing under Mono).
    /// </summary>
    protected override void SetVisibleCore(bool value)
    {
        if (!standIn)
        {
            base.SetVisibleCore(value);
            return;
        }

        ModbusControls.Hosting.Hide(this);
    }

    /// <summary>
    /// Forms ask every child, hidden ones too, about mnemonic keys; AxHost's version is missing
    /// under Mono.
    /// </summary>
    protected override bool ProcessMnemonic(char charCode)
    {
        return !standIn && base.ProcessMnemonic(charCode);
    }
}
