using System;

namespace MetaTraderApi.Internal
{
    /// <summary>
    /// The object a MetaTrader client reaches over TCP remoting. It lives in the terminal process;
    /// each call becomes one request (type + parameters) that the expert answers through Server.
    /// </summary>
    public class ServerMethods : MarshalByRefObject
    {
        private readonly ServerData Data;

        public ServerMethods() : this(55555) { }

        public ServerMethods(int port)
        {
            Data = ServerData.get(port);
        }

        /// <summary>
        /// A client may stay idle for long; the object lives as long as the terminal's channel.
        /// </summary>
        public override object InitializeLifetimeService()
        {
            return null;
        }

        // Claim shared between the client processes of one terminal; not sent to the expert.
        public int GetMT4State() { return Data.MT4State; }
        public void SetMT4State(int state) { Data.MT4State = state; }
        public int GetClientPid() { return Data.ClientPid; }
        public void SetClientPid(int pid) { Data.ClientPid = pid; }

        // Account
        public double AccountBalance() { return (double)Data.Call(RequestType.AccountBalance); }
        public double AccountCredit() { return (double)Data.Call(RequestType.AccountCredit); }
        public string AccountCompany() { return (string)Data.Call(RequestType.AccountCompany); }
        public string AccountCurrency() { return (string)Data.Call(RequestType.AccountCurrency); }
        public double AccountEquity() { return (double)Data.Call(RequestType.AccountEquity); }
        public double AccountFreeMargin() { return (double)Data.Call(RequestType.AccountFreeMargin); }
        public double AccountFreeMarginCheck(string symbol, int cmd, double volume) { return (double)Data.Call(RequestType.AccountFreeMarginCheck, symbol, cmd, volume); }
        public double AccountFreeMarginMode() { return (double)Data.Call(RequestType.AccountFreeMarginMode); }
        public int AccountLeverage() { return (int)Data.Call(RequestType.AccountLeverage); }
        public double AccountMargin() { return (double)Data.Call(RequestType.AccountMargin); }
        public string AccountName() { return (string)Data.Call(RequestType.AccountName); }
        public int AccountNumber() { return (int)Data.Call(RequestType.AccountNumber); }
        public double AccountProfit() { return (double)Data.Call(RequestType.AccountProfit); }
        public string AccountServer() { return (string)Data.Call(RequestType.AccountServer); }
        public int AccountStopoutLevel() { return (int)Data.Call(RequestType.AccountStopoutLevel); }
        public int AccountStopoutMode() { return (int)Data.Call(RequestType.AccountStopoutMode); }

        // Checks
        public int GetLastError() { return (int)Data.Call(RequestType.GetLastError); }
        public string GetLastErrorDescription() { return (string)Data.Call(RequestType.GetLastErrorDescription); }
        public string ErrorDescription(int error_code) { return (string)Data.Call(RequestType.ErrorDescription, error_code); }
        public bool IsConnected() { return (bool)Data.Call(RequestType.IsConnected); }
        public bool IsDemo() { return (bool)Data.Call(RequestType.IsDemo); }
        public bool IsDllsAllowed() { return (bool)Data.Call(RequestType.IsDllsAllowed); }
        public bool IsExpertEnabled() { return (bool)Data.Call(RequestType.IsExpertEnabled); }
        public bool IsLibrariesAllowed() { return (bool)Data.Call(RequestType.IsLibrariesAllowed); }
        public bool IsOptimization() { return (bool)Data.Call(RequestType.IsOptimization); }
        public bool IsStopped() { return (bool)Data.Call(RequestType.IsStopped); }
        public bool IsTesting() { return (bool)Data.Call(RequestType.IsTesting); }
        public bool IsTradeAllowed() { return (bool)Data.Call(RequestType.IsTradeAllowed); }
        public bool IsTradeContextBusy() { return (bool)Data.Call(RequestType.IsTradeContextBusy); }
        public bool IsVisualMode() { return (bool)Data.Call(RequestType.IsVisualMode); }
        public int UninitializeReason() { return (int)Data.Call(RequestType.UninitializeReason); }

