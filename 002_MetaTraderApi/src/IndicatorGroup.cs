/*
 * Wraps the indicator calls of ServerMethods so callers pass typed enums instead of bare ints.
 * Every method casts its Timeframe and any MaMethod, AppliedPrice or mode enum to int with an
 * unchecked cast, keeps all other arguments in place, and returns the double from the matching
 * server call untouched. No state is held besides the shared ServerMethods reference, and no
 * argument is checked here, so values such as a negative shift or period reach the server as
 * given.
 */
using MetaTraderApi.Internal;

// ReSharper disable InconsistentNaming
// ReSharper disable CheckNamespace
namespace MetaTraderApi
{
    public class IndicatorGroup
    {
        readonly ServerMethods MtServer;

        /// <summary>
        /// Only assembly-internal code can create the group, handing in the ServerMethods instance
        /// that every indicator call goes through.
        /// </summary>
        internal IndicatorGroup(ServerMethods mtServer) { MtServer = mtServer; }

        /// <summary>
        /// Each enum has an int base, so unchecked((int)timeframe) just yields the declared number:
        /// Timeframe.M15 becomes 15 and Timeframe.Chart becomes 0. A value outside the enum, such
        /// as (Timeframe)7, passes through as 7 without complaint.
        /// </summary>
        public double AC(string symbol, Timeframe timeframe, int shift)
        {
            return MtServer.iAC(symbol, unchecked((int)timeframe), shift);
        }

        public double AD(string symbol, Timeframe timeframe, int shift)
        {
            return MtServer.iAD(symbol, unchecked((int)timeframe), shift);
        }

        /// <summary>
        /// Gator takes the same eight settings, but here the line selector is a plain int mode, so
        /// any number is forwarded. Besides the timeframe, ma_method and applied_price are the only
        /// enums converted.
        /// </summary>
        public double Alligator(string symbol, Timeframe timeframe, int jaw_period, int jaw_shift, int teeth_period, int teeth_shift, int lips_period, int lips_shift, MaMethod ma_method, AppliedPrice applied_price, int mode, int shift)
        {
            return MtServer.iAlligator(symbol, unchecked((int)timeframe), jaw_period, jaw_shift, teeth_period, teeth_shift, lips_period, lips_shift, unchecked((int)ma_method), unchecked((int)applied_price), mode, shift);
        }

        /// <summary>
        /// AdxMode picks the returned line: MAIN sends 0, PLUSDI sends 1 and MINUSDI sends 2.
        /// </summary>
        public double ADX(string symbol, Timeframe timeframe, int period, AppliedPrice applied_price, AdxMode mode, int shift)
        {
            return MtServer.iADX(symbol, unchecked((int)timeframe), period, unchecked((int)applied_price), unchecked((int)mode), shift);
        }

        public double ATR(string symbol, Timeframe timeframe, int period, int shift)
        {
            return MtServer.iATR(symbol, unchecked((int)timeframe), period, shift);
        }

        public double AO(string symbol, Timeframe timeframe, int shift)
        {
            return MtServer.iAO(symbol, unchecked((int)timeframe), shift);
        }

        public double BearsPower(string symbol, Timeframe timeframe, int period, AppliedPrice applied_price, int shift)
        {
            return MtServer.iBearsPower(symbol, unchecked((int)timeframe), period, unchecked((int)applied_price), shift);
        }

        /// <summary>
        /// deviation is an int here, while Envelopes takes a double. mode uses UpperLower, so UPPER
        /// sends 1 and LOWER sends 2, and no member sends 0.
        /// </summary>
        public double Bands(string symbol, Timeframe timeframe, int period, int deviation, int bands_shift, AppliedPrice applied_price, UpperLower mode, int shift)
        {
            return MtServer.iBands(symbol, unchecked((int)timeframe), period, deviation, bands_shift, unchecked((int)applied_price), unchecked((int)mode), shift);
        }
        
        public double BullsPower(string symbol, Timeframe timeframe, int period, AppliedPrice applied_price, int shift)
        {
            return MtServer.iBullsPower(symbol, unchecked((int)timeframe), period, unchecked((int)applied_price), shift);
        }

        public double CCI(string symbol, Timeframe timeframe, int period, AppliedPrice applied_price, int shift)
        {
            return MtServer.iCCI(symbol, unchecked((int)timeframe), period, unchecked((int)applied_price), shift);
        }

        /// <summary>
        /// The fifteen Custom overloads cover zero to three extra inputs, each either int or double
        /// (1 + 2 + 4 + 8 = 15 combinations), and forward them in order between name and mode. This
        /// one sends none.
        /// </summary>
        public double Custom(string symbol, Timeframe timeframe, string name, int mode, int shift)
        {
            return MtServer.iCustom(symbol, unchecked((int)timeframe), name, mode, shift);
        }

        /// <summary>
        /// The argument count picks the overload, so Custom(s, tf, name, 1, 2, 0) binds here as p1
        /// = 1, mode = 2, shift = 0, not as two inputs. A second input must be followed by both
        /// mode and shift.
        /// </summary>
        public double Custom(string symbol, Timeframe timeframe, string name, int p1, int mode, int shift)
        {
            return MtServer.iCustom(symbol, unchecked((int)timeframe), name, p1, mode, shift);
        }

