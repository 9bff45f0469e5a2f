using System;
using System.Drawing;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.Remoting.Activation;
using System.Security.Principal;
using Microsoft.Win32;
using MetaTraderApi.Internal;

namespace MetaTraderApi
{
    ///<summary>
    /// Wrapper class to the remoting component.
    ///</summary> 
    public class MetaTrader
    {
        ///<summary>
        /// Needs to hold reference to the remote object in memory.
        ///</summary>
        private readonly ServerMethods MtServer;

        public readonly OrderGroup Order;
        public readonly CheckGroup Check;
        public readonly AccountGroup Account;        
        public readonly CommonGroup Common;
        public readonly IndicatorGroup Indicator;
        public readonly MathGroup Math;
        public readonly GlobalVariableGroup GlobalVariable;
        public readonly ObjectGroup Object;
        public readonly TimeDateGroup TimeDate;
        public readonly WindowGroup Window;
        public readonly TerminalGroup Terminal;

        public readonly string Host;
        public readonly int Port;
        public readonly bool InitConnected;

        /// <summary>
        ///Provides a list of closing prices for the each bar on the chart. 
        ///</summary>
        public readonly CloseArray Close;

        /// <summary>
        ///Provides a list of high prices for the each bar on the chart. 
        ///</summary>
        public readonly HighArray High;

        /// <summary>
        ///Provides a list of low prices for the each bar on the chart.
        ///</summary>
        public readonly LowArray Low;

        /// <summary>
        ///Provides a list of opening prices for the each bar on the chart.
        ///</summary>
        public readonly OpenArray Open;

        /// <summary>
        ///Provides a list of open time for the each bar on the chart.
        ///</summary>
        public readonly TimeArray Time;

        /// <summary>
        ///Provides a list of volumes for the each bar on the chart.
        ///</summary>
        public readonly VolumeArray Volume;

        ///<summary>
        /// The default constructor.
        ///</summary>
        public MetaTrader(string host, int port)
        {
        	// A null host falls back to the local machine, so callers can pass null to mean "this
        	// computer".
        	if(host==null)
				host="localhost";
        	
        	// Port 0 means "use the default port". Any other value, including a negative one, is
        	// used as given.
        	if(port==0)
        		port=55555;
        
            Host=host;
            Port=port;
                    
            string url="tcp://"+Host+":"+Port+"/MtApiServer";
            UrlAttribute[] urlAttributes=new UrlAttribute[] 
            {
                new UrlAttribute(url)
            };
            
            // InitConnected is set before the call. The assignment in the catch clears it only
            // when activation fails inside the server constructor.
            try
            {
                InitConnected=true;
            	// The object is created at the remote URL given in urlAttributes, and the port is
            	// passed to the ServerMethods constructor. Only TargetInvocationException is
            	// caught here, so any other exception from activation leaves this constructor.
            	MtServer=(ServerMethods) Activator.CreateInstance(typeof(ServerMethods),new object[]{this.Port},urlAttributes);
            }
            catch(TargetInvocationException)
            {
                InitConnected=false;
            }
            
            // Without a connection, none of the groups or price arrays is created. Every one of
            // them stays null, and every wrapper below that uses MtServer would then fail.
            if(InitConnected)
            {
	            Common = new CommonGroup(MtServer);
	            Order = new OrderGroup(MtServer);
	            Check = new CheckGroup(MtServer);
	            Account = new AccountGroup(MtServer);
	            Indicator = new IndicatorGroup(MtServer);
	            Math = new MathGroup(MtServer);
	            GlobalVariable = new GlobalVariableGroup(MtServer);
	           
	            // The price arrays share the single MtServer proxy with the groups, so they all
	            // talk to the same endpoint.
	            Close = new CloseArray(MtServer);
	            High = new HighArray(MtServer);
	            Low = new LowArray(MtServer);
	            Open = new OpenArray(MtServer);
	            Time = new TimeArray(MtServer);
	            Volume = new VolumeArray(MtServer);
	
	            Object = new ObjectGroup(MtServer);
	            TimeDate = new TimeDateGroup(MtServer);
	            Window = new WindowGroup(MtServer);
	            Terminal = new TerminalGroup(MtServer);
            }
        }
        
        #region Eval
        
        /// <summary>
        /// Stores two timestamps under SOFTWARE\MT4API and throws once either check fails. The
        /// registry key is always closed, even when a check throws.
        /// </summary>
        private void checkTrial()
        {
        	RegistryKey rk;
        	// Administrators use the machine-wide hive and other users use their own. The two
        	// places hold separate timestamps.
        	if(isAdmin())
        	{
	            rk=Registry.LocalMachine.CreateSubKey("SOFTWARE").CreateSubKey("MT4API");        		
        	}
        	else
        	{
	            rk=Registry.CurrentUser.CreateSubKey("SOFTWARE").CreateSubKey("MT4API");        		
        	}
        	
            try
            {
                Object val;        
                                
                // LastStart is missing on the first run, so the current time is used and the next
                // check passes.
                val=rk.GetValue("LastStart",null);
                DateTime lastStart;
                
                if(val==null)
                {
                    lastStart=DateTime.Now;
                }
                else
                {
                    // The value was written by SetValue(DateTime), which stores it as a string. It
                    // is read back with DateTime.Parse, so both steps depend on the current
                    // culture's date format.
                    lastStart=DateTime.Parse((string)val);
                }

                // A stored LastStart later than the current clock means the clock moved backwards
                // since the last run, and the check throws.
                if(lastStart>DateTime.Now)   
                	throw new Exception("Sorry, trial period expired.");
                
                // LastStart is refreshed only after that comparison, so the comparison always uses
                // the previous run's time.
                lastStart=DateTime.Now;
                rk.SetValue("LastStart",lastStart);

                //check days
                val=rk.GetValue("FirstStart",null);
                DateTime firstStart;
                
                // FirstStart is written only once, on the first run that finds it missing. Later
                // runs only read it.
                if(val==null)
                {
                    firstStart=DateTime.Now;
                    rk.SetValue("FirstStart",firstStart);                       
                }
                else
                {
                    firstStart=DateTime.Parse((string)val);
                }
                
                // Whole days elapsed are truncated by the int cast. For example, 3.9 days elapsed
                // gives 3, so 14 - 3 = 11 days remain. After 13.9 days, 1 day still remains. After
                // 14.0 days, 0 remain and the check throws.
                int remainingDays=14-(int)DateTime.Now.Subtract(firstStart).TotalDays;

                if(remainingDays<1)
                    throw new Exception("Sorry, trial period expired."); 	
            }
            finally
            {
                // The key is closed in finally, so it is closed on both the normal path and the
                // exception path.
                rk.Close();
            }
        }
        
        /// <summary>
        /// Returns false whenever the identity or role lookup throws. Such a user is then treated
        /// as non-admin and uses the per-user hive.
        /// </summary>
        private bool isAdmin()
        {
        	try
        	{
                WindowsIdentity identity=WindowsIdentity.GetCurrent();
                WindowsPrincipal principal = new WindowsPrincipal(identity);
                return principal.IsInRole(WindowsBuiltInRole.Administrator);	
        	}
        	catch(Exception)
        	{
        		return false;
        	}
        }
        
        #endregion
        
        #region Quote functions

        /// <summary>
        /// Only Bid and Ask are copied from the remote QuoteStruct into the returned Quote.
        /// </summary>
        public Quote GetQuote(string symbol)
        {
            QuoteStruct res = MtServer.GetQuote(symbol);
            return new Quote(res.Bid, res.Ask);
        }

        /// <summary>
        /// TIME is rejected here because time values come back as DateTime, not double. Use
        /// GetTimeSeries for them.
        /// </summary>
        public double[] GetSeries(SeriesMode series_mode, string symbol, Timeframe timeframe, int count)
        {
            if(series_mode==SeriesMode.TIME)
                throw new Exception("Use GetTimeSeries function to get time series.");
            
            return MtServer.GetSeries((int)series_mode, symbol, (int)timeframe, count);
        }

