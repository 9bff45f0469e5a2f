// Stand-in for the MetaTrader 4 terminal (see Terminal.cs): the symbols, their quotes moving as a
// seeded random walk (or, given a tick file, as its lines say), and the price history built from
// those ticks.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace MT4Terminal
{
    class Bar
    {
        public int Time;
        public double Open, High, Low, Close, Volume;
    }

    class Symbol
    {
        public string Name, Base, Quote;
        public int Digits, Spread, StopLevel;
        public double Point, Contract, MinLot, LotStep, MaxLot, Bid, Ask;
        public readonly List<Bar> M1 = new List<Bar>(); // oldest first
    }

    partial class Terminal
    {
        const int HistoryMinutes = 7 * 1440;
        const int TickMs = 500;

        readonly List<Symbol> Symbols = new List<Symbol>();
        Random Rnd;
        int Now, LastTickMs, Ticks, TicksAtRefresh;
        string TickFile;
        long TickFileOffset;

        void AddSymbol(string name, int digits, double contract, double price, int spread, int stopLevel, double minLot)
        {
            Symbols.Add(new Symbol { Name = name, Base = name.Substring(0, 3), Quote = name.Substring(3, 3), Digits = digits,
                Point = Math.Pow(10, -digits), Contract = contract, Bid = price, Spread = spread, StopLevel = stopLevel,
                MinLot = minLot, LotStep = minLot, MaxLot = 100 });
        }

        /// <summary>Builds a week of history by ticking every symbol each 6 seconds up to now.</summary>
        void StartMarket(int seed)
        {
            Rnd = new Random(seed);
            AddSymbol("EURUSD", 5, 100000, 1.10000, 12, 10, 0.01);
            AddSymbol("GBPUSD", 5, 100000, 1.27000, 15, 10, 0.01);
            AddSymbol("USDJPY", 3, 100000, 150.000, 14, 10, 0.01);
            AddSymbol("EURGBP", 5, 100000, 0.86000, 18, 10, 0.01);
            AddSymbol("XAUUSD", 2, 100, 2000.00, 30, 20, 0.01);
            int now = ToMt(DateTime.UtcNow);
            for (int t = now - HistoryMinutes * 60; t <= now; t += 6)
                foreach (Symbol s in Symbols)
                    Tick(s, t);
            Now = now;
        }

        void Tick(Symbol s, int time)
        {
            Tick(s, time, s.Bid + Rnd.Next(-3, 4) * s.Point);
        }

        void Tick(Symbol s, int time, double bid)
        {
            s.Bid = Math.Round(bid, s.Digits);
            s.Ask = Math.Round(s.Bid + s.Spread * s.Point, s.Digits);
            int minute = time - time % 60;
            Bar last = s.M1.Count > 0 ? s.M1[s.M1.Count - 1] : null;
            // Minutes without a tick get flat bars at the last close (the bid for the first bar).
            double fill = last == null ? s.Bid : last.Close;
            for (int t = last == null ? minute : last.Time + 60; t <= minute; t += 60)
                s.M1.Add(last = new Bar { Time = t, Open = fill, High = fill, Low = fill, Close = fill });
            last.High = Math.Max(last.High, s.Bid);
            last.Low = Math.Min(last.Low, s.Bid);
            last.Close = s.Bid;
            last.Volume++;
        }

        /// <summary>Moves the market when a tick is due, then fires pending orders, stops and limits.</summary>
        void TickIfDue()
        {
            if (unchecked(Environment.TickCount - LastTickMs) < TickMs)
                return;
            LastTickMs = Environment.TickCount;
            Now = ToMt(DateTime.UtcNow);
            if (TickFile != null)
                ReadTicks();
            else
                foreach (Symbol s in Symbols)
                    Tick(s, Now);
            Ticks++;
            CheckOrders();
        }

        /// <summary>
        /// Tick-file mode: the quotes stand still except where a line "SYMBOL BID" (invariant
        /// number) was appended to the file since the last tick; each such line moves that
        /// symbol's bid there (the ask follows at its spread).
        /// </summary>
        void ReadTicks()
        {
            string text;
            using (FileStream stream = new FileStream(TickFile, FileMode.OpenOrCreate, FileAccess.Read, FileShare.ReadWrite))
            {
                stream.Seek(TickFileOffset, SeekOrigin.Begin);
                text = new StreamReader(stream, Encoding.ASCII).ReadToEnd();
            }
            text = text.Substring(0, text.LastIndexOf('\n') + 1); // complete lines only
            TickFileOffset += text.Length;
            foreach (string line in text.Split('\n'))
            {
                string[] fields = line.Trim().Split(' ');
                Symbol s = fields.Length == 2 ? Find(fields[0]) : null;
                if (s != null)
                    Tick(s, Now, double.Parse(fields[1], Invariant));
            }
        }

        Symbol Find(string name)
        {
            return Symbols.Find(s => s.Name == name);
        }

        /// <summary>The symbol, or null with error 4106 (unknown symbol).</summary>
        Symbol Sym(string name)
        {
            Symbol s = Find(name);
            if (s == null)
                LastError = 4106;
            return s;
        }

        static readonly int[] Timeframes = { 1, 5, 15, 30, 60, 240, 1440, 10080, 43200 };

        int BarStart(int t, int tf)
        {
            if (tf == 43200)
            {
                DateTime d = ToNet(t);
                return ToMt(new DateTime(d.Year, d.Month, 1));
            }
            if (tf == 10080)
                return t - t % 86400 - (int)ToNet(t).DayOfWeek * 86400;
            return t - t % (tf * 60);
        }

        /// <summary>The bars of a symbol and timeframe (0 = the chart's), newest first; null on error.</summary>
        List<Bar> Series(string symbol, int tf)
        {
            Symbol s = Sym(symbol);
            if (s == null)
                return null;
            if (tf == 0)
                tf = ChartPeriod;
            if (Array.IndexOf(Timeframes, tf) < 0)
            {
                LastError = 4051;
                return null;
            }
            List<Bar> bars = new List<Bar>();
            for (int i = s.M1.Count - 1; i >= 0; i--)
            {
                Bar m = s.M1[i];
                int start = BarStart(m.Time, tf);
                Bar b = bars.Count > 0 ? bars[bars.Count - 1] : null;
                if (b == null || b.Time != start)
                    bars.Add(new Bar { Time = start, Open = m.Open, High = m.High, Low = m.Low, Close = m.Close, Volume = m.Volume });
                else
                {
                    b.Open = m.Open;
                    b.High = Math.Max(b.High, m.High);
                    b.Low = Math.Min(b.Low, m.Low);
                    b.Volume += m.Volume;
                }
            }
            return bars;
        }

        static double Field(Bar b, int mode)
        {
            switch (mode)
            {
                case 0: return b.Open;
                case 1: return b.Low;
                case 2: return b.High;
                case 3: return b.Close;
                case 4: return b.Volume;
                default: return b.Time;
            }
        }

        /// <summary>One value of a bar (series mode: 0 open, 1 low, 2 high, 3 close, 4 volume), 0 past the history.</summary>
        double BarValue(string symbol, int tf, int shift, int mode)
        {
            List<Bar> b = Series(symbol, tf);
            return b == null || shift < 0 || shift >= b.Count ? 0 : Field(b[shift], mode);
        }

        double[] SeriesValues(int mode, string symbol, int tf, int count)
        {
            List<Bar> b = Series(symbol, tf) ?? new List<Bar>();
            double[] values = new double[Math.Max(0, Math.Min(count, b.Count))];
            for (int i = 0; i < values.Length; i++)
                values[i] = Field(b[i], mode);
            return values;
        }

        int[] SeriesTimes(string symbol, int tf, int count)
        {
            List<Bar> b = Series(symbol, tf) ?? new List<Bar>();
            int[] times = new int[Math.Max(0, Math.Min(count, b.Count))];
            for (int i = 0; i < times.Length; i++)
                times[i] = b[i].Time;
            return times;
        }

        int BarShift(string symbol, int tf, int time, bool exact)
        {
            List<Bar> b = Series(symbol, tf);
            if (b == null || b.Count == 0)
                return -1;
            for (int i = 0; i < b.Count; i++)
                if (b[i].Time <= time)
                    return exact && b[i].Time != BarStart(time, tf == 0 ? ChartPeriod : tf) ? -1 : i;
            return exact ? -1 : b.Count - 1;
        }

        int Extreme(string symbol, int tf, int mode, int count, int start, bool highest)
        {
            List<Bar> b = Series(symbol, tf);
            if (b == null || start < 0 || start >= b.Count)
                return -1;
            int end = count <= 0 ? b.Count : Math.Min(b.Count, start + count);
            int best = start;
            for (int i = start; i < end; i++)
                if (highest ? Field(b[i], mode) > Field(b[best], mode) : Field(b[i], mode) < Field(b[best], mode))
                    best = i;
            return best;
        }

        /// <summary>MarketInfo: symbol properties and live prices in MQL's modes.</summary>
        double MarketInfo(string symbol, int mode)
        {
            Symbol s = Sym(symbol);
            if (s == null)
                return 0;
            switch (mode)
            {
                case 1: return BarValue(symbol, 1440, 0, 1);
                case 2: return BarValue(symbol, 1440, 0, 2);
                case 5: return Now;
                case 9: return s.Bid;
                case 10: return s.Ask;
                case 11: return s.Point;
                case 12: return s.Digits;
                case 13: return Math.Round((s.Ask - s.Bid) / s.Point);
                case 14: return s.StopLevel;
                case 15: return s.Contract;
                case 16: return ToAccount(s.Contract * s.Point, s.Quote);
                case 17: return s.Point;
                case 18: case 19: case 20: case 21: case 26: case 27: case 28: case 29: case 30: case 33: return 0;
                case 22: return 1;
                case 23: return s.MinLot;
                case 24: return s.LotStep;
                case 25: return s.MaxLot;
                case 31: return s.Contract / 2;
                case 32: return Margin(s, 1);
                default: LastError = 4051; return 0;
            }
        }
    }
}
