/*
 * Abstract base that leaves RaiseBusyIncrement progress reporting to subclasses.
 */
using BRADALIX.DD.Common;

namespace BRADALIX.DD.vdb4E70
{
    public abstract class ProgressMessages : IRaiseProgressMessages
    {
        public abstract void RaiseBusyIncrement(string BusyToken, string Message);
    }
}
