// Stand-in for the MetaTrader 4 terminal (see Terminal.cs): the built-in indicators, computed
// plainly from the stand-in's own price history (newest bar first, 0 where the history is short).
using System;
using System.Collections.Generic;

namespace MT4Terminal
{
    partial class Terminal
    {
        static double Price(List<Bar> b, int i, int applied)
        {
            if (i < 0 || i >= b.Count)
                return 0;
            Bar x = b[i];
            switch (applied)
            {
                case 1: return x.Open;
                case 2: return x.High;
                case 3: return x.Low;
                case 4: return (x.High + x.Low) / 2;
                case 5: return (x.High + x.Low + x.Close) / 3;
                case 6: return (x.High + x.Low + 2 * x.Close) / 4;
                default: return x.Close;
            }
        }

        /// <summary>Moving average of p over period bars ending at shift: 0 SMA, 1 EMA, 2 SMMA, 3 LWMA.</summary>
        static double Ma(Func<int, double> p, int n, int period, int method, int shift)
        {
            if (period < 1 || shift < 0 || shift + period > n)
                return 0;
            double sum = 0, weights = 0;
            if (method == 1 || method == 2)
            {
                double k = method == 1 ? 2.0 / (period + 1) : 1.0 / period;
                int from = Math.Min(n - 1, shift + period * 10);
                double v = p(from);
                for (int i = from - 1; i >= shift; i--)
                    v += k * (p(i) - v);
                return v;
            }
            for (int i = 0; i < period; i++)
            {
                double w = method == 3 ? period - i : 1;
                sum += p(shift + i) * w;
                weights += w;
            }
            return sum / weights;
        }

        static double Hh(List<Bar> b, int period, int shift)
        {
            double v = double.MinValue;
            for (int i = shift; i < shift + period && i < b.Count; i++)
                v = Math.Max(v, b[i].High);
            return v;
        }

        static double Ll(List<Bar> b, int period, int shift)
        {
            double v = double.MaxValue;
            for (int i = shift; i < shift + period && i < b.Count; i++)
                v = Math.Min(v, b[i].Low);
            return v;
        }

        static double Tr(List<Bar> b, int i)
        {
            double prev = i + 1 < b.Count ? b[i + 1].Close : b[i].Close;
            return Math.Max(b[i].High, prev) - Math.Min(b[i].Low, prev);
        }

        static double Ratio(double a, double b)
        {
            return b == 0 ? 0 : a / b;
        }

        double Ao(List<Bar> b, int i)
        {
            return Ma(j => Price(b, j, 4), b.Count, 5, 0, i) - Ma(j => Price(b, j, 4), b.Count, 34, 0, i);
        }

        double Macd(List<Bar> b, int fast, int slow, int ap, int i)
        {
            return Ma(j => Price(b, j, ap), b.Count, fast, 1, i) - Ma(j => Price(b, j, ap), b.Count, slow, 1, i);
        }

        double Stochastic(List<Bar> b, int k, int slowing, int field, int i)
        {
            double num = 0, den = 0;
            for (int j = i; j < i + slowing && j + k <= b.Count; j++)
            {
                double hh = field == 1 ? Hh2(b, k, j, true) : Hh(b, k, j), ll = field == 1 ? Hh2(b, k, j, false) : Ll(b, k, j);
                num += b[j].Close - ll;
                den += hh - ll;
            }
            return 100 * Ratio(num, den);
        }

        static double Hh2(List<Bar> b, int period, int shift, bool high)
        {
            double v = b[shift].Close;
            for (int i = shift; i < shift + period && i < b.Count; i++)
                v = high ? Math.Max(v, b[i].Close) : Math.Min(v, b[i].Close);
            return v;
        }

        double Rvi(List<Bar> b, int period, int i)
        {
            double num = 0, den = 0;
            for (int j = i; j < i + period && j + 3 < b.Count; j++)
            {
                num += (b[j].Close - b[j].Open + 2 * (b[j + 1].Close - b[j + 1].Open) + 2 * (b[j + 2].Close - b[j + 2].Open) + b[j + 3].Close - b[j + 3].Open) / 6;
                den += (b[j].High - b[j].Low + 2 * (b[j + 1].High - b[j + 1].Low) + 2 * (b[j + 2].High - b[j + 2].Low) + b[j + 3].High - b[j + 3].Low) / 6;
            }
            return Ratio(num, den);
        }

