using System;

namespace GARRATOR.APIClient
{
    /// <summary>Result of publish.tradeEvent.</summary>
    public class PublishTradeEventPacket
    {
        public bool IsAuthenticated;
        public int ErrorCode;
        public string ErrorMessage = string.Empty;
        public Exception Exception;
    }
}
