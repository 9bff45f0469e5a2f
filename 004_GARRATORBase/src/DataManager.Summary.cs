using System.Linq;
using MetaTraderApi;
using log4net;

namespace GARRATOR.Base
{
    /// <summary>
    /// Handles all requests for data from the trader
    /// </summary>
    public partial class DataManager
    {
    }
}