        public double[] GetSeries(SeriesMode series_mode, string symbol, Timeframe timeframe)
        {
            if (series_mode == SeriesMode.TIME)
                throw new Exception("Use GetTimeSeries function to get time series.");

            // int.MaxValue is passed as the count to ask for the whole series. How many values
            // actually return depends on the server.
            return MtServer.GetSeries((int) series_mode, symbol, (int) timeframe, int.MaxValue);
        }

        public DateTime[] GetTimeSeries(string symbol, Timeframe timeframe, int count)
        {
            // The first argument is a fixed series mode constant, not a SeriesMode cast.
            return MtServer.GetTimeSeries(5, symbol, (int)timeframe, count);
        }

        public DateTime[] GetTimeSeries(string symbol, Timeframe timeframe)
        {
            // int.MaxValue is passed as the count, as in the GetSeries overload without a count.
            return MtServer.GetTimeSeries(5, symbol, (int)timeframe, int.MaxValue);
        }
       
        #endregion
        
        #region MT DataTypes Conversion
        
        /// <summary>
        /// Converts a time from .NET DateTime to the MetaTrader time_t. DateTime.MinValue ("no
        /// time") becomes 0, which MetaTrader reads the same way.
        /// </summary>
        public static int toMtTime(DateTime time)
        {
            if(time==DateTime.MinValue)
                return 0;

            // The epoch is built with DateTimeKind.Unspecified, and time.Kind is never looked at.
            // A local or UTC DateTime is converted by its raw ticks, with no time zone shift.
            DateTime unixBase=new DateTime(1970, 1, 1);
            
            // One tick is 100 ns, so dividing by 10,000,000 gives whole seconds. Integer division
            // truncates toward zero, so fractions of a second are dropped. For example, 2000-01-01
            // 00:00:00 gives 946684800.
            long delta = time.Ticks - unixBase.Ticks;            
            // The result must fit an int. Times before 1901-12-13 or after 2038-01-19 03:14:07
            // fall outside that range, and the unchecked cast keeps only the low 32 bits.
            return (int)(delta/10000000);
        }

        /// <summary>
        /// Converts a color from .NET Color to the MetaTrader color.
        /// </summary>
        public static int toMtColor(Color color)
        {
            // Color.Empty means "no color", which MetaTrader calls CLR_NONE (-1).
            if(color.IsEmpty)
                return -1;

            // MetaTrader colors are 0x00BBGGRR and alpha is dropped. For example, Color.Red
            // becomes 0x000000FF.
            return color.R|(color.G<<8)|(color.B<<16);
        }
        
        /// <summary>
        /// Converts a time from the MetaTrader time_t to .NET DateTime. 0 ("no time", e.g. the
        /// close time of an open order) becomes DateTime.MinValue.
        /// </summary>
        public static DateTime toNetTime(int datetime)
        {
            if(datetime==0)
                return DateTime.MinValue;

            // This is the same epoch as toMtTime, so the two functions undo each other to the
            // second for times in the int range, 0 and DateTime.MinValue included.
            DateTime unixBase=new DateTime(1970, 1, 1);

            // The cast to long comes before the multiply, so the tick count cannot overflow int.
            // Negative seconds give dates before 1970.
            return new DateTime(unixBase.Ticks+((long)datetime*10000000));
        }

        /// <summary>
        /// Converts a color from the MetaTrader color to .NET Color.
        /// </summary>
        public static Color toNetColor(int color)
        {
            // CLR_NONE (-1) is "no color". Otherwise the low three bytes are R, G and B from the
            // lowest up (0x00BBGGRR), and the color is opaque.
            if(color==-1)
                return Color.Empty;
            return Color.FromArgb(255, color&0xff, (color>>8)&0xff, (color>>16)&0xff);
        }     
        
        #endregion        

        #region Timeseries functions

        /// <summary>
        ///The function returns the number of bars on the specified chart. 
        ///</summary>
        public int iBars(string symbol, Timeframe timeframe)
        {
            return MtServer.iBars(symbol, (int)timeframe);
        }

        /// <summary>
        ///The function returns the index of the bar which covers the specified time. 
        ///</summary>
        public int iBarShift(string symbol, Timeframe timeframe, DateTime time, bool exact)
        {
            // The DateTime goes through toMtTime, so it is subject to that function's int range.
            return MtServer.iBarShift(symbol, (int)timeframe, toMtTime(time), exact);
        }

        /// <summary>
        ///The function returns the index of the bar which covers the specified time. 
        ///</summary>
        public int iBarShift(string symbol, Timeframe timeframe, DateTime time)
        {
            return MtServer.iBarShift(symbol, (int)timeframe, toMtTime(time));
        }
        
        /// <summary>
        ///Returns Close price for the bar of indicated symbol with timeframe and index(shift). 
        ///</summary>
        public double iClose(string symbol, Timeframe timeframe, int shift)
        {
            return MtServer.iClose(symbol, (int)timeframe, shift);
        }

        /// <summary>
        ///Returns High price for the bar of indicated symbol with timeframe and index(shift). 
        ///</summary>
        public double iHigh(string symbol, Timeframe timeframe, int shift)
        {
            return MtServer.iHigh(symbol, (int)timeframe, shift);
        }

        /// <summary>
        ///The function returns the shift of the bar which has the highest value on a data series. 
        ///</summary>
        public int iHighest(string symbol, Timeframe timeframe, SeriesMode type, int count, int start)
        {
            return MtServer.iHighest(symbol, (int)timeframe, (int)type, count, start);
        }

        /// <summary>
        ///The function returns the shift of the bar which has the highest value on a data series. 
        ///</summary>
        public int iHighest(string symbol, Timeframe timeframe, SeriesMode type, int count)
        {
            return MtServer.iHighest(symbol, (int)timeframe, (int)type, count);
        }

        /// <summary>
        ///The function returns the shift of the bar which has the highest value on a data series. 
        ///</summary>
        public int iHighest(string symbol, Timeframe timeframe, SeriesMode type)
        {
            return MtServer.iHighest(symbol, (int)timeframe, (int)type);
        }

        /// <summary>
        ///Returns Low price for the bar of indicated symbol with timeframe and index(shift).
        ///</summary>
        public double iLow(string symbol, Timeframe timeframe, int shift)
        {
            return MtServer.iLow(symbol, (int)timeframe, shift);
        }

        /// <summary>
        ///The function returns the shift of the bar which has the lowest value on a data series. 
        ///</summary>
        public int iLowest(string symbol, Timeframe timeframe, SeriesMode type, int count, int start)
        {
            return MtServer.iLowest(symbol, (int)timeframe, (int)type, count, start);
        }

        /// <summary>
        ///The function returns the shift of the bar which has the lowest value on a data series. 
        ///</summary>
        public int iLowest(string symbol, Timeframe timeframe, SeriesMode type, int count)
        {
            return MtServer.iLowest(symbol, (int)timeframe, (int)type, count);
        }
        
        /// <summary>
        ///The function returns the shift of the bar which has the lowest value on a data series. 
        ///</summary>
        public int iLowest(string symbol, Timeframe timeframe, SeriesMode type)
        {
            return MtServer.iLowest(symbol, (int)timeframe, (int)type);
        }

        /// <summary>
        ///Returns Open price for the bar of indicated symbol with timeframe and index(shift).
        ///</summary>
        public double iOpen(string symbol, Timeframe timeframe, int shift)
        {
            return MtServer.iOpen(symbol, (int)timeframe, shift);
        }    

        /// <summary>
        ///Returns Time of the bar for indicated symbol, timeframe and index(shift). 
        ///</summary>
        public DateTime iTime(string symbol, Timeframe timeframe, int shift)
        {
            // The remote side returns a DateTime directly, so no toMtTime or toNetTime conversion
            // happens here.
            return MtServer.iTime(symbol, (int)timeframe, shift);
        }
        
