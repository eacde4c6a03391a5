/*
 * Holds hConnect and numberOfBytes from the UserMsgResponse callback in public fields, both set by
 * the constructor.
 */
namespace AxMBMASTERV7Lib;

public class _DMbMasterV7Events_UserMsgResponseEvent
{
    public int hConnect;

    public int numberOfBytes;

    public _DMbMasterV7Events_UserMsgResponseEvent(int hConnect, int numberOfBytes)
    {
        this.hConnect = hConnect;
        this.numberOfBytes = numberOfBytes;
    }
}
