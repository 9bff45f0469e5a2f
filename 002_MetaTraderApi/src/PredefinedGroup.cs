/*
 * Collects the chart's price series and quote values. The six series objects are built once in the
 * constructor around the same ServerMethods reference, and every property read or index read calls
 * the server again, so nothing is cached.
 */
using MetaTraderApi.Internal;

// ReSharper disable InconsistentNaming
// ReSharper disable CheckNamespace
namespace MetaTraderApi
{
    public class PredefinedGroup
    {
        readonly ServerMethods MtServer;

        public readonly CloseArray Close;
        public readonly HighArray High;
        public readonly LowArray Low;
        public readonly OpenArray Open;
        public readonly TimeArray Time;
        public readonly VolumeArray Volume;

        internal PredefinedGroup(ServerMethods mtServer)
        {
            MtServer = mtServer;

            // All six share MtServer, so they always query the same server as the scalar
            // properties below.
            Close = new CloseArray(MtServer);
            High = new HighArray(MtServer);
            Low = new LowArray(MtServer);
            Open = new OpenArray(MtServer);
            Time = new TimeArray(MtServer);
            Volume = new VolumeArray(MtServer);
        }

        public double Ask { get { return MtServer.Ask(); } }
        public int Bars { get { return MtServer.Bars(); } }
        public double Bid { get { return MtServer.Bid(); } }
        public int Digits { get { return MtServer.Digits(); } }
        public double Point { get { return MtServer.Point(); } }
    }
}
