// Stand-in for the MetaTrader 4 terminal (see Terminal.cs): the chart the expert runs on (objects,
// window queries, screenshots), the terminal's global variables and the MQL error texts.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;

namespace MT4Terminal
{
    class ChartObject
    {
        public int Type, Window;
        public string Text = "";
        public readonly Dictionary<int, double> Props = new Dictionary<int, double>();
        public readonly Dictionary<int, string> Levels = new Dictionary<int, string>();
    }

    partial class Terminal
    {
        const string ChartSymbol = "EURUSD";
        const int ChartPeriod = 60, ChartBars = 100, ChartHandle = 0x10001;

        readonly SortedDictionary<string, double> Globals = new SortedDictionary<string, double>();
        readonly SortedDictionary<string, ChartObject> Objects = new SortedDictionary<string, ChartObject>();

        bool GlobalSet(string name, double value)
        {
            Globals[name] = value;
            return true;
        }

        double GlobalGet(string name)
        {
            double value;
            return Globals.TryGetValue(name, out value) ? value : Fail(4058, 0.0);
        }

        bool GlobalSetOnCondition(string name, double value, double check)
        {
            double old;
            if (!Globals.TryGetValue(name, out old))
                return Fail(4058, false);
            if (old != check)
                return false;
            Globals[name] = value;
            return true;
        }

        int GlobalsDeleteAll(string prefix)
        {
            string[] names = Globals.Keys.Where(n => string.IsNullOrEmpty(prefix) || n.StartsWith(prefix)).ToArray();
            foreach (string n in names)
                Globals.Remove(n);
            return names.Length;
        }

        /// <summary>The object, or null with error 4202 (object does not exist).</summary>
        ChartObject Obj(string name)
        {
            ChartObject o;
            return Objects.TryGetValue(name, out o) ? o : Fail<ChartObject>(4202, null);
        }

        bool ObjectCreate(string name, int type, int window, int t1, double p1, int t2, double p2, int t3, double p3)
        {
            if (Objects.ContainsKey(name))
                return Fail(4200, false);
            if (window != 0)
                return Fail(4206, false);
            ChartObject o = new ChartObject { Type = type, Window = window };
            double[] points = { t1, p1, t2, p2, t3, p3 };
            for (int i = 0; i < points.Length; i++)
                o.Props[i] = points[i];
            Objects[name] = o;
            return true;
        }

        bool ObjectSetText(string name, string text, int size, string font, int color)
        {
            ChartObject o = Obj(name);
            if (o == null)
                return false;
            o.Text = text;
            o.Props[100] = size;
            if (color != -1)
                o.Props[6] = color;
            return true;
        }

        int ObjectsDeleteAll(int window, int type)
        {
            string[] names = Objects.Where(p => (window == -1 || p.Value.Window == window) && (type == -1 || p.Value.Type == type)).Select(p => p.Key).ToArray();
            foreach (string n in names)
                Objects.Remove(n);
            return names.Length;
        }

        /// <summary>Price of the line through the object's first two points at a time.</summary>
        double LinePrice(ChartObject o, int time)
        {
            double t1 = o.Props[0], p1 = o.Props[1], t2 = o.Props[2], p2 = o.Props[3];
            return t1 == t2 ? p1 : p1 + (p2 - p1) * (time - t1) / (t2 - t1);
        }

        double ObjectValueByShift(string name, int shift)
        {
            ChartObject o = Obj(name);
            List<Bar> b = Series(ChartSymbol, ChartPeriod);
            if (o == null || shift < 0 || shift >= b.Count)
                return o == null ? 0 : Fail(4205, 0.0);
            return LinePrice(o, b[shift].Time);
        }

        int ObjectShiftByValue(string name, double value)
        {
            ChartObject o = Obj(name);
            if (o == null)
                return -1;
            double t1 = o.Props[0], p1 = o.Props[1], t2 = o.Props[2], p2 = o.Props[3];
            if (p1 == p2)
                return Fail(4205, -1);
            return BarShift(ChartSymbol, ChartPeriod, (int)(t1 + (value - p1) * (t2 - t1) / (p2 - p1)), false);
        }

