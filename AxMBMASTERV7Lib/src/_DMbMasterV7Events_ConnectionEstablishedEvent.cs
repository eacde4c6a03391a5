/*
 * Holds the hConnect value from the ConnectionEstablished callback in a public field.
 */
namespace AxMBMASTERV7Lib;

public class _DMbMasterV7Events_ConnectionEstablishedEvent
{
    public int hConnect;

    public _DMbMasterV7Events_ConnectionEstablishedEvent(int hConnect)
    {
        this.hConnect = hConnect;
    }
}
