/*
 * Packs the details of a failure and sends them to the REST error-report call, writing them to a
 * local error file when the send fails. Report treats two cases as failure: an exception thrown by
 * the call, and an exception handed back inside the returned packet. Both end in the same catch
 * block.
 */
using System;

namespace GARRATOR.Base.Rest
{
    public class ReportError
    {
        public string Location;
        public string Broker;
        public string AddittionalMessage;
        public string OS;
        public string Memory;
        public Exception Exception;
        public string Username;
        public string Version;

        public ReportError(
          string Location,
          Exception Exception,
          string Broker,
          string AddittionalMessage,
          string OS,
          string Memory,
          string Username,
          string Version)
        {
            this.Location = Location;
            this.Exception = Exception;
            this.Broker = Broker;
            this.AddittionalMessage = AddittionalMessage;
            this.OS = OS;
            this.Memory = Memory;
            this.Username = Username;
            this.Version = Version;
        }

        public void Report()
        {
            try
            {
                // A null result also lands in the catch, because reading sent.Exception then
                // throws.
                var sent = (global::GARRATOR.APIClient.AuthPacket)global::GARRATOR.APIClient.GARRATOR_Rest_API.CallReportError(this.Location, this.Exception, this.Broker, this.AddittionalMessage, this.OS, this.Memory, this.Username, this.Version);
                // The client hands a failed send back in its packet instead of throwing it.
                if (sent.Exception != null)
                    throw sent.Exception;
            }
            catch
            {
                // The catch has no filter, so any failure comes here and Report itself does not
                // throw unless this write does.
                GARRATOR.Base.Globals.WriteErrorToFile(this.Exception, this.Location, this.AddittionalMessage);
            }
        }
    }
}