        /// <summary>
        ///Returns Volume of the bar for indicated symbol, timeframe and index(shift). 
        ///</summary>
        public double iVolume(string symbol, Timeframe timeframe, int shift)
        {
            return MtServer.iVolume(symbol, (int)timeframe, shift);
        }

        #endregion

        #region Series functions

        /// <summary>
        /// Returns the last known ask price (ASK, Offer) of the current symbol. 
        /// </summary>
        /// <remarks>Each tick this value may change.</remarks>
        public double Ask
        {
            // Every read is a remote call, so two reads in a row may return different values.
            get
            {
                return MtServer.Ask();
            }           
        }
     
        public int Bars
        {
            get
            {
                return MtServer.Bars();
            }
        }

        public double Bid
        {
            get
            {
                return MtServer.Bid();
            }            
        }

        public int Digits
        {
            get
            {
                return MtServer.Digits();
            }
        }

        public double Point
        {
            get
            {
                return MtServer.Point();
            }
        }
        
        public void HideTestIndicators(bool hide)
        {
            MtServer.HideTestIndicators(hide);
        }

        /// <summary>
        /// The int from the server is cast to Timeframe without a check. A value with no named
        /// member still produces a Timeframe.
        /// </summary>
        public Timeframe Period()
        {
            return (Timeframe)MtServer.Period();
        }

        public bool RefreshRates()
        {
            return MtServer.RefreshRates();
        }

        public string Symbol()
        {
            return MtServer.Symbol();
        }
        
        #endregion
        
        #region Window functions
        
        public int WindowBarsPerChart ()
        {
            return MtServer.WindowBarsPerChart();
        }

        public string WindowExpertName ()
        {
            return MtServer.WindowExpertName();
        }     

        public int WindowFind(string name)
        {
            return MtServer.WindowFind(name);
        }

        public int WindowFirstVisibleBar ()
        {
            return MtServer.WindowFirstVisibleBar();
        }

        public int WindowHandle (string symbol, Timeframe timeframe)
        {
            return MtServer.WindowHandle(symbol, (int)timeframe);
        }

        public bool WindowIsVisible (int index)
        {
            return MtServer.WindowIsVisible(index);
        }
        
        public int WindowOnDropped ()
        {
            return MtServer.WindowOnDropped();
        }

        public double WindowPriceMax (int index)
        {
            return MtServer.WindowPriceMax(index);
        }

        public double WindowPriceMin (int index)
        {
            return MtServer.WindowPriceMin(index);
        }

        public double WindowPriceOnDropped ()
        {
            return MtServer.WindowPriceOnDropped();
        }

        public void WindowRedraw ()
        {
            MtServer.WindowRedraw();
        }

        public bool WindowScreenShot (string filename, int size_x, int size_y, int start_bar, int chart_scale, int chart_mode)
        {
            return MtServer.WindowScreenShot(filename, size_x, size_y, start_bar, chart_scale, chart_mode);
        }

        public bool WindowScreenShot (string filename, int size_x, int size_y, int start_bar, int chart_scale)
        {
            return MtServer.WindowScreenShot(filename, size_x, size_y, start_bar, chart_scale);
        }

        public bool WindowScreenShot (string filename, int size_x, int size_y, int start_bar)
        {
            return MtServer.WindowScreenShot(filename, size_x, size_y, start_bar);
        }

        public bool WindowScreenShot (string filename, int size_x, int size_y)
        {
            return MtServer.WindowScreenShot(filename, size_x, size_y);
        }

        public DateTime WindowTimeOnDropped ()
        {
            return MtServer.WindowTimeOnDropped();
        }
        
        public int WindowsTotal ()
        {
            return MtServer.WindowsTotal();
        }
        
        public int WindowXOnDropped ()
        {
            return MtServer.WindowXOnDropped();
        }

        public int WindowYOnDropped ()
        {
            return MtServer.WindowYOnDropped();
        }
        
        #endregion
        
        #region Indicator

        public double iAC(string symbol, Timeframe timeframe, int shift)
        {
            return MtServer.iAC(symbol, (int)timeframe, shift);
        }

        public double iAD(string symbol, Timeframe timeframe, int shift)
        {
            return MtServer.iAD(symbol, (int)timeframe, shift);
        }

        /// <summary>
        /// Enum parameters are sent as their underlying ints. The member values of MaMethod and
        /// AppliedPrice must match the numbers the server expects.
        /// </summary>
        public double iAlligator(string symbol, Timeframe timeframe,  int jaw_period, int jaw_shift, int  teeth_period, int teeth_shift, int lips_period, int lips_shift, MaMethod ma_method, AppliedPrice applied_price, int mode, int shift)
        {
            return MtServer.iAlligator(symbol, (int)timeframe, jaw_period, jaw_shift, teeth_period, teeth_shift, lips_period, lips_shift, (int)ma_method, (int)applied_price, mode, shift);
        }

        public double iADX(string symbol, Timeframe timeframe, int period, AppliedPrice applied_price, AdxMode mode, int shift)
        {
            return MtServer.iADX(symbol, (int)timeframe, period, (int)applied_price, (int)mode, shift);
        }

        public double iATR(string symbol, Timeframe timeframe, int period, int shift)
        {
            return MtServer.iATR(symbol, (int)timeframe, period, shift);
        }

        public double iAO(string symbol, Timeframe timeframe, int shift)
        {
            return MtServer.iAO(symbol, (int)timeframe, shift);
        }

        public double iBearsPower(string symbol, Timeframe timeframe, int period, AppliedPrice applied_price, int shift)
        {
            return MtServer.iBearsPower(symbol, (int)timeframe, period, (int)applied_price, shift);
        }

        public double iBands(string symbol, Timeframe timeframe, int period, int deviation, int bands_shift, AppliedPrice applied_price, UpperLower mode, int shift)
        {
            return MtServer.iBands(symbol, (int)timeframe, period, deviation, bands_shift, (int)applied_price, (int)mode, shift);
        }

        public double iBullsPower(string symbol, Timeframe timeframe, int period, AppliedPrice applied_price, int shift)
        {
            return MtServer.iBullsPower(symbol, (int)timeframe, period, (int)applied_price, shift);
        }

        public double iCCI(string symbol, Timeframe timeframe, int period, AppliedPrice applied_price, int shift)
        {
            return MtServer.iCCI(symbol, (int)timeframe, period, (int)applied_price, shift);
        }

        /// <summary>
        /// Each iCustom overload forwards to the server overload with the same parameter types. The
        /// int or double type of each p argument decides which one is called.
        /// </summary>
        public double iCustom(string symbol, Timeframe timeframe, string name, int mode, int shift)
        {
            return MtServer.iCustom(symbol, (int)timeframe, name, mode, shift);
        }

        public double iCustom(string symbol, Timeframe timeframe, string name, int p1, int mode, int shift)
        {
            return MtServer.iCustom(symbol, (int)timeframe, name, p1, mode, shift);
        }

        public double iCustom(string symbol, Timeframe timeframe, string name, double p1, int mode, int shift)
        {
            return MtServer.iCustom(symbol, (int)timeframe, name, p1, mode, shift);
        }

        public double iCustom(string symbol, Timeframe timeframe, string name, int p1, int p2, int mode, int shift)
        {
            return MtServer.iCustom(symbol, (int)timeframe, name, p1, p2, mode, shift);
        }

        public double iCustom(string symbol, Timeframe timeframe, string name, int p1, double p2, int mode, int shift)
        {
            return MtServer.iCustom(symbol, (int)timeframe, name, p1, p2, mode, shift);
        }

        public double iCustom(string symbol, Timeframe timeframe, string name, double p1, int p2, int mode, int shift)
        {
            return MtServer.iCustom(symbol, (int)timeframe, name, p1, p2, mode, shift);
        }

