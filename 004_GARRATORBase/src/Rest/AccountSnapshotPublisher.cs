/*
 * Holds one set of account figures captured at construction and sends them to the REST client in a
 * single call. The constructor copies each argument into a private field, and nothing changes
 * those fields afterwards. Publish reads the fields back, adds the username from Settings, and
 * turns the account number into text. It also reduces the open positions list to its count; the
 * list is held by reference, so that count reflects the list at the moment Publish runs.
 */
using System;
using System.ComponentModel;

namespace GARRATOR.Base.Rest
{
    public class AccountSnapshotPublisher
    {
        private double accountBalance;
        private double accountEquity;
        private double margin;
        private double freeMargin;
        private double profit;
        /// <summary>
        /// Stored as a double but sent as text through ToString, so 12345 is sent as "12345".
        /// </summary>
        private double accountNumber;
        private string brokerName;
        /// <summary>
        /// Only the Count of this list is sent, never its trades, and it must be non-null before
        /// Publish or Count throws.
        /// </summary>
        private BindingList<Trade> openPositions;
        private double floatingAccountPercent;
        private double totalRisk;
        private string accountType;
        private string currency;

        public AccountSnapshotPublisher(
          double AccountBalance,
          double AccountEquity,
          double Margin,
          double FreeMargin,
          double Profit,
          double AccountNumber,
          string BrokerName,
          BindingList<Trade> OpenPositions,
          double FloatingAccountPercent,
          double TotalRisk,
          string AccountType,
          string Currency)
        {
            this.accountBalance = AccountBalance;
            this.accountEquity = AccountEquity;
            this.margin = Margin;
            this.freeMargin = FreeMargin;
            this.profit = Profit;
            this.accountNumber = AccountNumber;
            this.brokerName = BrokerName;
            this.openPositions = OpenPositions;
            this.floatingAccountPercent = FloatingAccountPercent;
            this.totalRisk = TotalRisk;
            this.accountType = AccountType;
            this.currency = Currency;
        }

        public void Publish()
        {
            global::GARRATOR.APIClient.GARRATOR_Rest_API.CallPublishAccountSnapshot(
                Settings.Instance.Username,
                this.accountNumber.ToString(),
                this.brokerName,
                this.accountBalance,
                this.accountEquity,
                this.margin,
                this.freeMargin,
                this.profit,
                this.openPositions.Count,
                this.floatingAccountPercent,
                this.totalRisk,
                this.accountType,
                this.currency);
        }
    }
}