        // Common
        public void Alert(string text) { Data.Call(RequestType.Alert, text); }
        public void Comment(string text) { Data.Call(RequestType.Comment, text); }
        public int GetTickCount() { return (int)Data.Call(RequestType.GetTickCount); }
        public double MarketInfo(string symbol, int type) { return (double)Data.Call(RequestType.MarketInfo, symbol, type); }
        public int MessageBox(string text, string caption, int flags) { return (int)Data.Call(RequestType.MessageBox, text, caption, flags); }
        public int MessageBox(string text, string caption) { return (int)Data.Call(RequestType.MessageBox, text, caption, 0); }
        public int MessageBox(string text) { return (int)Data.Call(RequestType.MessageBox, text, "", 0); }
        public void PlaySound(string filename) { Data.Call(RequestType.PlaySound, filename); }
        public void Print(string text) { Data.Call(RequestType.Print, text); }
        public bool SendFTP(string filename, string ftp_path) { return (bool)Data.Call(RequestType.SendFTP, filename, ftp_path); }
        public bool SendFTP(string filename) { return (bool)Data.Call(RequestType.SendFTP, filename, ""); }
        public void SendMail(string subject, string some_text) { Data.Call(RequestType.SendMail, subject, some_text); }
        public void Sleep(int milliseconds) { Data.Call(RequestType.Sleep, milliseconds); }
        public void Logon(string account, string password, string server) { Data.Call(RequestType.Logon, account, password, server); }

        // Quotes and predefined variables
        public QuoteStruct GetQuote(string symbol) { return (QuoteStruct)Data.Call(RequestType.GetQuote, symbol); }
        public double Ask() { return (double)Data.Call(RequestType.Ask); }
        public double Bid() { return (double)Data.Call(RequestType.Bid); }
        public int Bars() { return (int)Data.Call(RequestType.Bars); }
        public int Digits() { return (int)Data.Call(RequestType.Digits); }
        public double Point() { return (double)Data.Call(RequestType.Point); }
        public double Close(int bar) { return (double)Data.Call(RequestType.Close, bar); }
        public double High(int bar) { return (double)Data.Call(RequestType.High, bar); }
        public double Low(int bar) { return (double)Data.Call(RequestType.Low, bar); }
        public double Open(int bar) { return (double)Data.Call(RequestType.Open, bar); }
        public DateTime Time(int bar) { return (DateTime)Data.Call(RequestType.Time, bar); }
        public double Volume(int bar) { return (double)Data.Call(RequestType.Volume, bar); }
        public void HideTestIndicators(bool hide) { Data.Call(RequestType.HideTestIndicators, hide); }
        public int Period() { return (int)Data.Call(RequestType.Period); }
        public bool RefreshRates() { return (bool)Data.Call(RequestType.RefreshRates); }
        public string Symbol() { return (string)Data.Call(RequestType.Symbol); }

        // Series
        public double[] GetSeries(int mode, string symbol, int timeframe, int count) { return (double[])Data.Call(RequestType.GetSeries, mode, symbol, timeframe, count); }
        public DateTime[] GetTimeSeries(int mode, string symbol, int timeframe, int count) { return (DateTime[])Data.Call(RequestType.GetTimeSeries, mode, symbol, timeframe, count); }
        public int iBars(string symbol, int timeframe) { return (int)Data.Call(RequestType.iBars, symbol, timeframe); }
        public int iBarShift(string symbol, int timeframe, int time, bool exact) { return (int)Data.Call(RequestType.iBarShift, symbol, timeframe, time, exact); }
        public int iBarShift(string symbol, int timeframe, int time) { return (int)Data.Call(RequestType.iBarShift, symbol, timeframe, time, false); }
        public double iClose(string symbol, int timeframe, int shift) { return (double)Data.Call(RequestType.iClose, symbol, timeframe, shift); }
        public double iHigh(string symbol, int timeframe, int shift) { return (double)Data.Call(RequestType.iHigh, symbol, timeframe, shift); }
        public int iHighest(string symbol, int timeframe, int type, int count, int start) { return (int)Data.Call(RequestType.iHighest, symbol, timeframe, type, count, start); }
        public int iHighest(string symbol, int timeframe, int type, int count) { return (int)Data.Call(RequestType.iHighest, symbol, timeframe, type, count, 0); }
        public int iHighest(string symbol, int timeframe, int type) { return (int)Data.Call(RequestType.iHighest, symbol, timeframe, type, 0, 0); }
        public double iLow(string symbol, int timeframe, int shift) { return (double)Data.Call(RequestType.iLow, symbol, timeframe, shift); }
        public int iLowest(string symbol, int timeframe, int type, int count, int start) { return (int)Data.Call(RequestType.iLowest, symbol, timeframe, type, count, start); }
        public int iLowest(string symbol, int timeframe, int type, int count) { return (int)Data.Call(RequestType.iLowest, symbol, timeframe, type, count, 0); }
        public int iLowest(string symbol, int timeframe, int type) { return (int)Data.Call(RequestType.iLowest, symbol, timeframe, type, 0, 0); }
        public double iOpen(string symbol, int timeframe, int shift) { return (double)Data.Call(RequestType.iOpen, symbol, timeframe, shift); }
        public DateTime iTime(string symbol, int timeframe, int shift) { return (DateTime)Data.Call(RequestType.iTime, symbol, timeframe, shift); }
        public double iVolume(string symbol, int timeframe, int shift) { return (double)Data.Call(RequestType.iVolume, symbol, timeframe, shift); }

