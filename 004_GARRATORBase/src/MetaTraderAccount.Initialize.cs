namespace GARRATOR.Base
{
    public partial class MetaTraderAccount
    {
        /// <summary>
        /// A new account has no figures yet and empty texts, so comparisons with the terminal's
        /// values see a change on the first refresh.
        /// </summary>
        private static void Initialize(MetaTraderAccount account)
        {
            account.BrokerName = string.Empty;
            account.AccountName = string.Empty;
            account.AccountCurrency = string.Empty;
            account.AccountType = string.Empty;
        }
    }
}