        double WindowPrice(int index, bool max)
        {
            if (index != 0)
                return Fail(4206, 0.0);
            List<Bar> b = Series(ChartSymbol, ChartPeriod);
            return max ? Hh(b, ChartBars, 0) : Ll(b, ChartBars, 0);
        }

        /// <summary>Draws the chart's closes as a line into the terminal's files folder.</summary>
        bool ScreenShot(string file, int width, int height, int startBar, int scale, int mode)
        {
            if (width <= 0 || height <= 0)
                return Fail(4051, false);
            List<Bar> b = Series(ChartSymbol, ChartPeriod);
            int first = startBar < 0 ? 0 : startBar, count = Math.Min(ChartBars, b.Count - first);
            if (count < 2)
                return Fail(4051, false);
            double hi = Hh(b, count, first), lo = Ll(b, count, first);
            PointF[] line = new PointF[count];
            for (int i = 0; i < count; i++)
                line[i] = new PointF(width - 1 - i * (width - 1f) / (count - 1), (float)((hi - b[first + i].Close) / Math.Max(hi - lo, 1e-9) * (height - 1)));
            string path = Path.Combine(Path.Combine(Folder, "experts", "files"), file);
            Directory.CreateDirectory(Path.GetDirectoryName(path));
            using (Bitmap image = new Bitmap(width, height))
            using (Graphics g = Graphics.FromImage(image))
            {
                g.Clear(Color.Black);
                g.DrawLines(Pens.Lime, line);
                image.Save(path, path.EndsWith(".png", StringComparison.OrdinalIgnoreCase) ? ImageFormat.Png : ImageFormat.Gif);
            }
            return true;
        }

        static readonly Dictionary<int, string> ErrorTexts = new Dictionary<int, string>
        {
            { 0, "no error" }, { 1, "no error, but the result is unknown" }, { 2, "common error" },
            { 3, "invalid trade parameters" }, { 4, "trade server is busy" }, { 6, "no connection with trade server" },
            { 129, "invalid price" }, { 130, "invalid stops" }, { 131, "invalid trade volume" },
            { 133, "trade is disabled" }, { 134, "not enough money" }, { 136, "off quotes" }, { 138, "requote" },
            { 146, "trade context is busy" }, { 4051, "invalid function parameter value" },
            { 4055, "custom indicator error" }, { 4058, "global variable not found" }, { 4105, "no order selected" },
            { 4106, "unknown symbol" }, { 4108, "invalid ticket" }, { 4200, "object already exists" },
            { 4202, "object does not exist" }, { 4205, "object coordinates error" }, { 4206, "no specified subwindow" }
        };

        static string ErrorText(int code)
        {
            string text;
            return ErrorTexts.TryGetValue(code, out text) ? text : "unknown error";
        }

        static DateTime ToNet(int time)
        {
            return new DateTime(1970, 1, 1).AddSeconds(time);
        }

        static int ToMt(DateTime time)
        {
            return (int)((time - new DateTime(1970, 1, 1)).Ticks / TimeSpan.TicksPerSecond);
        }

        int StrToTime(string text)
        {
            DateTime t;
            string[] formats = { "yyyy.MM.dd HH:mm:ss", "yyyy.MM.dd HH:mm", "yyyy.MM.dd", "HH:mm:ss", "HH:mm" };
            if (!DateTime.TryParseExact(text.Trim(), formats, Invariant, System.Globalization.DateTimeStyles.NoCurrentDateDefault, out t))
                return 0;
            return t.Date == DateTime.MinValue.Date ? ToMt(ToNet(Now).Date + t.TimeOfDay) : ToMt(t);
        }

        static string TimeToStr(int time, int mode)
        {
            DateTime t = ToNet(time);
            string date = (mode & 1) != 0 ? t.ToString("yyyy.MM.dd", Invariant) : "";
            string clock = (mode & 4) != 0 ? t.ToString("HH:mm:ss", Invariant) : (mode & 2) != 0 ? t.ToString("HH:mm", Invariant) : "";
            return (date + " " + clock).Trim();
        }
    }
}