        public double iCustom(string symbol, Timeframe timeframe, string name, double p1, double p2, int mode, int shift)
        {
            return MtServer.iCustom(symbol, (int)timeframe, name, p1, p2, mode, shift);
        }

        public double iCustom(string symbol, Timeframe timeframe, string name, int p1, int p2, int p3, int mode, int shift)
        {
            return MtServer.iCustom(symbol, (int)timeframe, name, p1, p2, p3, mode, shift);
        }

        public double iCustom(string symbol, Timeframe timeframe, string name, int p1, int p2, double p3, int mode, int shift)
        {
            return MtServer.iCustom(symbol, (int)timeframe, name, p1, p2, p3, mode, shift);
        }

        public double iCustom(string symbol, Timeframe timeframe, string name, int p1, double p2, int p3, int mode, int shift)
        {
            return MtServer.iCustom(symbol, (int)timeframe, name, p1, p2, p3, mode, shift);
        }

        public double iCustom(string symbol, Timeframe timeframe, string name, int p1, double p2, double p3, int mode, int shift)
        {
            return MtServer.iCustom(symbol, (int)timeframe, name, p1, p2, p3, mode, shift);
        }

        public double iCustom(string symbol, Timeframe timeframe, string name, double p1, int p2, int p3, int mode, int shift)
        {
            return MtServer.iCustom(symbol, (int)timeframe, name, p1, p2, p3, mode, shift);
        }

        public double iCustom(string symbol, Timeframe timeframe, string name, double p1, int p2, double p3, int mode, int shift)
        {
            return MtServer.iCustom(symbol, (int)timeframe, name, p1, p2, p3, mode, shift);
        }

        public double iCustom(string symbol, Timeframe timeframe, string name, double p1, double p2, int p3, int mode, int shift)
        {
            return MtServer.iCustom(symbol, (int)timeframe, name, p1, p2, p3, mode, shift);
        }

        public double iCustom(string symbol, Timeframe timeframe, string name, double p1, double p2, double p3, int mode, int shift)
        {
            return MtServer.iCustom(symbol, (int)timeframe, name, p1, p2, p3, mode, shift);
        }

        public double iDeMarker(string symbol, Timeframe timeframe, int period, int shift)
        {
            return MtServer.iDeMarker(symbol, (int)timeframe, period, shift);
        }

        public double iEnvelopes(string symbol, Timeframe timeframe, int ma_period, MaMethod ma_method, int ma_shift, AppliedPrice applied_price, double deviation, UpperLower mode, int shift)
        {
            return MtServer.iEnvelopes(symbol, (int)timeframe, ma_period, (int)ma_method, ma_shift, (int)applied_price, deviation, (int)mode, shift);
        }

        public double iForce(string symbol, Timeframe timeframe,  int period, MaMethod ma_method, AppliedPrice applied_price, int shift)
        {
            return MtServer.iForce(symbol, (int)timeframe, period, (int)ma_method, (int)applied_price, shift);
        }

        public double iFractals(string symbol, Timeframe timeframe, UpperLower mode, int shift)
        {
            return MtServer.iFractals(symbol, (int)timeframe, (int)mode, shift);
        }

        public double iGator(string symbol, Timeframe timeframe, int jaw_period, int jaw_shift, int teeth_period, int teeth_shift, int lips_period, int lips_shift, MaMethod ma_method, AppliedPrice applied_price, UpperLower mode, int shift)
        {
            return MtServer.iGator(symbol, (int)timeframe, jaw_period, jaw_shift, teeth_period, teeth_shift, lips_period, lips_shift, (int)ma_method, (int)applied_price, (int)mode, shift);
        }

        public double iIchimoku(string symbol, Timeframe timeframe, int tenkan_sen, int kijun_sen, int senkou_span_b, int mode, int shift)
        {
            return MtServer.iIchimoku(symbol, (int)timeframe, tenkan_sen, kijun_sen, senkou_span_b, mode, shift);
        }

        public double iBWMFI(string symbol, Timeframe timeframe, int shift)
        {
            return MtServer.iBWMFI(symbol, (int)timeframe, shift);
        }

        public double iMomentum(string symbol, Timeframe timeframe, int period, AppliedPrice applied_price, int shift)
        {
            return MtServer.iMomentum(symbol, (int)timeframe, period, (int)applied_price, shift);
        }

        public double iMFI(string symbol, Timeframe timeframe, int period, int shift)
        {
            return MtServer.iMFI(symbol, (int)timeframe, period, shift);
        }

        public double iMA(string symbol, Timeframe timeframe, int period, int ma_shift, MaMethod ma_method, AppliedPrice applied_price, int shift)
        {
            return MtServer.iMA(symbol, (int)timeframe, period, ma_shift, (int)ma_method, (int)applied_price, shift);
        }

        public double iOsMA(string symbol, Timeframe timeframe, int fast_ema_period, int slow_ema_period, int signal_period, AppliedPrice applied_price, int shift)
        {
            return MtServer.iOsMA(symbol, (int)timeframe, fast_ema_period, slow_ema_period, signal_period, (int)applied_price, shift);
        }

        public double iMACD(string symbol, Timeframe timeframe, int fast_ema_period, int slow_ema_period, int signal_period, AppliedPrice applied_price, MainSignal mode, int shift)
        {
            return MtServer.iMACD(symbol, (int)timeframe, fast_ema_period, slow_ema_period, signal_period, (int)applied_price, (int)mode, shift);
        }

        public double iOBV(string symbol, Timeframe timeframe, AppliedPrice applied_price, int shift)
        {
            return MtServer.iOBV(symbol, (int)timeframe, (int)applied_price, shift);
        }

        public double iSAR(string symbol, Timeframe timeframe, double step, double maximum, int shift)
        {
            return MtServer.iSAR(symbol, (int)timeframe, step, maximum, shift);
        }

        public double iRSI(string symbol, Timeframe timeframe, int period, AppliedPrice applied_price, int shift)
        {
            return MtServer.iRSI(symbol, (int)timeframe, period, (int)applied_price, shift);
        }

        public double iRVI(string symbol, Timeframe timeframe, int period, MainSignal mode, int shift)
        {
            return MtServer.iRVI(symbol, (int)timeframe, period, (int)mode, shift);
        }

        public double iStdDev(string symbol, Timeframe timeframe, int ma_period, int ma_shift, MaMethod ma_method, AppliedPrice applied_price, int shift)
        {
            return MtServer.iStdDev(symbol, (int)timeframe, ma_period, ma_shift, (int)ma_method, (int)applied_price, shift);
        }

        public double iStochastic(string symbol, Timeframe timeframe, int percentKperiod,  int percentDperiod, int slowing, MaMethod method, int price_field, MainSignal mode, int shift)
        {
            return MtServer.iStochastic(symbol, (int)timeframe, percentKperiod, percentDperiod, slowing, (int)method, price_field, (int)mode, shift);
        }

        public double iWPR(string symbol, Timeframe timeframe, int period, int shift)
        {
            return MtServer.iWPR(symbol, (int)timeframe, period, shift);
        }

        #endregion
        
        #region Common Functions

        public int GetMT4State()
        {
            return MtServer.GetMT4State();
        }

        public void SetMT4State(int state)
        {
            MtServer.SetMT4State(state);
        }

        public int GetClientPid()
        {
            return MtServer.GetClientPid();
        }

        public void SetClientPid(int pid)
        {
            MtServer.SetClientPid(pid);
        }

        public void Alert(string text)
        {
            MtServer.Alert(text);
        }

        public void Comment(string text)
        {
            MtServer.Comment(text);
        }

        public int GetTickCount()
        {
            return MtServer.GetTickCount();
        }
       
        public double MarketInfo(string symbol, InfoMode mode)
        {
            // Only a null symbol is rejected on this side. An empty or unknown symbol is passed on
            // to the server.
            if(symbol==null)
                throw new Exception("Parameter 'symbol' is null.");
            
            return MtServer.MarketInfo(symbol, (int)mode);
        }