        double Adx(List<Bar> b, int period, int mode, int shift)
        {
            int n = b.Count - 1;
            Func<int, double> plus = j => j >= n ? 0 : b[j].High - b[j + 1].High > Math.Max(b[j + 1].Low - b[j].Low, 0) ? b[j].High - b[j + 1].High : 0;
            Func<int, double> minus = j => j >= n ? 0 : b[j + 1].Low - b[j].Low > Math.Max(b[j].High - b[j + 1].High, 0) ? b[j + 1].Low - b[j].Low : 0;
            Func<int, double> pdi = j => 100 * Ratio(Ma(plus, n, period, 2, j), Ma(k => Tr(b, k), n, period, 2, j));
            Func<int, double> mdi = j => 100 * Ratio(Ma(minus, n, period, 2, j), Ma(k => Tr(b, k), n, period, 2, j));
            if (mode == 1)
                return pdi(shift);
            if (mode == 2)
                return mdi(shift);
            return Ma(j => 100 * Ratio(Math.Abs(pdi(j) - mdi(j)), pdi(j) + mdi(j)), Math.Min(n, shift + period * 3), period, 0, shift);
        }

        double Sar(List<Bar> b, double step, double max, int shift)
        {
            int start = Math.Min(b.Count - 1, shift + 500);
            if (start <= shift)
                return 0;
            bool up = true;
            double sar = b[start].Low, ep = b[start].High, af = step;
            for (int i = start - 1; i >= shift; i--)
            {
                sar += af * (ep - sar);
                if (up ? b[i].Low < sar : b[i].High > sar)
                {
                    up = !up;
                    sar = ep;
                    ep = up ? b[i].High : b[i].Low;
                    af = step;
                }
                else if (up ? b[i].High > ep : b[i].Low < ep)
                {
                    ep = up ? b[i].High : b[i].Low;
                    af = Math.Min(max, af + step);
                }
            }
            return sar;
        }

        double Cumulative(List<Bar> b, int shift, Func<int, double> f)
        {
            double v = 0;
            for (int i = b.Count - 1; i >= shift && i >= 0; i--)
                v += f(i);
            return v;
        }