        // Indicators
        public double iAC(string symbol, int timeframe, int shift) { return (double)Data.Call(RequestType.iAC, symbol, timeframe, shift); }
        public double iAD(string symbol, int timeframe, int shift) { return (double)Data.Call(RequestType.iAD, symbol, timeframe, shift); }
        public double iAlligator(string symbol, int timeframe, int jaw_period, int jaw_shift, int teeth_period, int teeth_shift, int lips_period, int lips_shift, int ma_method, int applied_price, int mode, int shift) { return (double)Data.Call(RequestType.iAlligator, symbol, timeframe, jaw_period, jaw_shift, teeth_period, teeth_shift, lips_period, lips_shift, ma_method, applied_price, mode, shift); }
        public double iADX(string symbol, int timeframe, int period, int applied_price, int mode, int shift) { return (double)Data.Call(RequestType.iADX, symbol, timeframe, period, applied_price, mode, shift); }
        public double iATR(string symbol, int timeframe, int period, int shift) { return (double)Data.Call(RequestType.iATR, symbol, timeframe, period, shift); }
        public double iAO(string symbol, int timeframe, int shift) { return (double)Data.Call(RequestType.iAO, symbol, timeframe, shift); }
        public double iBearsPower(string symbol, int timeframe, int period, int applied_price, int shift) { return (double)Data.Call(RequestType.iBearsPower, symbol, timeframe, period, applied_price, shift); }
        public double iBands(string symbol, int timeframe, int period, int deviation, int bands_shift, int applied_price, int mode, int shift) { return (double)Data.Call(RequestType.iBands, symbol, timeframe, period, deviation, bands_shift, applied_price, mode, shift); }
        public double iBullsPower(string symbol, int timeframe, int period, int applied_price, int shift) { return (double)Data.Call(RequestType.iBullsPower, symbol, timeframe, period, applied_price, shift); }
        public double iCCI(string symbol, int timeframe, int period, int applied_price, int shift) { return (double)Data.Call(RequestType.iCCI, symbol, timeframe, period, applied_price, shift); }
        public double iCustom(string symbol, int timeframe, string name, int mode, int shift) { return (double)Data.Call(RequestType.iCustom0, symbol, timeframe, name, mode, shift); }
        public double iCustom(string symbol, int timeframe, string name, double p1, int mode, int shift) { return (double)Data.Call(RequestType.iCustom1, symbol, timeframe, name, p1, mode, shift); }
        public double iCustom(string symbol, int timeframe, string name, double p1, double p2, int mode, int shift) { return (double)Data.Call(RequestType.iCustom2, symbol, timeframe, name, p1, p2, mode, shift); }
        public double iCustom(string symbol, int timeframe, string name, double p1, double p2, double p3, int mode, int shift) { return (double)Data.Call(RequestType.iCustom3, symbol, timeframe, name, p1, p2, p3, mode, shift); }
        public double iDeMarker(string symbol, int timeframe, int period, int shift) { return (double)Data.Call(RequestType.iDeMarker, symbol, timeframe, period, shift); }
        public double iEnvelopes(string symbol, int timeframe, int ma_period, int ma_method, int ma_shift, int applied_price, double deviation, int mode, int shift) { return (double)Data.Call(RequestType.iEnvelopes, symbol, timeframe, ma_period, ma_method, ma_shift, applied_price, deviation, mode, shift); }
        public double iForce(string symbol, int timeframe, int period, int ma_method, int applied_price, int shift) { return (double)Data.Call(RequestType.iForce, symbol, timeframe, period, ma_method, applied_price, shift); }
        public double iFractals(string symbol, int timeframe, int mode, int shift) { return (double)Data.Call(RequestType.iFractals, symbol, timeframe, mode, shift); }
        public double iGator(string symbol, int timeframe, int jaw_period, int jaw_shift, int teeth_period, int teeth_shift, int lips_period, int lips_shift, int ma_method, int applied_price, int mode, int shift) { return (double)Data.Call(RequestType.iGator, symbol, timeframe, jaw_period, jaw_shift, teeth_period, teeth_shift, lips_period, lips_shift, ma_method, applied_price, mode, shift); }
        public double iIchimoku(string symbol, int timeframe, int tenkan_sen, int kijun_sen, int senkou_span_b, int mode, int shift) { return (double)Data.Call(RequestType.iIchimoku, symbol, timeframe, tenkan_sen, kijun_sen, senkou_span_b, mode, shift); }
        public double iBWMFI(string symbol, int timeframe, int shift) { return (double)Data.Call(RequestType.iBWMFI, symbol, timeframe, shift); }
        public double iMomentum(string symbol, int timeframe, int period, int applied_price, int shift) { return (double)Data.Call(RequestType.iMomentum, symbol, timeframe, period, applied_price, shift); }
        public double iMFI(string symbol, int timeframe, int period, int shift) { return (double)Data.Call(RequestType.iMFI, symbol, timeframe, period, shift); }
        public double iMA(string symbol, int timeframe, int period, int ma_shift, int ma_method, int applied_price, int shift) { return (double)Data.Call(RequestType.iMA, symbol, timeframe, period, ma_shift, ma_method, applied_price, shift); }
        public double iOsMA(string symbol, int timeframe, int fast_ema_period, int slow_ema_period, int signal_period, int applied_price, int shift) { return (double)Data.Call(RequestType.iOsMA, symbol, timeframe, fast_ema_period, slow_ema_period, signal_period, applied_price, shift); }
        public double iMACD(string symbol, int timeframe, int fast_ema_period, int slow_ema_period, int signal_period, int applied_price, int mode, int shift) { return (double)Data.Call(RequestType.iMACD, symbol, timeframe, fast_ema_period, slow_ema_period, signal_period, applied_price, mode, shift); }
        public double iOBV(string symbol, int timeframe, int applied_price, int shift) { return (double)Data.Call(RequestType.iOBV, symbol, timeframe, applied_price, shift); }
        public double iSAR(string symbol, int timeframe, double step, double maximum, int shift) { return (double)Data.Call(RequestType.iSAR, symbol, timeframe, step, maximum, shift); }
        public double iRSI(string symbol, int timeframe, int period, int applied_price, int shift) { return (double)Data.Call(RequestType.iRSI, symbol, timeframe, period, applied_price, shift); }
        public double iRVI(string symbol, int timeframe, int period, int mode, int shift) { return (double)Data.Call(RequestType.iRVI, symbol, timeframe, period, mode, shift); }
        public double iStdDev(string symbol, int timeframe, int ma_period, int ma_shift, int ma_method, int applied_price, int shift) { return (double)Data.Call(RequestType.iStdDev, symbol, timeframe, ma_period, ma_shift, ma_method, applied_price, shift); }
        public double iStochastic(string symbol, int timeframe, int percentKperiod, int percentDperiod, int slowing, int method, int price_field, int mode, int shift) { return (double)Data.Call(RequestType.iStochastic, symbol, timeframe, percentKperiod, percentDperiod, slowing, method, price_field, mode, shift); }
        public double iWPR(string symbol, int timeframe, int period, int shift) { return (double)Data.Call(RequestType.iWPR, symbol, timeframe, period, shift); }

