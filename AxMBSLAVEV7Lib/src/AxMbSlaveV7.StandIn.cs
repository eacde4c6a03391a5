using System.Windows.Forms;

namespace AxMBSLAVEV7Lib;

/// <summary>
/// Where the vendor's ActiveX control is not registered (always so under Mono), the wrapper drives
/// a managed stand-in, ModbusControls.ModbusSlave (loaded by name), through the same interface,
/// and keeps away from the AxHost parts that need a COM control: it stays hidden and windowless.
/// </summary>
public partial class AxMbSlaveV7
{
    private bool standIn;

    private void UseStandIn()
    {
        ocx = (MBSLAVEV7Lib._DMbSlaveV7)ModbusControls.Hosting.CreateUnlessRegistered("{c6deb275-0ba7-11d7-8a5c-000476323c57}", "ModbusControls.ModbusSlave, ModbusControls");
        if (ocx == null) return;
        standIn = true;
        eventMulticaster = new AxMbSlaveV7EventMulticaster(this);
        var events = (MBSLAVEV7Lib._DMbSlaveV7Events_Event)ocx;
        events.DataWrittenFromMaster += eventMulticaster.DataWrittenFromMaster;
        events.TCPConnectionFailed += eventMulticaster.TCPConnectionFailed;
        events.MessageTransaction += eventMulticaster.MessageTransaction;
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
