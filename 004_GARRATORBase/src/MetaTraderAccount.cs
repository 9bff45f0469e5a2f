/*
 * Holds a MetaTrader account's balance, equity, margin, profit and identity fields, and derives
 * floating profit as a fraction of balance, both as a number and as two-decimal text. Both
 * constructors call Initialize first.
 */
using System.Data.Linq;
using System.Runtime.CompilerServices;

namespace GARRATOR.Base
{
    /// <summary>
    /// Metatrader帐户
    /// </summary>
    public partial class MetaTraderAccount
    {
        public double Balance { get; set; }

        public double Equity { get; set; }

        public double Margin { get; set; }

        public double Profit { get; set; }

        public double FreeMargin { get; set; }
        
        /// <summary>
        /// 浮动参与度
        /// </summary>
        public double dblFloatingAccountPercent
        {
        get
        {
            // Zero balance would divide by zero; zero profit also short-circuits to 0. Example:
            // Profit 300, Balance 10000 gives 0.03.
            if (this.Balance != 0 && this.Profit != 0)
            {
                return this.Profit / this.Balance;
            }
            else
            {
                return 0;
            }
        }
        }

        /// <summary>
        /// 浮动参与度
        /// </summary>
        public string FloatingAccountPercent
        {
        get 
        {
            // Same guard as the numeric property, but the result is an empty string rather than
            // "0.00" when balance or profit is zero.
            if (this.Balance != 0 && this.Profit != 0)
            {
                double act = (this.Profit / this.Balance);
                // F2 keeps the raw fraction and does not multiply by 100, so 300/10000 shows
                // "0.03".
                return act.ToString("F2");
            }
            else
            {
                return "";
            }
        }
        }

        public int AccountNumber { get; set; }

        public string BrokerName { get; set; }

        public string AccountName { get; set; }

        public string AccountCurrency { get; set; }

        public string AccountType { get; set; }

        public MetaTraderAccount()
        {
            Initialize(this);
        }

        public MetaTraderAccount(double Balance, double Equity, double Margin, double Profit, int AccountNumber, string AccountName, string BrokerName, string AccountCurrency)
        {
            // Initialize runs before the assignments, so the passed values win; FreeMargin and
            // AccountType are not set here.
            Initialize(this);
            this.Balance = Balance;
            this.Equity = Equity;
            this.Profit = Profit;
            this.AccountNumber = AccountNumber;
            this.BrokerName = BrokerName;
            this.AccountName = AccountName;
            this.AccountCurrency = AccountCurrency;
            this.Margin = Margin;
        }
    }
}