        // Trade
        public bool OrderClose(int ticket, double lots, double price, int slippage, int color) { return (bool)Data.Call(RequestType.OrderClose, ticket, lots, price, slippage, color); }
        public bool OrderClose(int ticket, double lots, double price, int slippage) { return (bool)Data.Call(RequestType.OrderClose, ticket, lots, price, slippage, -1); }
        public bool OrderCloseBy(int ticket, int opposite, int color) { return (bool)Data.Call(RequestType.OrderCloseBy, ticket, opposite, color); }
        public bool OrderCloseBy(int ticket, int opposite) { return (bool)Data.Call(RequestType.OrderCloseBy, ticket, opposite, -1); }
        public double OrderClosePrice() { return (double)Data.Call(RequestType.OrderClosePrice); }
        public DateTime OrderCloseTime() { return (DateTime)Data.Call(RequestType.OrderCloseTime); }
        public string OrderComment() { return (string)Data.Call(RequestType.OrderComment); }
        public double OrderCommission() { return (double)Data.Call(RequestType.OrderCommission); }
        public bool OrderDelete(int ticket, int color) { return (bool)Data.Call(RequestType.OrderDelete, ticket, color); }
        public bool OrderDelete(int ticket) { return (bool)Data.Call(RequestType.OrderDelete, ticket, -1); }
        public DateTime OrderExpiration() { return (DateTime)Data.Call(RequestType.OrderExpiration); }
        public double OrderLots() { return (double)Data.Call(RequestType.OrderLots); }
        public int OrderMagicNumber() { return (int)Data.Call(RequestType.OrderMagicNumber); }
        public bool OrderModify(int ticket, double price, double stoploss, double takeprofit, int expiration, int color) { return (bool)Data.Call(RequestType.OrderModify, ticket, price, stoploss, takeprofit, expiration, color); }
        public bool OrderModify(int ticket, double price, double stoploss, double takeprofit, int expiration) { return (bool)Data.Call(RequestType.OrderModify, ticket, price, stoploss, takeprofit, expiration, -1); }
        public double OrderOpenPrice() { return (double)Data.Call(RequestType.OrderOpenPrice); }
        public DateTime OrderOpenTime() { return (DateTime)Data.Call(RequestType.OrderOpenTime); }
        public void OrderPrint() { Data.Call(RequestType.OrderPrint); }
        public double OrderProfit() { return (double)Data.Call(RequestType.OrderProfit); }
        public bool OrderSelect(int index, int select, int pool) { return (bool)Data.Call(RequestType.OrderSelect, index, select, pool); }
        public bool OrderSelect(int index, int select) { return (bool)Data.Call(RequestType.OrderSelect, index, select, 0); }
        public int OrderSend(string symbol, int cmd, double volume, double price, int slippage, double stoploss, double takeprofit, string comment, int magic, int expiration, int color) { return (int)Data.Call(RequestType.OrderSend, symbol, cmd, volume, price, slippage, stoploss, takeprofit, comment, magic, expiration, color); }
        public int OrderSend(string symbol, int cmd, double volume, double price, int slippage, double stoploss, double takeprofit, string comment, int magic, int expiration) { return (int)Data.Call(RequestType.OrderSend, symbol, cmd, volume, price, slippage, stoploss, takeprofit, comment, magic, expiration, -1); }
        public int OrderSend(string symbol, int cmd, double volume, double price, int slippage, double stoploss, double takeprofit, string comment, int magic) { return (int)Data.Call(RequestType.OrderSend, symbol, cmd, volume, price, slippage, stoploss, takeprofit, comment, magic, 0, -1); }
        public int OrderSend(string symbol, int cmd, double volume, double price, int slippage, double stoploss, double takeprofit, string comment) { return (int)Data.Call(RequestType.OrderSend, symbol, cmd, volume, price, slippage, stoploss, takeprofit, comment, 0, 0, -1); }
        public int OrderSend(string symbol, int cmd, double volume, double price, int slippage, double stoploss, double takeprofit) { return (int)Data.Call(RequestType.OrderSend, symbol, cmd, volume, price, slippage, stoploss, takeprofit, "", 0, 0, -1); }
        public int OrdersHistoryTotal() { return (int)Data.Call(RequestType.OrdersHistoryTotal); }
        public double OrderStopLoss() { return (double)Data.Call(RequestType.OrderStopLoss); }
        public int OrdersTotal() { return (int)Data.Call(RequestType.OrdersTotal); }
        public double OrderSwap() { return (double)Data.Call(RequestType.OrderSwap); }
        public string OrderSymbol() { return (string)Data.Call(RequestType.OrderSymbol); }
        public double OrderTakeProfit() { return (double)Data.Call(RequestType.OrderTakeProfit); }
        public int OrderTicket() { return (int)Data.Call(RequestType.OrderTicket); }
        public int OrderType() { return (int)Data.Call(RequestType.OrderType); }