        public int MessageBox(string text, string caption, int flags)
        {
            return MtServer.MessageBox(text, caption, flags);
        }

        public int MessageBox(string text, string caption)
        {
            return MtServer.MessageBox(text, caption);
        }

        public int MessageBox(string text)
        {
            return MtServer.MessageBox(text);
        }

        public void PlaySound(string filename)
        {
            MtServer.PlaySound(filename);
        }

        public void Print(string text)
        {
            MtServer.Print(text);
        }

        public bool SendFTP(string filename, string ftp_path)
        {
            return MtServer.SendFTP(filename, ftp_path);
        }

        public bool SendFTP(string filename)
        {
            return MtServer.SendFTP(filename);
        }

        public void SendMail(string subject, string some_text)
        {
            MtServer.SendMail(subject, some_text);
        }

        public void Sleep(int milliseconds)
        {
            MtServer.Sleep(milliseconds);
        }

        #endregion
        
        #region Trade Functions
        
        /// <summary>
        ///The function closes opened order that has selected by OrderSelect() function.
        ///</summary>        
        public bool OrderClose(int ticket, double lots, double price, int slippage, Color color)
        {
            // The color goes through toMtColor, so its alpha channel is not sent.
            return MtServer.OrderClose(ticket, lots, price, slippage, toMtColor(color));
        }

        /// <summary>
        ///The function closes opened order that has selected by OrderSelect() function.
        ///</summary>        
        public bool OrderClose(int ticket, double lots, double price, int slippage)
        {
            // This overload sends no color, so the server's own default is used.
            return MtServer.OrderClose(ticket, lots, price, slippage);
        }

        /// <summary>
        ///The function closes an opened order by another opposite opened order. 
        ///</summary>        
        public bool OrderCloseBy(int ticket, int opposite, Color color)
        {
            return MtServer.OrderCloseBy(ticket, opposite, toMtColor(color));
        }

        /// <summary>
        ///The function closes an opened order by another opposite opened order. 
        ///</summary>        
        public bool OrderCloseBy(int ticket, int opposite)
        {
            return MtServer.OrderCloseBy(ticket, opposite);
        }

        /// <summary>
        ///The function returns close price os the selected order.
        ///</summary>
        public double OrderClosePrice()
        {
            return MtServer.OrderClosePrice();
        }

        /// <summary>
        ///The function returns close time os the selected order.
        ///</summary>
        public DateTime OrderCloseTime()
        {
            return MtServer.OrderCloseTime();
        }

        /// <summary>
        ///The function returns comment of the selected order.
        ///</summary>
        public string OrderComment()
        {
            return MtServer.OrderComment();
        }

        /// <summary>
        ///The function returns calculated commission of the selected order.
        ///</summary>
        public double OrderCommission()
        {
            return MtServer.OrderCommission();
        }

        /// <summary>
        ///The function deletes previously opened pending order selected by OrderSelect() function.
        ///</summary>
        public bool OrderDelete(int ticket, Color color)
        {
            return MtServer.OrderDelete(ticket, toMtColor(color));
        }

        /// <summary>
        ///The function deletes previously opened pending order selected by OrderSelect() function.
        ///</summary>
        public bool OrderDelete(int ticket)
        {
            return MtServer.OrderDelete(ticket);
        }

        /// <summary>
        ///The function returns expiration date of the selected pending order.
        ///</summary>
        public DateTime OrderExpiration()
        {
            return MtServer.OrderExpiration();
        }

        /// <summary>
        ///the function returns lot size of the selected order.
        ///</summary>
        public double OrderLots()
        {
            return MtServer.OrderLots();
        }

        /// <summary>
        ///The function returns magic number of the selected order. 
        ///</summary>
        public int OrderMagicNumber()
        {
            return MtServer.OrderMagicNumber();
        }


        /// <summary>
        ///The function modifies properties of previously opened selected order. 
        ///</summary>
        public bool OrderModify(int ticket, double price, double stoploss, double takeprofit, DateTime expiration, Color arrow_color)
        {
            // Expiration goes through toMtTime, which sends DateTime.MinValue as 0 (none).
            return MtServer.OrderModify(ticket, price, stoploss, takeprofit, toMtTime(expiration), toMtColor(arrow_color));
        }

        /// <summary>
        ///The function modifies properties of previously opened selected order. 
        ///</summary>
        public bool OrderModify(int ticket, double price, double stoploss, double takeprofit, DateTime expiration)
        {
            return MtServer.OrderModify(ticket, price, stoploss, takeprofit, toMtTime(expiration));
        }

        /// <summary>
        ///The function returns open price of the selected order. 
        ///</summary>
        public double OrderOpenPrice()
        {
            return MtServer.OrderOpenPrice();
        }

        /// <summary>
        ///The function returns open time of the selected order.
        ///</summary>
        public DateTime OrderOpenTime()
        {
            return MtServer.OrderOpenTime();
        }

        /// <summary>
        ///The function prints out the information about the selected order into print log. 
        ///</summary>
        public void OrderPrint()
        {
            MtServer.OrderPrint();
        }

        /// <summary>
        ///The function returns profit of the selected order.
        ///</summary>
        public double OrderProfit()
        {
            return MtServer.OrderProfit();
        }

        /// <summary>
        ///The function selects an order for further processing.
        ///</summary>
        public bool OrderSelect(int index, SelectMode select, PoolMode pool)
        {
            // SelectMode and PoolMode are sent as their int values. The later Order* getters read
            // whichever order was selected last on the server.
            return MtServer.OrderSelect(index, (int)select, (int)pool);
        }

        /// <summary>
        ///The function selects an order for further processing.
        ///</summary>
        public bool OrderSelect(int index, SelectMode select)
        {
            return MtServer.OrderSelect(index, (int)select);
        }

        /// <summary>
        ///The function sends a trade request to a trade server (opens a position on current symbol). 
        ///</summary>
        public int OrderSend(string symbol, Op cmd, double volume, double price, int slippage, double stoploss, double takeprofit, string comment, int magic, DateTime expiration, Color arrow_color)
        {
            // A null symbol is rejected before any remote call.
            if(symbol==null)
                throw new Exception("Parameter 'symbol' is null.");
            
            // A null comment is replaced with "" so the server never receives null for it.
            if (comment == null)
                comment = "";
            
            // Both the expiration and the arrow color are converted to MetaTrader form before
            // sending.
            return MtServer.OrderSend(symbol, (int)cmd, volume, price, slippage, stoploss, takeprofit, comment, magic, toMtTime(expiration), toMtColor(arrow_color));
        }

        /// <summary>
        ///The function sends a trade request to a trade server (opens a position on current symbol). 
        ///</summary>
        public int OrderSend(string symbol, Op cmd, double volume, double price, int slippage, double stoploss, double takeprofit, string comment, int magic, DateTime expiration)
        {
            if(symbol==null)
                throw new Exception("Parameter 'symbol' is null.");
            
            if (comment == null)
                comment = "";
            
            return MtServer.OrderSend(symbol, (int)cmd, volume, price, slippage, stoploss, takeprofit, comment, magic, toMtTime(expiration));
        }

        /// <summary>
        ///The function sends a trade request to a trade server (opens a position on current symbol). 
        ///</summary>
        public int OrderSend(string symbol, Op cmd, double volume, double price, int slippage, double stoploss, double takeprofit, string comment, int magic)
        {
            if(symbol==null)
                throw new Exception("Parameter 'symbol' is null.");
            
            if(comment==null)
                comment="";
            
            return MtServer.OrderSend(symbol, (int)cmd, volume, price, slippage, stoploss, takeprofit, comment, magic);
        }

        /// <summary>
        ///The function sends a trade request to a trade server (opens a position on current symbol). 
        ///</summary>
        public int OrderSend(string symbol, Op cmd, double volume, double price, int slippage, double stoploss, double takeprofit, string comment)
        {
            if(symbol==null)
                throw new Exception("Parameter 'symbol' is null.");
            
            if(comment==null)
                comment="";
            
            return MtServer.OrderSend(symbol, (int)cmd, volume, price, slippage, stoploss, takeprofit, comment);
        }