        /// <summary>Answers an indicator request; parameters as ServerMethods sends them (symbol, timeframe, ...).</summary>
        double Indicator(string name, Func<int, int> I, Func<int, double> D, string symbol, int tf)
        {
            List<Bar> b = Series(symbol, tf);
            if (b == null)
                return 0;
            int n = b.Count;
            switch (name)
            {
                case "iMA": return Ma(j => Price(b, j, I(5)), n, I(2), I(4), I(6) + I(3));
                case "iStdDev":
                {
                    int period = I(2), shift = I(6) + I(3);
                    double ma = Ma(j => Price(b, j, I(5)), n, period, I(4), shift);
                    return Math.Sqrt(Ma(j => Math.Pow(Price(b, j, I(5)) - ma, 2), n, period, 0, shift));
                }
                case "iATR": return Ma(j => Tr(b, j), n, I(2), 0, I(3));
                case "iRSI":
                {
                    double up = Ma(j => Math.Max(0, Price(b, j, I(3)) - Price(b, j + 1, I(3))), n - 1, I(2), 2, I(4));
                    double down = Ma(j => Math.Max(0, Price(b, j + 1, I(3)) - Price(b, j, I(3))), n - 1, I(2), 2, I(4));
                    return down == 0 ? (up == 0 ? 50 : 100) : 100 - 100 / (1 + up / down);
                }
                case "iMomentum": return 100 * Ratio(Price(b, I(4), I(3)), Price(b, I(4) + I(2), I(3)));
                case "iCCI":
                {
                    int period = I(2), ap = I(3), shift = I(4);
                    double ma = Ma(j => Price(b, j, ap), n, period, 0, shift);
                    double dev = Ma(j => Math.Abs(Price(b, j, ap) - ma), n, period, 0, shift);
                    return Ratio(Price(b, shift, ap) - ma, 0.015 * dev);
                }
                case "iBands":
                {
                    int period = I(2), ap = I(5), shift = I(7) + I(4);
                    double ma = Ma(j => Price(b, j, ap), n, period, 0, shift);
                    double sd = Math.Sqrt(Ma(j => Math.Pow(Price(b, j, ap) - ma, 2), n, period, 0, shift));
                    return I(6) == 1 ? ma + I(3) * sd : I(6) == 2 ? ma - I(3) * sd : ma;
                }
                case "iEnvelopes":
                {
                    double ma = Ma(j => Price(b, j, I(5)), n, I(2), I(3), I(8) + I(4));
                    return I(7) == 1 ? ma * (1 + D(6) / 100) : I(7) == 2 ? ma * (1 - D(6) / 100) : ma;
                }
                case "iMACD":
                    return I(6) == 1 ? Ma(j => Macd(b, I(2), I(3), I(5), j), n, I(4), 0, I(7)) : Macd(b, I(2), I(3), I(5), I(7));
                case "iOsMA": return Macd(b, I(2), I(3), I(5), I(6)) - Ma(j => Macd(b, I(2), I(3), I(5), j), n, I(4), 0, I(6));
                case "iAO": return Ao(b, I(2));
                case "iAC": return Ao(b, I(2)) - Ma(j => Ao(b, j), n, 5, 0, I(2));
                case "iBearsPower": return Price(b, I(4), 3) - Ma(j => Price(b, j, I(3)), n, I(2), 1, I(4));
                case "iBullsPower": return Price(b, I(4), 2) - Ma(j => Price(b, j, I(3)), n, I(2), 1, I(4));
                case "iWPR": return -100 * Ratio(Hh(b, I(2), I(3)) - Price(b, I(3), 0), Hh(b, I(2), I(3)) - Ll(b, I(2), I(3)));
                case "iStochastic":
                {
                    Func<int, double> main = j => Stochastic(b, I(2), I(4), I(6), j);
                    return I(7) == 1 ? Ma(main, n, I(3), I(5), I(8)) : main(I(8));
                }
                case "iDeMarker":
                {
                    double max = Ma(j => Math.Max(0, Price(b, j, 2) - Price(b, j + 1, 2)), n - 1, I(2), 0, I(3));
                    double min = Ma(j => Math.Max(0, Price(b, j + 1, 3) - Price(b, j, 3)), n - 1, I(2), 0, I(3));
                    return Ratio(max, max + min);
                }
                case "iMFI":
                {
                    double pos = 0, neg = 0;
                    for (int j = I(3); j < I(3) + I(2) && j + 1 < n; j++)
                    {
                        double flow = Price(b, j, 5) * b[j].Volume;
                        if (Price(b, j, 5) > Price(b, j + 1, 5)) pos += flow; else neg += flow;
                    }
                    return neg == 0 ? 100 : 100 - 100 / (1 + pos / neg);
                }
                case "iADX": return Adx(b, I(2), I(4), I(5));
                case "iRVI":
                    return I(3) == 1 ? (Rvi(b, I(2), I(4)) + 2 * Rvi(b, I(2), I(4) + 1) + 2 * Rvi(b, I(2), I(4) + 2) + Rvi(b, I(2), I(4) + 3)) / 6 : Rvi(b, I(2), I(4));
                case "iSAR": return Sar(b, D(2), D(3), I(4));
                case "iIchimoku":
                {
                    int t = I(2), k = I(3), sb = I(4), mode = I(5), s = I(6);
                    Func<int, int, double> mid = (p, j) => j < 0 || j >= n ? 0 : (Hh(b, p, j) + Ll(b, p, j)) / 2;
                    switch (mode)
                    {
                        case 1: return mid(t, s);
                        case 2: return mid(k, s);
                        case 3: return (mid(t, s + k) + mid(k, s + k)) / 2;
                        case 4: return mid(sb, s + k);
                        default: return Price(b, s - k, 0);
                    }
                }
                case "iAlligator":
                case "iGator":
                {
                    int ma = I(8), ap = I(9), s = I(11);
                    double jaw = Ma(j => Price(b, j, ap), n, I(2), ma, s + I(3));
                    double teeth = Ma(j => Price(b, j, ap), n, I(4), ma, s + I(5));
                    double lips = Ma(j => Price(b, j, ap), n, I(6), ma, s + I(7));
                    if (name == "iGator")
                        return I(10) == 2 ? -Math.Abs(teeth - lips) : Math.Abs(jaw - teeth);
                    return I(10) == 3 ? lips : I(10) == 2 ? teeth : jaw;
                }
                case "iFractals":
                {
                    int s = I(3);
                    if (s < 2 || s + 2 >= n)
                        return 0;
                    bool upper = I(2) != 2;
                    for (int j = s - 2; j <= s + 2; j++)
                        if (j != s && (upper ? b[j].High >= b[s].High : b[j].Low <= b[s].Low))
                            return 0;
                    return upper ? b[s].High : b[s].Low;
                }
                case "iBWMFI": return I(2) < n ? Ratio(b[I(2)].High - b[I(2)].Low, b[I(2)].Volume) : 0;
                case "iOBV":
                    return Cumulative(b, I(3), j => j + 1 >= n ? 0 : Math.Sign(Price(b, j, I(2)) - Price(b, j + 1, I(2))) * b[j].Volume);
                case "iAD":
                    return Cumulative(b, I(2), j => Ratio(b[j].Close - b[j].Low - (b[j].High - b[j].Close), b[j].High - b[j].Low) * b[j].Volume);
                case "iForce":
                    return I(5) + 1 >= n ? 0 : (Ma(j => Price(b, j, I(4)), n, I(2), I(3), I(5)) - Ma(j => Price(b, j, I(4)), n, I(2), I(3), I(5) + 1)) * b[I(5)].Volume;
                default:
                    // iCustom: the stand-in holds no custom indicator to load.
                    LastError = 4055;
                    return 0;
            }
        }
    }
}