        // Math
        public double MathAbs(double value) { return (double)Data.Call(RequestType.MathAbs, value); }
        public double MathArccos(double x) { return (double)Data.Call(RequestType.MathArccos, x); }
        public double MathArcsin(double x) { return (double)Data.Call(RequestType.MathArcsin, x); }
        public double MathArctan(double x) { return (double)Data.Call(RequestType.MathArctan, x); }
        public double MathCeil(double x) { return (double)Data.Call(RequestType.MathCeil, x); }
        public double MathCos(double value) { return (double)Data.Call(RequestType.MathCos, value); }
        public double MathExp(double d) { return (double)Data.Call(RequestType.MathExp, d); }
        public double MathFloor(double x) { return (double)Data.Call(RequestType.MathFloor, x); }
        public double MathLog(double x) { return (double)Data.Call(RequestType.MathLog, x); }
        public double MathMax(double value1, double value2) { return (double)Data.Call(RequestType.MathMax, value1, value2); }
        public double MathMin(double value1, double value2) { return (double)Data.Call(RequestType.MathMin, value1, value2); }
        public double MathMod(double value, double value2) { return (double)Data.Call(RequestType.MathMod, value, value2); }
        public double MathPow(double bas, double exponent) { return (double)Data.Call(RequestType.MathPow, bas, exponent); }
        public int MathRand() { return (int)Data.Call(RequestType.MathRand); }
        public double MathRound(double value) { return (double)Data.Call(RequestType.MathRound, value); }
        public double MathSin(double value) { return (double)Data.Call(RequestType.MathSin, value); }
        public double MathSqrt(double x) { return (double)Data.Call(RequestType.MathSqrt, x); }
        public void MathSrand(int seed) { Data.Call(RequestType.MathSrand, seed); }
        public double MathTan(double x) { return (double)Data.Call(RequestType.MathTan, x); }

