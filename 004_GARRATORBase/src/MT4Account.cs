namespace GARRATOR.Base
{
	/// <summary>
	/// Represents an entire MT4 account. This class is used to intialise the API.
	/// </summary>
	public class MT4Account
	{
        /// <summary>
        /// The account number.
        /// </summary>
		public int AccountNumber;
        /// <summary>
        /// The name of the account holder.
        /// </summary>
		public string AccountName;
        /// <summary>
        /// Wether is the account is a demo account or not.
        /// </summary>
		public bool IsDemo;
        /// <summary>
        /// The company operating the brokerage account.
        /// </summary>
		public string AccountCompany;
        /// <summary>
        /// The denomination in which the account is held.
        /// </summary>
		public enAccountCurrency Currency;

        /// <summary>
        /// Default construtor.
        /// </summary>
		public MT4Account()
		{
		}

        /// <summary>
        /// Construct an entire MT4 account. This class is used to intialise the API.
        /// </summary>
        /// <param name="AccountName">The name of the account holder.</param>
        /// <param name="AccountNumber">The account number.</param>
        /// <param name="IsDemo">Wether is the account is a demo account or not.</param>
        /// <param name="AccountCompany">The company operating the brokerage account.</param>
        /// <param name="AccountCurrency">The denomination in which the account is held.</param>
        public MT4Account(string AccountName, int AccountNumber, bool IsDemo, string AccountCompany, enAccountCurrency AccountCurrency) 
		{
			// The fields are public and writable, so these values can be changed at any time after
			// construction. Nothing here checks the number or the names.
			this.AccountName = AccountName;
			this.AccountNumber = AccountNumber;
			this.IsDemo = IsDemo;
			this.AccountCompany = AccountCompany;
			this.Currency = AccountCurrency;
		}
	}
}
