/*
 * Runs a .NET Remoting TCP server, one per port, that MetaTrader polls for client requests and
 * answers. initInstance creates or reuses a Server for a port and returns its list index, which
 * the host passes to getInstance. The host then calls waitRequest, reads requestType and
 * parameters by index, and finishes with one of the setResponse variants. Request and response
 * state is held in the ServerData fetched for that port. The remoting service type is registered
 * once per process; later servers only add a channel.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Tcp;

namespace MetaTraderApi.Internal
{
	public class Server
	{
		private readonly int Port;
		private readonly TcpServerChannel Channel;
		private readonly ServerData ServerData;
		private bool Free;
		
		private static readonly List<Server> Instances = new List<Server>();
		private static bool Registered = false;

		public static int initInstance(int port)
		{
            // Port 0 selects the default port 55555.
            if (port == 0)
                port = 55555;

            lock (Instances)
			{
				for (int cnt = 0; cnt < Instances.Count; cnt++)
				{
				    // close leaves the channel registered and only sets Free, so a freed port gets
				    // its existing index back; a port still in use throws.
				    if (Instances[cnt].Port == port)
					{
					    if (Instances[cnt].Free)
						{
						    Instances[cnt].Free = false;
						    return cnt;
						}
						throw new Exception("Just one instance allowed.");
					}
				}
				Instances.Add(new Server(port));
				// Entries are never removed, so each index stays valid for getInstance.
				return Instances.Count-1;
			}
		}

		public static Server getInstance(int id)
		{
			// Not locked; an unknown id throws ArgumentOutOfRangeException.
			return Instances[id];
		}
			
		private readonly Logger Log = new Logger( "Server" );
		public Server(int port )
		{
		    
            Log.info("Registering new server channel on port '" + port + "'");
            Port = port;
			ServerData = ServerData.get(port);
			Channel = new TcpServerChannel("MtApiChannel" + Port , Port); 
                
			// Register the channel.
			ChannelServices.RegisterChannel(Channel, false);
			try
			{
				// Registered is static, so only the first Server registers the service type.
				if ( !Registered )
				{
					RemotingConfiguration.RegisterWellKnownServiceType(typeof(ServerMethods), "ServerMethods", WellKnownObjectMode.Singleton);
					RemotingConfiguration.ApplicationName = "MtApiServer"; 
					RemotingConfiguration.RegisterActivatedServiceType(typeof(ServerMethods)); 
					Registered = true;
				}
			}
			catch ( Exception ex )
			{
				// Unregisters the channel just added, so a server that failed and was never added
				// to Instances does not keep the port bound.
				ChannelServices.UnregisterChannel(Channel); 
				throw ex;
			}
		}

		public void close()
		{
		    Free = true;
		}

		public bool waitRequest()
		{
			Log.debug("Waiting for request");
			return ServerData.waitRequest();
		}

		public int requestType()			
		{
			Log.debug("Getting request type");
			RequestType type = ServerData.Request.Type;
			Log.debug("Request = " + type);
			return (int)type;
		}

		public int intParam(int ind)
		{
			Log.debug("Integer parameter reading");
			// Unboxing cast: the parameter must be a boxed int, else InvalidCastException.
			int val = (int)ServerData.Request.Parameters[ind];
			Log.debug("Param" + ind + " = " + val);
			return val;
		}

		public bool boolParam(int ind)
		{
            Log.debug("Boolean parameter reading");
            bool val = (bool)ServerData.Request.Parameters[ind];
            Log.debug("Param" + ind + " = " + val);
            return val;
        }
		public double doubleParam(int ind)
		{
            Log.debug("Double parameter reading, ind = "+ ind);
            double val = (double) ServerData.Request.Parameters[ind];
			Log.debug("Param" + ind + " = " + val);
			return val;
		}

		public string stringParam(int ind)
		{
			Log.debug("String parameter reading");
            string val = (string) ServerData.Request.Parameters[ind];
			Log.debug("Param" + ind + " = " + val);
			return val;
		}

		public void setResponse(object obj)
		{
			Log.debug("Setting response = " + obj);
			ServerData.setResponse(obj);
		}
		public void setVoidResponse()
		{
			// A fresh object gives a non-null placeholder when there is no result.
			setResponse(new object());
		}

        public void setDatetimeResponse(int time)
        {
            setResponse(toNetTime(time));
        }

		public void setDatetimeArrayResponse(int[] time)
		{
			DateTime[] netTime = new DateTime[time.Length];
			for (int i = 0; i < time.Length; i++)
			    netTime[i] = toNetTime(time[i]);
			setResponse(netTime);
		}

		public void setColorResponse(int color)
		{
			setResponse(toNetColor(color));
		}

		public void setQuoteResponse(double bid, double ask)
		{
			QuoteStruct quote = default(QuoteStruct);
			quote.Bid = bid;
			quote.Ask = ask;
			setResponse(quote);
		}

		/// <summary>
		/// 0 is MetaTrader's "no time" (e.g. an open order's close time) and becomes DateTime.MinValue.
		/// </summary>
		public static DateTime toNetTime(int time)
		{
			if (time == 0)
				return DateTime.MinValue;
			DateTime first = new DateTime(1970, 1, 1);
			// The long literal keeps the multiplication in 64 bits; e.g. 86400 seconds gives
			// 1970-01-02 00:00.
			return new DateTime(first.Ticks + time * 10000000L);
		}

		/// <summary>
		/// MetaTrader colors are 0x00BBGGRR; CLR_NONE (-1) becomes Color.Empty.
		/// </summary>
		public static Color toNetColor(int color)
		{
			if (color == -1)
				return Color.Empty;
			// Bytes are swapped from 0x00BBGGRR: 0x00FF8000 gives R=0x00, G=0x80, B=0xFF, fully
			// opaque.
			return Color.FromArgb(255, color & 0xff, (color >> 8) & 0xff, (color >> 16) & 0xff);
		}
	}
}