        // Global variables
        public bool GlobalVariableCheck(string name) { return (bool)Data.Call(RequestType.GlobalVariableCheck, name); }
        public bool GlobalVariableDel(string name) { return (bool)Data.Call(RequestType.GlobalVariableDel, name); }
        public double GlobalVariableGet(string name) { return (double)Data.Call(RequestType.GlobalVariableGet, name); }
        public string GlobalVariableName(int index) { return (string)Data.Call(RequestType.GlobalVariableName, index); }
        public DateTime GlobalVariableSet(string name, double value) { return (DateTime)Data.Call(RequestType.GlobalVariableSet, name, value); }
        public bool GlobalVariableSetOnCondition(string name, double value, double check_value) { return (bool)Data.Call(RequestType.GlobalVariableSetOnCondition, name, value, check_value); }
        public int GlobalVariablesDeleteAll(string prefix_name) { return (int)Data.Call(RequestType.GlobalVariablesDeleteAll, prefix_name); }
        public int GlobalVariablesTotal() { return (int)Data.Call(RequestType.GlobalVariablesTotal); }

        // Objects
        public bool ObjectCreate(string name, int type, int window, int time1, double price1, int time2, double price2, int time3, double price3) { return (bool)Data.Call(RequestType.ObjectCreate, name, type, window, time1, price1, time2, price2, time3, price3); }
        public bool ObjectCreate(string name, int type, int window, int time1, double price1, int time2, double price2) { return (bool)Data.Call(RequestType.ObjectCreate, name, type, window, time1, price1, time2, price2, 0, 0.0); }
        public bool ObjectCreate(string name, int type, int window, int time1, double price1) { return (bool)Data.Call(RequestType.ObjectCreate, name, type, window, time1, price1, 0, 0.0, 0, 0.0); }
        public bool ObjectDelete(string name) { return (bool)Data.Call(RequestType.ObjectDelete, name); }
        public string ObjectDescription(string name) { return (string)Data.Call(RequestType.ObjectDescription, name); }
        public int ObjectFind(string name) { return (int)Data.Call(RequestType.ObjectFind, name); }
        public double ObjectGet(string name, int index) { return (double)Data.Call(RequestType.ObjectGet, name, index); }
        public string ObjectGetFiboDescription(string name, int index) { return (string)Data.Call(RequestType.ObjectGetFiboDescription, name, index); }
        public int ObjectGetShiftByValue(string name, double value) { return (int)Data.Call(RequestType.ObjectGetShiftByValue, name, value); }
        public double ObjectGetValueByShift(string name, int shift) { return (double)Data.Call(RequestType.ObjectGetValueByShift, name, shift); }
        public bool ObjectMove(string name, int point, int time1, double price1) { return (bool)Data.Call(RequestType.ObjectMove, name, point, time1, price1); }
        public string ObjectName(int index) { return (string)Data.Call(RequestType.ObjectName, index); }
        public int ObjectsDeleteAll(int window, int type) { return (int)Data.Call(RequestType.ObjectsDeleteAll, window, type); }
        public int ObjectsDeleteAll(int window) { return (int)Data.Call(RequestType.ObjectsDeleteAll, window, -1); }
        public bool ObjectSet(string name, int index, double value) { return (bool)Data.Call(RequestType.ObjectSet, name, index, value); }
        public bool ObjectSetFiboDescription(string name, int index, string text) { return (bool)Data.Call(RequestType.ObjectSetFiboDescription, name, index, text); }
        public bool ObjectSetText(string name, string text, int font_size, string font, int color) { return (bool)Data.Call(RequestType.ObjectSetText, name, text, font_size, font, color); }
        public bool ObjectSetText(string name, string text, int font_size, string font) { return (bool)Data.Call(RequestType.ObjectSetText, name, text, font_size, font, -1); }
        public bool ObjectSetText(string name, string text, int font_size) { return (bool)Data.Call(RequestType.ObjectSetText, name, text, font_size, "", -1); }
        public int ObjectsTotal(int type) { return (int)Data.Call(RequestType.ObjectsTotal, type); }
        public int ObjectType(string name) { return (int)Data.Call(RequestType.ObjectType, name); }