        /// <summary>
        /// A literal such as 14 selects the int overload and 14.0 selects the double one, and that
        /// C# type is what iCustom receives.
        /// </summary>
        public double Custom(string symbol, Timeframe timeframe, string name, double p1, int mode, int shift)
        {
            return MtServer.iCustom(symbol, unchecked((int)timeframe), name, p1, mode, shift);
        }

        /// <summary>
        /// Two-input overloads pass p1 and p2 to the server in the same positions, with no
        /// reordering between the int and double variants.
        /// </summary>
        public double Custom(string symbol, Timeframe timeframe, string name, int p1, int p2, int mode, int shift)
        {
            return MtServer.iCustom(symbol, unchecked((int)timeframe), name, p1, p2, mode, shift);
        }

        public double Custom(string symbol, Timeframe timeframe, string name, int p1, double p2, int mode, int shift)
        {
            return MtServer.iCustom(symbol, unchecked((int)timeframe), name, p1, p2, mode, shift);
        }

        public double Custom(string symbol, Timeframe timeframe, string name, double p1, int p2, int mode, int shift)
        {
            return MtServer.iCustom(symbol, unchecked((int)timeframe), name, p1, p2, mode, shift);
        }

        public double Custom(string symbol, Timeframe timeframe, string name, double p1, double p2, int mode, int shift)
        {
            return MtServer.iCustom(symbol, unchecked((int)timeframe), name, p1, p2, mode, shift);
        }

        /// <summary>
        /// Three-input overloads follow the same pattern, and this group offers no way to send more
        /// than three inputs.
        /// </summary>
        public double Custom(string symbol, Timeframe timeframe, string name, int p1, int p2, int p3, int mode, int shift)
        {
            return MtServer.iCustom(symbol, unchecked((int)timeframe), name, p1, p2, p3, mode, shift);
        }

        public double Custom(string symbol, Timeframe timeframe, string name, int p1, int p2, double p3, int mode, int shift)
        {
            return MtServer.iCustom(symbol, unchecked((int)timeframe), name, p1, p2, p3, mode, shift);
        }

        public double Custom(string symbol, Timeframe timeframe, string name, int p1, double p2, int p3, int mode, int shift)
        {
            return MtServer.iCustom(symbol, unchecked((int)timeframe), name, p1, p2, p3, mode, shift);
        }

        public double Custom(string symbol, Timeframe timeframe, string name, int p1, double p2, double p3, int mode, int shift)
        {
            return MtServer.iCustom(symbol, unchecked((int)timeframe), name, p1, p2, p3, mode, shift);
        }

        public double Custom(string symbol, Timeframe timeframe, string name, double p1, int p2, int p3, int mode, int shift)
        {
            return MtServer.iCustom(symbol, unchecked((int)timeframe), name, p1, p2, p3, mode, shift);
        }

        public double Custom(string symbol, Timeframe timeframe, string name, double p1, int p2, double p3, int mode, int shift)
        {
            return MtServer.iCustom(symbol, unchecked((int)timeframe), name, p1, p2, p3, mode, shift);
        }

        public double Custom(string symbol, Timeframe timeframe, string name, double p1, double p2, int p3, int mode, int shift)
        {
            return MtServer.iCustom(symbol, unchecked((int)timeframe), name, p1, p2, p3, mode, shift);
        }

        public double Custom(string symbol, Timeframe timeframe, string name, double p1, double p2, double p3, int mode, int shift)
        {
            return MtServer.iCustom(symbol, unchecked((int)timeframe), name, p1, p2, p3, mode, shift);
        }

        public double DeMarker(string symbol, Timeframe timeframe, int period, int shift)
        {
            return MtServer.iDeMarker(symbol, unchecked((int)timeframe), period, shift);
        }

        /// <summary>
        /// ma_method comes before ma_shift here, the reverse of MA and StdDev. The enum type stops
        /// an int from landing in the method slot, except a literal 0, which C# converts to any
        /// enum.
        /// </summary>
        public double Envelopes(string symbol, Timeframe timeframe, int ma_period, MaMethod ma_method, int ma_shift, AppliedPrice applied_price, double deviation, UpperLower mode, int shift)
        {
            return MtServer.iEnvelopes(symbol, unchecked((int)timeframe), ma_period, unchecked((int)ma_method), ma_shift, unchecked((int)applied_price), deviation, unchecked((int)mode), shift);
        }

        public double Force(string symbol, Timeframe timeframe, int period, MaMethod ma_method, AppliedPrice applied_price, int shift)
        {
            return MtServer.iForce(symbol, unchecked((int)timeframe), period, unchecked((int)ma_method), unchecked((int)applied_price), shift);
        }

        /// <summary>
        /// There is no period. mode chooses the upper (1) or lower (2) series.
        /// </summary>
        public double Fractals(string symbol, Timeframe timeframe, UpperLower mode, int shift)
        {
            return MtServer.iFractals(symbol, unchecked((int)timeframe), unchecked((int)mode), shift);
        }

