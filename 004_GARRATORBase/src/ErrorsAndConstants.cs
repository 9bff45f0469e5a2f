using Licensing;

namespace GARRATOR.Base
{
    /// <summary>
    /// MQL4 error codes the trade monitor tests for (the terminal's GetLastError values).
    /// </summary>
    public static class MetaTraderErrorCode
    {
        /// <summary>The trade server is busy; the request may be sent again.</summary>
        public const int ERR_SERVER_BUSY = 4;
    }

    /// <summary>
    /// Fixed names inside an MT4 terminal's folder.
    /// </summary>
    public static class Consts
    {
        /// <summary>
        /// The folder under the terminal's path that holds one folder per trade server, each with
        /// its symbols.sel.
        /// </summary>
        public const string Mt4SymsFolder = "\\history\\";
    }
}