        /// <summary>
        ///The function sends a trade request to a trade server (opens a position on current symbol). 
        ///</summary>
        public int OrderSend(string symbol, Op cmd, double volume, double price, int slippage, double stoploss, double takeprofit)
        {
            // This overload sends no comment, so it needs no null replacement for one.
            if(symbol==null)
                throw new Exception("Parameter 'symbol' is null.");
            
            return MtServer.OrderSend(symbol, (int)cmd, volume, price, slippage, stoploss, takeprofit);
        }

        /// <summary>
        ///The function returns number of history orders. 
        ///</summary>
        public int OrdersHistoryTotal()
        {
            return MtServer.OrdersHistoryTotal();
        }

        /// <summary>
        ///The function returns stop loss value of the selected order.
        ///</summary>
        public double OrderStopLoss()
        {
            return MtServer.OrderStopLoss();
        }

        /// <summary>
        ///The function returns the number of markeet and pending orders.
        ///</summary>
        public int OrdersTotal()
        {
            return MtServer.OrdersTotal();
        }

        /// <summary>
        ///The function returns swap value of the selected order. 
        ///</summary>
        public double OrderSwap()
        {
            return MtServer.OrderSwap();
        }

        /// <summary>
        ///The function returns symbol value of the selected order.
        ///</summary>
        public string OrderSymbol()
        {
            return MtServer.OrderSymbol();
        }

        /// <summary>
        ///The function returns take profit value of the selected order. 
        ///</summary>
        public double OrderTakeProfit()
        {
            return MtServer.OrderTakeProfit();
        }

        /// <summary>
        ///The function returns ticket of the selected order.
        ///</summary>
        public int OrderTicket()
        {
            return MtServer.OrderTicket();
        }

        /// <summary>
        ///The function returns order type of the selected order. 
        ///</summary>
        public Op OrderType()
        {
            // The int from the server is cast to Op without a range check.
            return (Op)MtServer.OrderType();
        }

        #endregion

        #region Check Functions

        /// <summary>
        ///Return last error description. 
        ///</summary>
        public string GetLastErrorDescription()
        {
            return MtServer.GetLastErrorDescription();
        }

        /// <summary>
        ///The function returns error description. 
        ///</summary>
        public string ErrorDescription(int error_code)
        {
            return MtServer.ErrorDescription(error_code);
        }

        /// <summary>
        ///The function returns the value of the last error that occurred during the execution of an MQL4 program.  
        ///</summary>
        public int GetLastError()
        {
            return MtServer.GetLastError();
        }

        /// <summary>
        ///Checks connection availability and returns true if connection is normal. 
        ///</summary>
        public bool IsConnected()
        {
            return MtServer.IsConnected();
        }

        /// <summary>
        ///The function returns information about the account type. 
        ///</summary>
        public bool IsDemo()
        {
            return MtServer.IsDemo();
        }

        /// <summary>
        ///Checks if DLL function call is allowed. 
        ///</summary>
        public bool IsDllsAllowed()
        {
            return MtServer.IsDllsAllowed();
        }

        /// <summary>
        ///Checks if a processed context is executed in an Expert Advisor or not. 
        ///</summary>
        public bool IsExpertEnabled()
        {
            return MtServer.IsExpertEnabled();
        }

        /// <summary>
        ///Checks if call of DLL function is allowed for the indicator. 
        ///</summary>
        public bool IsLibrariesAllowed()
        {
            return MtServer.IsLibrariesAllowed();
        }

        /// <summary>
        ///The function returns true in the case of Expert Advisor is being tested in Strategy Tester in the optimization mode. 
        ///</summary>
        public bool IsOptimization()
        {
            return MtServer.IsOptimization();
        }

        /// <summary>
        ///The function checks the state of flag of stopped Expert Advisor. 
        ///</summary>
        public bool IsStopped()
        {
            return MtServer.IsStopped();
        }

        /// <summary>
        ///The function returns true in case of testing of the Expert Advisor in Strategy Tester. 
        ///</summary>
        public bool IsTesting()
        {
            return MtServer.IsTesting();
        }

        /// <summary>
        ///The function returns true in case the trade is allowed (the "Allow live trading" check box is marked in the Expert Advisor or script properties) and false - trade is not allowed.
        ///In the debugging mode of the Expert Advisor, the function returns true, if the trade is switched in the terminal (the "Expert Advisors" button on the standard toolbar is pressed).
        ///</summary>
        public bool IsTradeAllowed()
        {
            return MtServer.IsTradeAllowed();
        }

        /// <summary>
        ///Returns true if another function occupies trade context. 
        ///</summary>
        public bool IsTradeContextBusy()
        {
            return MtServer.IsTradeContextBusy();
        }

        /// <summary>
        ///Checks the visual mode flag. 
        ///</summary>
        public bool IsVisualMode()
        {
            return MtServer.IsVisualMode();
        }

        /// <summary>
        ///The function returns the reason code of uninitialization of the Expert Advisor (of the library) in the int type variable. 
        ///</summary>
        public int UninitializeReason()
        {
            return MtServer.UninitializeReason();
        }

        #endregion        

        #region Account functions

        /// <summary>
        ///The function returns balance value of the current account. 
        ///</summary>
        public double AccountBalance()
        {
            return MtServer.AccountBalance();
        }

        /// <summary>
        ///The function returns credit value of the current account. 
        ///</summary>
        public double AccountCredit()
        {
            return MtServer.AccountCredit();
        }

        /// <summary>
        ///The function returns the name of the company owning the account. 
        ///</summary>
        public string AccountCompany()
        {
            return MtServer.AccountCompany();
        }

        /// <summary>
        ///The function returns the currency of the current account. 
        ///</summary>
        public string AccountCurrency()
        {
            return MtServer.AccountCurrency();
        }

        /// <summary>
        ///The function returns equity value of the current account. 
        ///</summary>
        public double AccountEquity()
        {
            return MtServer.AccountEquity();
        }

        /// <summary>
        ///The function returns free margin value of the current account. 
        ///</summary>
        public double AccountFreeMargin()
        {
            return MtServer.AccountFreeMargin();
        }

        /// <summary>
        ///The function returns free margin that remains after the specified order has been opened at the current price on the current account.
        ///If the free margin is insufficient, an error 134 (ERR_NOT_ENOUGH_MONEY) is generated.
        ///</summary>
        public double FreeMarginCheck(string symbol, Op cmd, double volume)
        {
            // The public name drops the "Account" prefix, but the call goes to
            // AccountFreeMarginCheck. Symbol is not checked for null here, unlike OrderSend.
            return MtServer.AccountFreeMarginCheck(symbol, (int)cmd, volume);
        }

        /// <summary>
        ///The function returns the calculation mode for free margin allowed to open orders on the current account.
        ///FREEMARGIN_DEFAULT account free margin is calculated as (Equity - Margin).
        ///FREEMARGIN_NEW_TRADES account free margin is calculated as (Margin - Equity).
        ///FREEMARGIN_CLOSE_TRADES account free margin is calculated as (Margin + Equity).
        ///</summary>
        public double AccountFreeMarginMode()
        {
            return MtServer.AccountFreeMarginMode();
        }

        /// <summary>
        ///The function returns leverage value of the current account. 
        ///</summary>
        public int AccountLeverage()
        {
            return MtServer.AccountLeverage();
        }

        /// <summary>
        ///The function returns margin value of the current account. 
        ///</summary>
        public double AccountMargin()
        {
            return MtServer.AccountMargin();
        }

        /// <summary>
        ///The function returns the client name of the current account. 
        ///</summary>
        public string AccountName()
        {
            return MtServer.AccountName();
        }

        /// <summary>
        ///The function returns the account number of the current account.
        ///</summary>
        public int AccountNumber()
        {
            return MtServer.AccountNumber();
        }