        /// <summary>
        /// The arguments match Alligator except that mode is the UpperLower enum, not an int.
        /// </summary>
        public double Gator(string symbol, Timeframe timeframe, int jaw_period, int jaw_shift, int teeth_period, int teeth_shift, int lips_period, int lips_shift, MaMethod ma_method, AppliedPrice applied_price, UpperLower mode, int shift)
        {
            return MtServer.iGator(symbol, unchecked((int)timeframe), jaw_period, jaw_shift, teeth_period, teeth_shift, lips_period, lips_shift, unchecked((int)ma_method), unchecked((int)applied_price), unchecked((int)mode), shift);
        }

        /// <summary>
        /// The three periods and mode are plain ints and go to the server unconverted.
        /// </summary>
        public double Ichimoku(string symbol, Timeframe timeframe, int tenkan_sen, int kijun_sen, int senkou_span_b, int mode, int shift)
        {
            return MtServer.iIchimoku(symbol, unchecked((int)timeframe), tenkan_sen, kijun_sen, senkou_span_b, mode, shift);
        }

        public double BWMFI(string symbol, Timeframe timeframe, int shift)
        {
            return MtServer.iBWMFI(symbol, unchecked((int)timeframe), shift);
        }

        public double Momentum(string symbol, Timeframe timeframe, int period, AppliedPrice applied_price, int shift)
        {
            return MtServer.iMomentum(symbol, unchecked((int)timeframe), period, unchecked((int)applied_price), shift);
        }

        public double MFI(string symbol, Timeframe timeframe, int period, int shift)
        {
            return MtServer.iMFI(symbol, unchecked((int)timeframe), period, shift);
        }

        public double MA(string symbol, Timeframe timeframe, int period, int ma_shift, MaMethod ma_method, AppliedPrice applied_price, int shift)
        {
            return MtServer.iMA(symbol, unchecked((int)timeframe), period, ma_shift, unchecked((int)ma_method), unchecked((int)applied_price), shift);
        }

        /// <summary>
        /// Takes the same periods as MACD but has no mode argument.
        /// </summary>
        public double OsMA(string symbol, Timeframe timeframe, int fast_ema_period, int slow_ema_period, int signal_period, AppliedPrice applied_price, int shift)
        {
            return MtServer.iOsMA(symbol, unchecked((int)timeframe), fast_ema_period, slow_ema_period, signal_period, unchecked((int)applied_price), shift);
        }

        /// <summary>
        /// MainSignal picks the line: MAIN sends 0 and SIGNAL sends 1.
        /// </summary>
        public double MACD(string symbol, Timeframe timeframe, int fast_ema_period, int slow_ema_period, int signal_period, AppliedPrice applied_price, MainSignal mode, int shift)
        {
            return MtServer.iMACD(symbol, unchecked((int)timeframe), fast_ema_period, slow_ema_period, signal_period, unchecked((int)applied_price), unchecked((int)mode), shift);
        }

        /// <summary>
        /// There is no period; only applied_price and shift select the value.
        /// </summary>
        public double OBV(string symbol, Timeframe timeframe, AppliedPrice applied_price, int shift)
        {
            return MtServer.iOBV(symbol, unchecked((int)timeframe), unchecked((int)applied_price), shift);
        }

        /// <summary>
        /// There is no period. step and maximum are doubles passed straight through.
        /// </summary>
        public double SAR(string symbol, Timeframe timeframe, double step, double maximum, int shift)
        {
            return MtServer.iSAR(symbol, unchecked((int)timeframe), step, maximum, shift);
        }

        public double RSI(string symbol, Timeframe timeframe, int period, AppliedPrice applied_price, int shift)
        {
            return MtServer.iRSI(symbol, unchecked((int)timeframe), period, unchecked((int)applied_price), shift);
        }

        public double RVI(string symbol, Timeframe timeframe, int period, MainSignal mode, int shift)
        {
            return MtServer.iRVI(symbol, unchecked((int)timeframe), period, unchecked((int)mode), shift);
        }

        public double StdDev(string symbol, Timeframe timeframe, int ma_period, int ma_shift, MaMethod ma_method, AppliedPrice applied_price, int shift)
        {
            return MtServer.iStdDev(symbol, unchecked((int)timeframe), ma_period, ma_shift, unchecked((int)ma_method), unchecked((int)applied_price), shift);
        }

        /// <summary>
        /// price_field stays a plain int, while method and mode are converted from MaMethod and
        /// MainSignal.
        /// </summary>
        public double Stochastic(string symbol, Timeframe timeframe, int percentKperiod, int percentDperiod, int slowing, MaMethod method, int price_field, MainSignal mode, int shift)
        {
            return MtServer.iStochastic(symbol, unchecked((int)timeframe), percentKperiod, percentDperiod, slowing, unchecked((int)method), price_field, unchecked((int)mode), shift);
        }

        public double WPR(string symbol, Timeframe timeframe, int period, int shift)
        {
            return MtServer.iWPR(symbol, unchecked((int)timeframe), period, shift);
        }
    }
}
