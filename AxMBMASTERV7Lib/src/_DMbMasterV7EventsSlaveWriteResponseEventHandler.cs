/*
 * Handler signature for SlaveWriteResponse: the control, then the event object.
 */
namespace AxMBMASTERV7Lib;

public delegate void _DMbMasterV7Events_SlaveWriteResponseEventHandler(object sender, _DMbMasterV7Events_SlaveWriteResponseEvent e);