        /// <summary>
        ///The function returns value of profit of the current account. 
        ///</summary>
        public double AccountProfit()
        {
            return MtServer.AccountProfit();
        }

        /// <summary>
        ///The function returns trade server name for the current account.
        ///</summary>
        public string AccountServer()
        {
            return MtServer.AccountServer();
        }

        /// <summary>
        ///The function returns the Stop Out level for the current account. 
        ///How this level should be calculated is determined by the value returned by the AccountStopoutMode() function.
        ///</summary>
        public int AccountStopoutLevel()
        {
            return MtServer.AccountStopoutLevel();
        }

        /// <summary>
        ///The function returns the calculation mode for the Stop Out level.
        ///ACCOUNT_STOPOUT_MODE_PERCENT The Stop Out level is specified as a percentage.
        ///ACCOUNT_STOPOUT_MODE_MONEY The Stop Out level is specified by a monetary sum.
        ///</summary>
        public int AccountStopoutMode()
        {
            return MtServer.AccountStopoutMode();
        }

        #endregion

        #region Math Functions

        public double MathAbs(double value)
        {
             return MtServer.MathAbs(value);
        }

        public double MathArccos(double x)
        {
             return MtServer.MathArccos(x);
        }

        public double MathArcsin(double x)
        {
             return MtServer.MathArcsin(x);
        }

        public double MathArctan(double x)
        {
             return MtServer.MathArctan(x);
        }

        public double MathCeil(double x)
        {
             return MtServer.MathCeil(x);
        }

        public double MathCos(double value)
        {
             return MtServer.MathCos(value);
        }

        public double MathExp(double d)
        {
             return MtServer.MathExp(d);
        }

        public double MathFloor(double x)
        {
             return MtServer.MathFloor(x);
        }

        public double MathLog(double x)
        {
             return MtServer.MathLog(x);
        }

        public double MathMax(double value1, double value2)
        {
             return MtServer.MathMax(value1, value2);
        }

        public double MathMin(double value1, double value2)
        {
             return MtServer.MathMin(value1, value2);
        }   
   
        public double MathMod(double value, double value2)
        {
             return MtServer.MathMod(value, value2);
        }
      
        public double MathPow(double bas, double exponent)
        {
             return MtServer.MathPow(bas, exponent);
        }
  
        public int MathRand()
        {
             return MtServer.MathRand();
        }

        public double MathRound(double value)
        {
             return MtServer.MathRound(value);
        }

        public double MathSin(double value)
        {
             return MtServer.MathSin(value);
        }

        public double MathSqrt(double x)
        {
             return MtServer.MathSqrt(x);
        }

        public void MathSrand(int seed)
        {
            MtServer.MathSrand(seed);
        }

        public double MathTan(double x)
        {
             return MtServer.MathTan(x);
        }

        #endregion

        #region Global Variable functions

        /// <summary>
        ///Returns true, if a global variable with specified name exists, otherwise it returns false. 
        ///</summary>
        public bool GlobalVariableCheck(string name)
        {
            return MtServer.GlobalVariableCheck(name);
        }

        /// <summary>
        ///The function deletes a global variable of the client terminal. 
        ///</summary>
        public bool GlobalVariableDel(string name)
        {
            return MtServer.GlobalVariableDel(name);
        }

        /// <summary>
        ///The function returns the value of a global variable. 
        ///</summary>
        public double GlobalVariableGet(string name)
        {
            return MtServer.GlobalVariableGet(name);
        }

        /// <summary>
        ///The function returns the name of a global variable by its index (serial number in the list of all global variables). 
        ///</summary>
        public string GlobalVariableName(int index)
        {
            return MtServer.GlobalVariableName(index);
        }

        /// <summary>
        ///Sets a new value for a global variable. Creates the variable if it does not exist yet. 
        ///</summary>
        public DateTime GlobalVariableSet(string name, double value)
        {
            // The value returned from the server is returned as is.
            return MtServer.GlobalVariableSet(name, value);
        }

        /// <summary>
        ///The function sets the new value of a global variable in the case if the current value equals to the check value.
        ///</summary>
        public bool GlobalVariableSetOnCondition(string name, double value, double check_value)
        {
            return MtServer.GlobalVariableSetOnCondition(name, value, check_value);
        }

        /// <summary>
        ///The function removes all global variable whose names have the "prefix" as the first characters. 
        ///Returns the number of deleted variables.
        ///If the prefix is NULL or an empty line (""), all variables will be deleted. 
        ///</summary>
        public int GlobalVariablesDeleteAll(string prefix_name)
        {
            return MtServer.GlobalVariablesDeleteAll(prefix_name);
        }

        /// <summary>
        ///The function returns the number of existing global variables. 
        ///</summary>
        public int GlobalVariablesTotal()
        {
            return MtServer.GlobalVariablesTotal();
        }
                
        #endregion

        #region Object functions

        /// <summary>
        ///The function creates an object with the specified name, type and initial coordinates in the specified chart window.
        ///</summary>
        public bool ObjectCreate(string name, int type, int window, DateTime time1, double price1, DateTime time2, double price2, DateTime time3, double price3)
        {
            // All three times are converted with toMtTime, so each must fit the int range of that
            // function.
            return MtServer.ObjectCreate(name, type, window, toMtTime(time1), price1, toMtTime(time2), price2, toMtTime(time3), price3);
        }
        
        /// <summary>
        ///The function creates an object with the specified name, type and initial coordinates in the specified chart window.
        ///</summary>
        public bool ObjectCreate(string name, int type, int window, DateTime time1, double price1, DateTime time2, double price2)
        {
            return MtServer.ObjectCreate(name, type, window, toMtTime(time1), price1, toMtTime(time2), price2);
        }

        /// <summary>
        ///The function creates an object with the specified name, type and initial coordinates in the specified chart window.
        ///</summary>
        public bool ObjectCreate(string name, int type, int window, DateTime time1, double price1)
        {
            return MtServer.ObjectCreate(name, type, window, toMtTime(time1), price1);
        }

        /// <summary>
        ///The function removes the object with the specified name. 
        ///</summary>
        public bool ObjectDelete(string name)
        {
            return MtServer.ObjectDelete(name);
        }

        /// <summary>
        ///The function returns the description of an object. 
        ///</summary>
        public string ObjectDescription(string name)
        {
            return MtServer.ObjectDescription(name);
        }      

        /// <summary>
        ///The function searches for a chart object by the specified name. 
        ///</summary>
        public int ObjectFind(string name)
        {
            return MtServer.ObjectFind(name);
        }

        /// <summary>
        ///The function returns the value of the corresponding coordinate (price or time) of the specified object. 
        ///The number of corresponding coordinate (function parameter) is set as numbers of coordinates.
        ///</summary>
        public double ObjectGet(string name, int index)
        {
            return MtServer.ObjectGet(name, index);
        }

        /// <summary>
        ///The function returns the parameters of a Fibonacci level. 
        ///</summary>
        public string ObjectGetFiboDescription(string name, int index)
        {
            return MtServer.ObjectGetFiboDescription(name, index);
        }   

        /// <summary>
        ///The function converts price value into the value of chart coordinate.
        ///</summary>
        public int ObjectGetShiftByValue(string name, double value)
        {
            return MtServer.ObjectGetShiftByValue(name, value);
        }

        /// <summary>
        ///The function converts the value of a chart coordinate into the first coordinate value of a specified object. 
        ///</summary>
        public double ObjectGetValueByShift(string name, int shift)
        {
            return MtServer.ObjectGetValueByShift(name, shift);
        }
        
        /// <summary>
        ///The function moves the specified object's anchor point to the specified coordinates.  
        ///</summary>
        public bool ObjectMove(string name, int point, DateTime time1, double price1)
        {
            return MtServer.ObjectMove(name, point, toMtTime(time1), price1);
        }

