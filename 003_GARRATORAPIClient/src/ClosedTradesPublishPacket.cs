using System;
using System.Collections;

namespace GARRATOR.APIClient
{
    /// <summary>Result of publish.closedTrades / publish.openTrades; SuccessTickets holds the tickets the server stored.</summary>
    public class ClosedTradesPublishPacket
    {
        public bool IsPublished;
        public int ErrorCode;
        public string ErrorMessage = string.Empty;
        public Exception Exception;
        public ArrayList SuccessTickets = new ArrayList();
    }
}