        // Windows
        public int WindowBarsPerChart() { return (int)Data.Call(RequestType.WindowBarsPerChart); }
        public string WindowExpertName() { return (string)Data.Call(RequestType.WindowExpertName); }
        public int WindowFind(string name) { return (int)Data.Call(RequestType.WindowFind, name); }
        public int WindowFirstVisibleBar() { return (int)Data.Call(RequestType.WindowFirstVisibleBar); }
        public int WindowHandle(string symbol, int timeframe) { return (int)Data.Call(RequestType.WindowHandle, symbol, timeframe); }
        public bool WindowIsVisible(int index) { return (bool)Data.Call(RequestType.WindowIsVisible, index); }
        public int WindowOnDropped() { return (int)Data.Call(RequestType.WindowOnDropped); }
        public double WindowPriceMax(int index) { return (double)Data.Call(RequestType.WindowPriceMax, index); }
        public double WindowPriceMin(int index) { return (double)Data.Call(RequestType.WindowPriceMin, index); }
        public double WindowPriceOnDropped() { return (double)Data.Call(RequestType.WindowPriceOnDropped); }
        public void WindowRedraw() { Data.Call(RequestType.WindowRedraw); }
        public bool WindowScreenShot(string filename, int size_x, int size_y, int start_bar, int chart_scale, int chart_mode) { return (bool)Data.Call(RequestType.WindowScreenShot, filename, size_x, size_y, start_bar, chart_scale, chart_mode); }
        public bool WindowScreenShot(string filename, int size_x, int size_y, int start_bar, int chart_scale) { return (bool)Data.Call(RequestType.WindowScreenShot, filename, size_x, size_y, start_bar, chart_scale, -1); }
        public bool WindowScreenShot(string filename, int size_x, int size_y, int start_bar) { return (bool)Data.Call(RequestType.WindowScreenShot, filename, size_x, size_y, start_bar, -1, -1); }
        public bool WindowScreenShot(string filename, int size_x, int size_y) { return (bool)Data.Call(RequestType.WindowScreenShot, filename, size_x, size_y, -1, -1, -1); }
        public DateTime WindowTimeOnDropped() { return (DateTime)Data.Call(RequestType.WindowTimeOnDropped); }
        public int WindowsTotal() { return (int)Data.Call(RequestType.WindowsTotal); }
        public int WindowXOnDropped() { return (int)Data.Call(RequestType.WindowXOnDropped); }
        public int WindowYOnDropped() { return (int)Data.Call(RequestType.WindowYOnDropped); }