        /// <summary>
        ///The function returns the name of the corresponding object by its index in the list. 
        ///</summary>
        public string ObjectName(int index)
        {
            return MtServer.ObjectName(index);
        }

        /// <summary>
        ///The function removes objects of the specified type from the chart windows. 
        ///</summary>
        public int ObjectsDeleteAll(int window, int type)
        {
            return MtServer.ObjectsDeleteAll(window, type);
        }

        /// <summary>
        ///The function removes objects of the specified type from the chart windows. 
        ///</summary>
        public int ObjectsDeleteAll(int window)
        {
            return MtServer.ObjectsDeleteAll(window);
        }

        /// <summary>
        ///Changes the value of the corresponding object property. 
        ///</summary>
        public bool ObjectSet(string name, int index, double value)
        {
            return MtServer.ObjectSet(name, index, value);
        }

        /// <summary>
        ///The function sets the description of a Fibonacci level. 
        ///</summary>
        public bool ObjectSetFiboDescription(string name, int index, string text)
        {
            return MtServer.ObjectSetFiboDescription(name, index, text);
        }

        /// <summary>
        ///The function changes the description of an object.
        ///The object must support the description change.  
        ///</summary>
        public bool ObjectSetText(string name, string text, int font_size, string font, Color text_color)
        {
            // The text color's alpha channel is dropped by toMtColor.
            return MtServer.ObjectSetText(name, text, font_size, font, toMtColor(text_color));
        }

        /// <summary>
        ///The function changes the description of an object.
        ///The object must support the description change.  
        ///</summary>
        public bool ObjectSetText(string name, string text, int font_size, string font)
        {
            return MtServer.ObjectSetText(name, text, font_size, font);
        }

        /// <summary>
        ///The function changes the description of an object.
        ///The object must support the description change.  
        ///</summary>
        public bool ObjectSetText(string name, string text, int font_size)
        {
            return MtServer.ObjectSetText(name, text, font_size);
        }

        /// <summary>
        ///The function returns the total number of objects of the specified type. 
        ///</summary>
        public int ObjectsTotal(int type)
        {
            return MtServer.ObjectsTotal(type);
        }

        /// <summary>
        ///The function returns the type of an object. 
        ///</summary>     
        public int ObjectType(string name)
        {
            return MtServer.ObjectType(name);
        }

        #endregion

        #region Time and Date functions

        /// <summary>
        ///Returns current day of month. 
        ///</summary>
        public int Day()
        {
            return MtServer.Day();
        }

        /// <summary>
        ///Returns the current day of week. 
        ///</summary>
        public int DayOfWeek()
        {
            return MtServer.DayOfWeek();
        }

        /// <summary>
        ///Returns current day of year.
        ///</summary>
        public int DayOfYear()
        {
            return MtServer.DayOfYear();
        }

        /// <summary>
        ///Returns current hour. 
        ///</summary>
        public int Hour()
        {
            return MtServer.Hour();
        }

        /// <summary>
        ///Returns current minute. 
        ///</summary>
        public int Minute()
        {
            return MtServer.Minute();
        }

        /// <summary>
        ///Returns current month (number). 
        ///</summary>
        public int Month()
        {
            return MtServer.Month();
        }

        /// <summary>
        ///Returns seconds of the current time in the current bar period.
        ///</summary>
        public int Seconds()
        {
            return MtServer.Seconds();
        }

        /// <summary>
        ///Returns current time of the trade server. 
        ///</summary>
        public DateTime TimeCurrent()
        {
            return MtServer.TimeCurrent();
        }

        /// <summary>
        ///The function returns the day of month.
        ///</summary>
        public int TimeDay(DateTime date)
        {
            // The date goes through toMtTime. The day is then worked out on the server from those
            // seconds.
            return MtServer.TimeDay(toMtTime(date));
        }

        /// <summary>
        ///The function returns the day of week. 
        ///</summary>
        public int TimeDayOfWeek(DateTime date)
        {
            return MtServer.TimeDayOfWeek(toMtTime(date));
        }

        /// <summary>
        ///The function returns the day of year. 
        ///</summary>
        public int TimeDayOfYear(DateTime date)
        {
            return MtServer.TimeDayOfYear(toMtTime(date));
        }
      
        /// <summary>
        ///The function returns hours. 
        ///</summary>
        public int TimeHour(DateTime time)
        {
            return MtServer.TimeHour(toMtTime(time));
        }

        /// <summary>
        ///Returns local computer time. 
        ///</summary>
        public DateTime TimeLocal()
        {
            return MtServer.TimeLocal();
        }

        /// <summary>
        ///The function returns minutes. 
        ///</summary>
        public int TimeMinute(DateTime time)
        {
            return MtServer.TimeMinute(toMtTime(time));
        }

        /// <summary>
        ///The function returns the month.
        ///</summary>
        public int TimeMonth(DateTime time)
        {
            return MtServer.TimeMonth(toMtTime(time));
        }

        /// <summary>
        ///The function returns seconds of the current time of the trade server.
        ///</summary>
        public int TimeSeconds(DateTime time)
        {
            return MtServer.TimeSeconds(toMtTime(time));
        }

        /// <summary>
        ///The function returns the year.
        ///</summary>
        public int TimeYear(DateTime time)
        {
            return MtServer.TimeYear(toMtTime(time));
        }

        /// <summary>
        ///Return current year. 
        ///</summary>
        public int Year()
        {
            return MtServer.Year();
        }

        #endregion
        
        #region Terminal functions

        /// <summary>
        ///The function returns the name of the company.
        ///</summary> 
        public string TerminalCompany()
        {
            return MtServer.TerminalCompany();
        }

        /// <summary>
        ///The function returns the client terminal name.
        ///</summary> 
        public string TerminalName()
        {
            return MtServer.TerminalName();
        }

        /// <summary>
        ///The function returns the path directory, from which the client terminal was launched.  
        ///</summary> 
        public string TerminalPath()
        {
            return MtServer.TerminalPath();
        }

        #endregion

        #region Conversion functions

        /// <summary>
        ///The function returns a character of the corresponding code.
        ///</summary>
        public string CharToStr(int char_code)
        {
             return MtServer.CharToStr(char_code);
        }

        /// <summary>
        ///The function converts double type number into the string with the specified accuracy. 
        ///</summary>
        public string DoubleToStr(double value, int digits)
        {
             return MtServer.DoubleToStr(value, digits);
        }

        /// <summary>
        ///The function normalizes a double value round to the needed precision.
        ///</summary>
        public double NormalizeDouble(double value, int digits)
        {
             return MtServer.NormalizeDouble(value, digits);
        }

        /// <summary>
        ///The function returns double value corresponding to the string representation. 
        ///</summary>
        public double StrToDouble(string value)
        {
             return MtServer.StrToDouble(value);
        }

        /// <summary>
        ///The function returns a value of an integer type number contained in a string. 
        ///</summary>
        public int StrToInteger(string value)
        {
            return MtServer.StrToInteger(value);
        }

        /// <summary>
        ///The function converts the string into the data time type that is returned in seconds elapsed from January, 1 of 1970. 
        ///</summary>
        public DateTime StrToTime(string value)
        {
             return MtServer.StrToTime(value);
        }
        
        /// <summary>
        ///The function returns the string corresponding to the value being converted. 
        ///</summary>
        public string TimeToStr(DateTime value, int mode)
        {
             // The value is converted to seconds first, so any fraction of a second is dropped
             // before formatting.
             return MtServer.TimeToStr(toMtTime(value), mode);
        }

        /// <summary>
        ///The function returns the string corresponding to the value being converted. 
        ///</summary>
        public string TimeToStr(DateTime value)
        {
             return MtServer.TimeToStr(toMtTime(value));
        }

        #endregion
        
        /// <summary>
        /// Account, password and server are passed to the remote object unchanged.
        /// </summary>
        public void Logon(string account, string password, string server)
        {
            MtServer.Logon(account, password, server);
        }        
   }
}
