// Stand-in for the MetaTrader 4 terminal and the expert advisor that runs in it (the real terminal
// is a Windows host program that can't be had here). It loads the real MetaTraderApiInternal.dll,
// opens its endpoint with Server.initInstance(port) and answers, one at a time, the requests that
// MetaTrader clients send, from a small simulated account and market of its own.
// Usage: mono MT4Terminal.exe [port=55555] [terminal folder] [random seed] [tick file]
using System;
using System.Globalization;
using System.IO;
using System.Text;
using System.Threading;
using MetaTraderApi.Internal;

namespace MT4Terminal
{
    partial class Terminal
    {
        static readonly CultureInfo Invariant = CultureInfo.InvariantCulture;

        readonly string Folder;
        Server Srv;
        int LastError;
        Random MathRandom = new Random(1);
        string ChartComment = "";

        Terminal(string folder)
        {
            Folder = folder;
        }

        static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 55555;
            string folder = Path.GetFullPath(args.Length > 1 ? args[1] : Path.Combine(Path.GetTempPath(), "MT4Terminal-" + port));
            Terminal terminal = new Terminal(folder);
            terminal.StartMarket(args.Length > 2 ? int.Parse(args[2]) : 1);
            terminal.TickFile = args.Length > 3 ? Path.GetFullPath(args[3]) : null;
            terminal.WriteSymbolsFile();
            terminal.Srv = Server.getInstance(Server.initInstance(port));
            Console.WriteLine("MT4Terminal listening on port " + port + ", terminal folder " + folder);
            terminal.Run();
        }

        /// <summary>history/&lt;server&gt;/symbols.sel: one 1936-byte record per symbol, the name in the first 12 bytes.</summary>
        void WriteSymbolsFile()
        {
            string dir = Path.Combine(Folder, "history", AccountServer);
            Directory.CreateDirectory(dir);
            byte[] data = new byte[Symbols.Count * 1936];
            for (int i = 0; i < Symbols.Count; i++)
                Encoding.ASCII.GetBytes(Symbols[i].Name, 0, Symbols[i].Name.Length, data, i * 1936);
            File.WriteAllBytes(Path.Combine(dir, "symbols.sel"), data);
        }

        void Journal(string text)
        {
            Console.WriteLine(DateTime.Now.ToString("HH:mm:ss.fff", Invariant) + " " + text);
        }

        void Run()
        {
            while (true)
            {
                TickIfDue();
                if (!Srv.waitRequest())
                    continue;
                RequestType type = (RequestType)Srv.requestType();
                object answer;
                try
                {
                    answer = Answer(type);
                }
                catch (Exception ex)
                {
                    Journal(type + " failed: " + ex.Message);
                    LastError = 4051;
                    answer = null;
                }
                if (answer == Void)
                    Srv.setVoidResponse();
                else if (answer is MtTime)
                    Srv.setDatetimeResponse(((MtTime)answer).Value);
                else if (answer is int[])
                    Srv.setDatetimeArrayResponse((int[])answer);
                else if (answer is QuoteStruct)
                    Srv.setQuoteResponse(((QuoteStruct)answer).Bid, ((QuoteStruct)answer).Ask);
                else
                    Srv.setResponse(answer);
            }
        }

        struct MtTime
        {
            public int Value;
        }

        static readonly object Void = new object();

        static MtTime Time(int value)
        {
            return new MtTime { Value = value };
        }

        int I(int index) { return Srv.intParam(index); }
        double D(int index) { return Srv.doubleParam(index); }
        string S(int index) { return Srv.stringParam(index) ?? ""; }
        bool B(int index) { return Srv.boolParam(index); }