        // Time and date
        public int Day() { return (int)Data.Call(RequestType.Day); }
        public int DayOfWeek() { return (int)Data.Call(RequestType.DayOfWeek); }
        public int DayOfYear() { return (int)Data.Call(RequestType.DayOfYear); }
        public int Hour() { return (int)Data.Call(RequestType.Hour); }
        public int Minute() { return (int)Data.Call(RequestType.Minute); }
        public int Month() { return (int)Data.Call(RequestType.Month); }
        public int Seconds() { return (int)Data.Call(RequestType.Seconds); }
        public DateTime TimeCurrent() { return (DateTime)Data.Call(RequestType.TimeCurrent); }
        public int TimeDay(int date) { return (int)Data.Call(RequestType.TimeDay, date); }
        public int TimeDayOfWeek(int date) { return (int)Data.Call(RequestType.TimeDayOfWeek, date); }
        public int TimeDayOfYear(int date) { return (int)Data.Call(RequestType.TimeDayOfYear, date); }
        public int TimeHour(int time) { return (int)Data.Call(RequestType.TimeHour, time); }
        public DateTime TimeLocal() { return (DateTime)Data.Call(RequestType.TimeLocal); }
        public int TimeMinute(int time) { return (int)Data.Call(RequestType.TimeMinute, time); }
        public int TimeMonth(int time) { return (int)Data.Call(RequestType.TimeMonth, time); }
        public int TimeSeconds(int time) { return (int)Data.Call(RequestType.TimeSeconds, time); }
        public int TimeYear(int time) { return (int)Data.Call(RequestType.TimeYear, time); }
        public int Year() { return (int)Data.Call(RequestType.Year); }

        // Terminal
        public string TerminalCompany() { return (string)Data.Call(RequestType.TerminalCompany); }
        public string TerminalName() { return (string)Data.Call(RequestType.TerminalName); }
        public string TerminalPath() { return (string)Data.Call(RequestType.TerminalPath); }

        // Conversion
        public string CharToStr(int char_code) { return (string)Data.Call(RequestType.CharToStr, char_code); }
        public string DoubleToStr(double value, int digits) { return (string)Data.Call(RequestType.DoubleToStr, value, digits); }
        public double NormalizeDouble(double value, int digits) { return (double)Data.Call(RequestType.NormalizeDouble, value, digits); }
        public double StrToDouble(string value) { return (double)Data.Call(RequestType.StrToDouble, value); }
        public int StrToInteger(string value) { return (int)Data.Call(RequestType.StrToInteger, value); }
        public DateTime StrToTime(string value) { return (DateTime)Data.Call(RequestType.StrToTime, value); }
        public string TimeToStr(int value, int mode) { return (string)Data.Call(RequestType.TimeToStr, value, mode); }
        public string TimeToStr(int value) { return (string)Data.Call(RequestType.TimeToStr, value, 3); }
    }
}
