using System;

namespace GARRATOR.APIClient
{
    /// <summary>Result of an auth.* call: read by 005's login (IsAuthenticated, GetMessage(), Error).</summary>
    public class AuthPacket
    {
        public bool IsAuthenticated;
        public int ErrorCode;
        public string ErrorMessage = string.Empty;
        public Exception Exception;

        public int Error
        {
            get { return ErrorCode; }
        }

        public string GetMessage()
        {
            if (Exception != null)
                return Exception.Message;
            return ErrorMessage;
        }
    }
}