        /// <summary>Does what the request asks and gives its answer, typed as the client reads it.</summary>
        object Answer(RequestType type)
        {
            Symbol chart = Find(ChartSymbol);
            DateTime now = ToNet(Now);
            switch (type)
            {
                // Account
                case RequestType.AccountBalance: return Balance;
                case RequestType.AccountCredit: return Credit;
                case RequestType.AccountCompany: return AccountCompany;
                case RequestType.AccountCurrency: return Currency;
                case RequestType.AccountEquity: return Equity();
                case RequestType.AccountFreeMargin: return FreeMargin();
                case RequestType.AccountFreeMarginCheck:
                {
                    Symbol s = Sym(S(0));
                    return s == null ? 0.0 : FreeMargin() - Margin(s, D(2));
                }
                case RequestType.AccountFreeMarginMode: return 1.0;
                case RequestType.AccountLeverage: return Leverage;
                case RequestType.AccountMargin: return UsedMargin();
                case RequestType.AccountName: return AccountName;
                case RequestType.AccountNumber: return AccountNumber;
                case RequestType.AccountProfit: return Profit();
                case RequestType.AccountServer: return AccountServer;
                case RequestType.AccountStopoutLevel: return 50;
                case RequestType.AccountStopoutMode: return 0;

                // Checks: reading the last error clears it, as in MQL
                case RequestType.GetLastError:
                {
                    int error = LastError;
                    LastError = 0;
                    return error;
                }
                case RequestType.GetLastErrorDescription: return ErrorText(LastError);
                case RequestType.ErrorDescription: return ErrorText(I(0));
                case RequestType.IsConnected:
                case RequestType.IsDemo:
                case RequestType.IsDllsAllowed:
                case RequestType.IsExpertEnabled:
                case RequestType.IsLibrariesAllowed:
                case RequestType.IsTradeAllowed: return true;
                case RequestType.IsOptimization:
                case RequestType.IsStopped:
                case RequestType.IsTesting:
                case RequestType.IsTradeContextBusy:
                case RequestType.IsVisualMode: return false;
                case RequestType.UninitializeReason: return 0;

                // Common
                case RequestType.Alert: Journal("Alert: " + S(0)); return Void;
                case RequestType.Comment: ChartComment = S(0); Journal("Comment: " + ChartComment); return Void;
                case RequestType.Print: Journal(S(0)); return Void;
                case RequestType.PlaySound: Journal("PlaySound: " + S(0)); return Void;
                case RequestType.SendMail: Journal("SendMail: " + S(0) + ": " + S(1)); return Void;
                case RequestType.SendFTP:
                {
                    bool exists = File.Exists(Path.Combine(Path.Combine(Folder, "experts", "files"), S(0)));
                    Journal("SendFTP: " + S(0) + (exists ? "" : " (no such file)"));
                    return exists || Fail(4051, false);
                }
                case RequestType.MessageBox: Journal("MessageBox: " + S(1) + ": " + S(0)); return 1;
                case RequestType.Sleep: Thread.Sleep(Math.Max(0, I(0))); return Void;
                case RequestType.Logon: Journal("Logon: " + S(0) + " @ " + S(2)); return Void;
                case RequestType.GetTickCount: return Environment.TickCount;
                case RequestType.MarketInfo: return MarketInfo(S(0), I(1));

                // Quotes and the chart's predefined variables
                case RequestType.GetQuote:
                {
                    Symbol s = Sym(S(0));
                    return new QuoteStruct { Bid = s == null ? 0 : s.Bid, Ask = s == null ? 0 : s.Ask };
                }
                case RequestType.Ask: return chart.Ask;
                case RequestType.Bid: return chart.Bid;
                case RequestType.Bars: return Series(ChartSymbol, ChartPeriod).Count;
                case RequestType.Digits: return chart.Digits;
                case RequestType.Point: return chart.Point;
                case RequestType.Open: return BarValue(ChartSymbol, ChartPeriod, I(0), 0);
                case RequestType.Low: return BarValue(ChartSymbol, ChartPeriod, I(0), 1);
                case RequestType.High: return BarValue(ChartSymbol, ChartPeriod, I(0), 2);
                case RequestType.Close: return BarValue(ChartSymbol, ChartPeriod, I(0), 3);
                case RequestType.Volume: return BarValue(ChartSymbol, ChartPeriod, I(0), 4);
                case RequestType.Time: return Time((int)BarValue(ChartSymbol, ChartPeriod, I(0), 5));
                case RequestType.HideTestIndicators: return Void;
                case RequestType.Period: return ChartPeriod;
                case RequestType.RefreshRates:
                {
                    bool fresh = Ticks != TicksAtRefresh;
                    TicksAtRefresh = Ticks;
                    return fresh;
                }
                case RequestType.Symbol: return ChartSymbol;

                // History series (count int.MaxValue means all)
                case RequestType.GetSeries: return SeriesValues(I(0), S(1), I(2), I(3));
                case RequestType.GetTimeSeries: return SeriesTimes(S(1), I(2), I(3));
                case RequestType.iBars: return Series(S(0), I(1))?.Count ?? 0;
                case RequestType.iBarShift: return BarShift(S(0), I(1), I(2), B(3));
                case RequestType.iOpen: return BarValue(S(0), I(1), I(2), 0);
                case RequestType.iLow: return BarValue(S(0), I(1), I(2), 1);
                case RequestType.iHigh: return BarValue(S(0), I(1), I(2), 2);
                case RequestType.iClose: return BarValue(S(0), I(1), I(2), 3);
                case RequestType.iVolume: return BarValue(S(0), I(1), I(2), 4);
                case RequestType.iTime: return Time((int)BarValue(S(0), I(1), I(2), 5));
                case RequestType.iHighest: return Extreme(S(0), I(1), I(2), I(3), I(4), true);
                case RequestType.iLowest: return Extreme(S(0), I(1), I(2), I(3), I(4), false);

                // Indicators
                case RequestType.iAC: case RequestType.iAD: case RequestType.iAlligator: case RequestType.iADX:
                case RequestType.iATR: case RequestType.iAO: case RequestType.iBearsPower: case RequestType.iBands:
                case RequestType.iBullsPower: case RequestType.iCCI: case RequestType.iCustom0: case RequestType.iCustom1:
                case RequestType.iCustom2: case RequestType.iCustom3: case RequestType.iDeMarker: case RequestType.iEnvelopes:
                case RequestType.iForce: case RequestType.iFractals: case RequestType.iGator: case RequestType.iIchimoku:
                case RequestType.iBWMFI: case RequestType.iMomentum: case RequestType.iMFI: case RequestType.iMA:
                case RequestType.iOsMA: case RequestType.iMACD: case RequestType.iOBV: case RequestType.iSAR:
                case RequestType.iRSI: case RequestType.iRVI: case RequestType.iStdDev: case RequestType.iStochastic:
                case RequestType.iWPR:
                    return Indicator(type.ToString(), I, D, S(0), I(1));

                // Trading
                case RequestType.OrderSend: return OrderSend(S(0), I(1), D(2), D(3), I(4), D(5), D(6), S(7), I(8), I(9));
                case RequestType.OrderClose: return OrderClose(I(0), D(1), D(2), I(3));
                case RequestType.OrderCloseBy: return OrderCloseBy(I(0), I(1));
                case RequestType.OrderModify: return OrderModify(I(0), D(1), D(2), D(3), I(4));
                case RequestType.OrderDelete: return OrderDelete(I(0));
                case RequestType.OrderSelect: return OrderSelect(I(0), I(1), I(2));
                case RequestType.OrdersTotal: return Open.Count;
                case RequestType.OrdersHistoryTotal: return History.Count;
                case RequestType.OrderTicket: return OrderField(o => o.Ticket, 0);
                case RequestType.OrderType: return OrderField(o => o.Type, -1);
                case RequestType.OrderSymbol: return OrderField(o => o.Symbol, "");
                case RequestType.OrderComment: return OrderField(o => o.Comment, "");
                case RequestType.OrderMagicNumber: return OrderField(o => o.Magic, 0);
                case RequestType.OrderLots: return OrderField(o => o.Lots, 0.0);
                case RequestType.OrderOpenPrice: return OrderField(o => o.OpenPrice, 0.0);
                case RequestType.OrderStopLoss: return OrderField(o => o.StopLoss, 0.0);
                case RequestType.OrderTakeProfit: return OrderField(o => o.TakeProfit, 0.0);
                case RequestType.OrderSwap: return OrderField(o => o.Swap, 0.0);
                case RequestType.OrderCommission: return OrderField(o => o.Commission, 0.0);
                case RequestType.OrderClosePrice: return OrderField(o => Open.Contains(o) ? MarketClose(o) : o.ClosePrice, 0.0);
                case RequestType.OrderProfit: return OrderField(o => Open.Contains(o) ? ProfitAt(o, MarketClose(o)) : o.Profit, 0.0);
                case RequestType.OrderOpenTime: return Time((int)OrderField(o => o.OpenTime, 0));
                case RequestType.OrderCloseTime: return Time((int)OrderField(o => o.CloseTime, 0));
                case RequestType.OrderExpiration: return Time((int)OrderField(o => o.Expiration, 0));
                case RequestType.OrderPrint:
                    if (Selected != null)
                        Journal("#" + Selected.Ticket + " " + Selected.Symbol + " type " + Selected.Type + " " + Selected.Lots + " lots at " + Selected.OpenPrice);
                    return Void;

                // Maths
                case RequestType.MathAbs: return Math.Abs(D(0));
                case RequestType.MathArccos: return Math.Acos(D(0));
                case RequestType.MathArcsin: return Math.Asin(D(0));
                case RequestType.MathArctan: return Math.Atan(D(0));
                case RequestType.MathCeil: return Math.Ceiling(D(0));
                case RequestType.MathCos: return Math.Cos(D(0));
                case RequestType.MathExp: return Math.Exp(D(0));
                case RequestType.MathFloor: return Math.Floor(D(0));
                case RequestType.MathLog: return Math.Log(D(0));
                case RequestType.MathMax: return Math.Max(D(0), D(1));
                case RequestType.MathMin: return Math.Min(D(0), D(1));
                case RequestType.MathMod: return D(0) % D(1);
                case RequestType.MathPow: return Math.Pow(D(0), D(1));
                case RequestType.MathRand: return MathRandom.Next(32768);
                case RequestType.MathRound: return Math.Round(D(0), MidpointRounding.AwayFromZero);
                case RequestType.MathSin: return Math.Sin(D(0));
                case RequestType.MathSqrt: return Math.Sqrt(D(0));
                case RequestType.MathSrand: MathRandom = new Random(I(0)); return Void;
                case RequestType.MathTan: return Math.Tan(D(0));

                // Global variables
                case RequestType.GlobalVariableCheck: return Globals.ContainsKey(S(0));
                case RequestType.GlobalVariableDel: return Globals.Remove(S(0));
                case RequestType.GlobalVariableGet: return GlobalGet(S(0));
                case RequestType.GlobalVariableName: return I(0) >= 0 && I(0) < Globals.Count ? new System.Collections.Generic.List<string>(Globals.Keys)[I(0)] : Fail(4051, "");
                case RequestType.GlobalVariableSet: return Time(GlobalSet(S(0), D(1)) ? Now : 0);
                case RequestType.GlobalVariableSetOnCondition: return GlobalSetOnCondition(S(0), D(1), D(2));
                case RequestType.GlobalVariablesDeleteAll: return GlobalsDeleteAll(S(0));
                case RequestType.GlobalVariablesTotal: return Globals.Count;

                // Chart objects
                case RequestType.ObjectCreate: return ObjectCreate(S(0), I(1), I(2), I(3), D(4), I(5), D(6), I(7), D(8));
                case RequestType.ObjectDelete: return Objects.Remove(S(0)) || Fail(4202, false);
                case RequestType.ObjectDescription: return Obj(S(0)) == null ? "" : Obj(S(0)).Text;
                case RequestType.ObjectFind: return Objects.ContainsKey(S(0)) ? Objects[S(0)].Window : -1;
                case RequestType.ObjectGet:
                {
                    ChartObject o = Obj(S(0));
                    double value = 0;
                    return o == null || o.Props.TryGetValue(I(1), out value) ? value : 0.0;
                }
                case RequestType.ObjectSet:
                {
                    ChartObject o = Obj(S(0));
                    if (o != null)
                        o.Props[I(1)] = D(2);
                    return o != null;
                }
                case RequestType.ObjectMove:
                {
                    ChartObject o = Obj(S(0));
                    if (o == null || I(1) < 0 || I(1) > 2)
                        return o == null ? false : Fail(4205, false);
                    o.Props[I(1) * 2] = I(2);
                    o.Props[I(1) * 2 + 1] = D(3);
                    return true;
                }
                case RequestType.ObjectGetFiboDescription:
                {
                    ChartObject o = Obj(S(0));
                    string text = "";
                    return o == null || o.Levels.TryGetValue(I(1), out text) ? text ?? "" : "";
                }
                case RequestType.ObjectSetFiboDescription:
                {
                    ChartObject o = Obj(S(0));
                    if (o != null)
                        o.Levels[I(1)] = S(2);
                    return o != null;
                }
                case RequestType.ObjectSetText: return ObjectSetText(S(0), S(1), I(2), S(3), I(4));
                case RequestType.ObjectGetShiftByValue: return ObjectShiftByValue(S(0), D(1));
                case RequestType.ObjectGetValueByShift: return ObjectValueByShift(S(0), I(1));
                case RequestType.ObjectName: return I(0) >= 0 && I(0) < Objects.Count ? new System.Collections.Generic.List<string>(Objects.Keys)[I(0)] : Fail(4051, "");
                case RequestType.ObjectsDeleteAll: return ObjectsDeleteAll(I(0), I(1));
                case RequestType.ObjectsTotal:
                {
                    int count = 0;
                    foreach (ChartObject o in Objects.Values)
                        if (I(0) == -1 || o.Type == I(0))
                            count++;
                    return count;
                }
                case RequestType.ObjectType: return Obj(S(0)) == null ? -1 : Obj(S(0)).Type;

                // The chart window (one, no indicator subwindows; the expert was attached, not dropped)
                case RequestType.WindowBarsPerChart: return ChartBars;
                case RequestType.WindowExpertName: return "MT4Terminal";
                case RequestType.WindowFind: return -1;
                case RequestType.WindowFirstVisibleBar: return ChartBars - 1;
                case RequestType.WindowHandle: return S(0) == ChartSymbol && I(1) == ChartPeriod ? ChartHandle : 0;
                case RequestType.WindowIsVisible: return I(0) == 0;
                case RequestType.WindowOnDropped: return 0;
                case RequestType.WindowPriceMax: return WindowPrice(I(0), true);
                case RequestType.WindowPriceMin: return WindowPrice(I(0), false);
                case RequestType.WindowPriceOnDropped: return 0.0;
                case RequestType.WindowTimeOnDropped: return Time(0);
                case RequestType.WindowXOnDropped: return 0;
                case RequestType.WindowYOnDropped: return 0;
                case RequestType.WindowRedraw: return Void;
                case RequestType.WindowScreenShot: return ScreenShot(S(0), I(1), I(2), I(3), I(4), I(5));
                case RequestType.WindowsTotal: return 1;

                // Time (server time = time of the last tick)
                case RequestType.Day: return now.Day;
                case RequestType.DayOfWeek: return (int)now.DayOfWeek;
                case RequestType.DayOfYear: return now.DayOfYear;
                case RequestType.Hour: return now.Hour;
                case RequestType.Minute: return now.Minute;
                case RequestType.Month: return now.Month;
                case RequestType.Seconds: return now.Second;
                case RequestType.Year: return now.Year;
                case RequestType.TimeCurrent: return Time(Now);
                case RequestType.TimeLocal: return Time(ToMt(DateTime.Now));
                case RequestType.TimeDay: return ToNet(I(0)).Day;
                case RequestType.TimeDayOfWeek: return (int)ToNet(I(0)).DayOfWeek;
                case RequestType.TimeDayOfYear: return ToNet(I(0)).DayOfYear;
                case RequestType.TimeHour: return ToNet(I(0)).Hour;
                case RequestType.TimeMinute: return ToNet(I(0)).Minute;
                case RequestType.TimeMonth: return ToNet(I(0)).Month;
                case RequestType.TimeSeconds: return ToNet(I(0)).Second;
                case RequestType.TimeYear: return ToNet(I(0)).Year;

                // Terminal
                case RequestType.TerminalCompany: return AccountCompany;
                case RequestType.TerminalName: return "MT4Terminal";
                case RequestType.TerminalPath: return Folder;

                // Conversion
                case RequestType.CharToStr: return ((char)I(0)).ToString();
                case RequestType.DoubleToStr: return D(0).ToString("F" + Math.Max(0, Math.Min(8, I(1))), Invariant);
                case RequestType.NormalizeDouble: return Math.Round(D(0), Math.Max(0, Math.Min(8, I(1))));
                case RequestType.StrToDouble:
                {
                    double value;
                    return double.TryParse(S(0), NumberStyles.Float, Invariant, out value) ? value : 0.0;
                }
                case RequestType.StrToInteger:
                {
                    int value;
                    return int.TryParse(S(0).Trim(), NumberStyles.Integer, Invariant, out value) ? value : 0;
                }
                case RequestType.StrToTime: return Time(StrToTime(S(0)));
                case RequestType.TimeToStr: return TimeToStr(I(0), I(1));

                default:
                    Journal("unknown request " + type);
                    return Fail<object>(4051, null);
            }
        }
    }
}
