/*
 * Copies closed orders from the terminal's trade history into the stored trade history, manages
 * stored account rows, and reads the symbol names the terminal keeps in its symbols file.
 * SaveClosedTrade copies one history position per call and moves on by advancing the shared
 * iClosedTradesCounter. It signals completion through _ClosedTradesLoaded once the stored count
 * matches the terminal's history total. Each account helper opens its own GarratorDataContext and
 * disposes it before returning. GetSupportedSymbols depends on GetSymbolsFilePath to find the
 * file, and an empty path means no symbols.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using GARRATOR.Base.Data;
using MetaTraderApi;
using GARRATOR.APIClient.GarratorService;
using System.IO;
using System.Data.Linq;
using System.Net.NetworkInformation;

namespace GARRATOR.Base
{
    public partial class DataManager
    {
        #region Methods

        
        /// <summary>
        /// Copies at most one closed order per call, taken from the terminal history at position
        /// this.iClosedTradesCounter. Callers are expected to call repeatedly until the completion event
        /// fires.
        /// </summary>
        private void SaveClosedTrade()
        {
            bool orderSelected = false;
            int ticket = 0;
            double lots = 0.0;
            double closePrice = 0.0;
            DateTime openDateTime = new DateTime();
            DateTime closeDateTime = new DateTime();
            double openPrice = 0.0;
            string comment = null;
            string symbol = null;
            double stopLoss = 0.0;
            int epSignalProviderId = 0;
            double takeProfit = 0.0;
            double commission = 0.0;
            TradeDirection tradeDirection = TradeDirection.Buy;
            double profit = 0;
            Op opCode;

            // Without a terminal connection nothing is read and the counter stays where it is.
            if (this._MetaTrader == null)
            {
                return;
            }
            // The terminal's total is kept in iHistoryOrdersTotal so it can be passed with the
            // completion event.
            this.iHistoryOrdersTotal = this._MetaTrader.OrdersHistoryTotal();
            // Completion compares the stored row count with the terminal total, not with the
            // counter. For example, 10 stored and 10 reported raises the event. Every later call
            // that finds the counts equal raises it again without advancing.
            if (this.iHistoryOrdersTotal == this.GetTradeHistoryCount())
            {
                if (this._ClosedTradesLoaded != null)
                {
                    SyncManager.Instance.BeginInvoke(this._ClosedTradesLoaded, new object[] { this.iHistoryOrdersTotal });
                }
                return;
            }
            this._MetaTrader.RefreshRates();

            // Selects the history entry at position iClosedTradesCounter. Every Order* call below
            // reads this selected entry, so no other selection may happen in between. If the
            // selection fails, the counter is not advanced and the next call retries the same
            // position.
            orderSelected = this._MetaTrader.OrderSelect(this.iClosedTradesCounter, MetaTraderApi.SelectMode.BY_POS, MetaTraderApi.PoolMode.HISTORY);
            if (!orderSelected)
            {
                return;
            }

            comment = _MetaTrader.OrderComment();
            ticket = _MetaTrader.OrderTicket();
            lots = _MetaTrader.OrderLots();
            openDateTime = _MetaTrader.OrderOpenTime();
            closeDateTime = _MetaTrader.OrderCloseTime();
            openPrice = _MetaTrader.OrderOpenPrice();
            profit = _MetaTrader.OrderProfit();
            closePrice = _MetaTrader.OrderClosePrice();
            symbol = _MetaTrader.OrderSymbol();
            stopLoss = _MetaTrader.OrderStopLoss();
            // The order's magic number is stored as the signal provider id.
            epSignalProviderId = _MetaTrader.OrderMagicNumber();
            takeProfit = _MetaTrader.OrderTakeProfit();
            commission = _MetaTrader.OrderCommission();
            opCode = (Op)_MetaTrader.OrderType();

            // Maps the terminal operation code to a TradeDirection. Any code outside the six
            // listed ones is stored as NotSet instead of failing.
            switch (opCode)
            {
                case Op.BUY:
                    {
                        tradeDirection = TradeDirection.Buy;
                        break;
                    }
                case Op.SELL:
                    {
                        tradeDirection = TradeDirection.Sell;
                        break;
                    }
                case Op.BUYLIMIT:
                    {
                        tradeDirection = TradeDirection.BuyLimit;
                        break;
                    }
                case Op.SELLLIMIT:
                    {
                        tradeDirection = TradeDirection.SellLimit;
                        break;
                    }
                case Op.BUYSTOP:
                    {
                        tradeDirection = TradeDirection.BuyStop;
                        break;
                    }
                case Op.SELLSTOP:
                    {
                        tradeDirection = TradeDirection.SellStop;
                        break;
                    }
                default:
                    {
                        tradeDirection = TradeDirection.NotSet;
                        break;
                    }

            }

            // A ticket already stored for the connected account is skipped. The counter still
            // advances, so an existing row does not hold up the walk. For example, at position 5
            // with a known ticket, nothing is added and the counter becomes 6.
            if (!this.TradeHistoryExists(ticket, Settings.Instance.ConnectedAccountID))
            {
                AddTradeHistory(ticket, symbol, profit, openDateTime, closeDateTime, commission, closePrice, comment, lots, epSignalProviderId, stopLoss, takeProfit, tradeDirection, openPrice);
            }
            this.iClosedTradesCounter++;
        }

        private bool AccountEntityExists(int accountNr, string brokerName, bool demo)
        {
            bool flag = default(bool);
            GarratorDataContext garratorDataContext = default(GarratorDataContext);
            IQueryable<AccountEntity> queryable = default(IQueryable<AccountEntity>);
            garratorDataContext = new GarratorDataContext(Globals.ConnectionString);
            queryable = garratorDataContext.AccountEntities
                .Where((AccountEntity a) => a.BrokerName == brokerName && a.AccountNumber == accountNr && a.IsDemo == demo);
            // Returns true only when exactly one row matches broker, account number and demo flag.
            // Zero matches, or several matches, both give false.
            if (queryable.Count() != 1)
            {
                flag = false;
            }
            else
            {
                flag = true;
            }
            garratorDataContext.Dispose();
            return (flag);
        }

        private void SaveAccountEntity(int accountNr, string brokerName, bool demo)
        {
            GarratorDataContext garratorDataContext = default(GarratorDataContext);
            AccountEntity accountEntity = default(AccountEntity);
            // Inserts a new row stamped with ServerTime and makes no check for an existing match
            // here.
            garratorDataContext = new GarratorDataContext(Globals.ConnectionString);
            accountEntity = new AccountEntity();
            accountEntity.AccountNumber = accountNr;
            accountEntity.BrokerName = brokerName;
            accountEntity.CreationDateTime = this.ServerTime;
            accountEntity.IsDemo = demo;
            garratorDataContext.AccountEntities.InsertOnSubmit(accountEntity);
            garratorDataContext.SubmitChanges();
            garratorDataContext.Dispose();
        }

        private int GetAccountEntityID(int accountNr, string brokerName, bool demo)
        {
            int i = default(int);
            GarratorDataContext garratorDataContext = default(GarratorDataContext);
            IQueryable<AccountEntity> queryable = default(IQueryable<AccountEntity>);
            i = 0;
            garratorDataContext = new GarratorDataContext(Globals.ConnectionString);
            queryable = garratorDataContext.AccountEntities
                .Where((AccountEntity a) => a.BrokerName == brokerName && a.AccountNumber == accountNr && a.IsDemo == demo);
            // Returns 0 unless exactly one row matches. The query is evaluated twice, once for
            // Count and again for SingleOrDefault.
            if (queryable.Count() == 1)
            {
                i = queryable.SingleOrDefault().ID;
            }
            garratorDataContext.Dispose();
            return (i);
        }

        public string GetSymbolsFilePath()
        {
            string p = string.Empty;
            string s = string.Empty;
            string path = null;
            DirectoryInfo metatraderAppsDir = null;
            System.IO.DirectoryInfo[] serversDir = null;
            System.IO.FileInfo[] symFiles = null;
            string symPath = string.Empty;

            p = this._MetaTrader.TerminalPath();
            // The symbols folder is the terminal path followed by Consts.Mt4SymsFolder. The
            // expected file sits in a subfolder named after the current account server.
            path = p + Consts.Mt4SymsFolder;
            s = path + this._MetaTrader.AccountServer();

            // The existence check covers the parent folder and the server-specific symbols.sel
            // file, which is returned directly when present.
            if (Directory.Exists(path) && File.Exists(s + "\\symbols.sel"))
            {
                return (s + "\\symbols.sel");
            }

            // Fallback when the server-specific file is absent. If the parent folder itself is
            // missing, GetDirectories throws DirectoryNotFoundException.
            metatraderAppsDir = new DirectoryInfo(path);
            serversDir = metatraderAppsDir.GetDirectories();

            foreach (System.IO.DirectoryInfo dirServer in serversDir)
            {
                symFiles = dirServer.GetFiles();
                foreach (FileInfo f in symFiles)
                {
                    // Returns the first file, in the order the directory listing gives, whose
                    // lower-cased name ends with symbols.sel. This can be a file belonging to a
                    // different server than the connected one.
                    if (f.Name.ToLower().EndsWith("symbols.sel"))
                    {
                        return (f.FullName);
                    }
                }
            }
            // Reached only when no server folder holds a matching file, giving the empty string
            // that callers treat as no file.
            return (symPath);
        }


        public List<string> GetSupportedSymbols()
        {
            List<string> symbols = new List<string>();

            string symsFilepath = string.Empty;

            // An empty path here means no symbols file was located, and there are no symbols.
            symsFilepath = GetSymbolsFilePath();
            if (symsFilepath == string.Empty)
                return (symbols);

            FileInfo symbolsFile = null;
            symbolsFile = new FileInfo(symsFilepath);

            // last index 
            int lastInd = 0;
            // The file is treated as fixed-length records of 1936 bytes, and integer division
            // drops any partial trailing record. For example, 3872 bytes gives 2 records, and 4000
            // bytes also gives 2.
            lastInd = int.Parse(Convert.ToString(symbolsFile.Length / 1936));

            UTF8Encoding encoding = new UTF8Encoding();

            string symbol = null;
            byte[] symData = null;
            symData = Globals.ReadBinaryFile(symbolsFile.FullName);

            int symRecLen = 1936;
            List<string> allSymbols = new List<string>();

            // we read the symbols one after the other there is no separator
            for (int i = 0; i <= lastInd - 1; i++)
            {
                // Only the first 12 bytes of each record are decoded as UTF-8. Shorter names are
                // padded with NUL characters, which are trimmed off next.
                symbol = encoding.GetString(symData, (i) * symRecLen, 12);
                allSymbols.Add(symbol.TrimEnd(new char[] { '\0' }));
            }
            // Each name is trimmed and checked against the names kept so far. A name already
            // present is not added again and is shown in a message box instead.
            foreach (string sym in allSymbols)
            {
                if (!symbols.Contains(sym.Trim()))
                {
                    symbols.Add(sym);
                }
                else
                {
                    System.Windows.Forms.MessageBox.Show(sym);
                }

            }

            return (symbols);
        }

        #endregion
    }
}
