namespace GARRATOR.Base
{
    // The licence providers that the gated classes name. Each is the product's licensing
    // provider (eAVtdTmA92s1FrKPWn.eW88OHcvSQvdcikNq7) under the name its users give it: it grants
    // only for a licence that eW88OHcvSQvdcikNq7 reads and verifies, and refuses otherwise.

    /// <summary>Named by Trade, SymbolSummary and ModifyTradeAction.</summary>
    internal class ProductLicenseProvider : eAVtdTmA92s1FrKPWn.eW88OHcvSQvdcikNq7
    {
        public ProductLicenseProvider()
        {
        }
    }

    /// <summary>Named by TradeManager.</summary>
    internal class AppLicenseProvider : eAVtdTmA92s1FrKPWn.eW88OHcvSQvdcikNq7
    {
        public AppLicenseProvider()
        {
        }
    }

    /// <summary>Named by Log.</summary>
    internal class LogLicenseProvider : eAVtdTmA92s1FrKPWn.eW88OHcvSQvdcikNq7
    {
        public LogLicenseProvider()
        {
        }
    }

    /// <summary>Named by the database entities (OpenTicketEntity).</summary>
    internal class EntityLicenseProvider : eAVtdTmA92s1FrKPWn.eW88OHcvSQvdcikNq7
    {
        public EntityLicenseProvider()
        {
        }
    }

    /// <summary>Named by TickFeeder.</summary>
    internal class Validabilitor : eAVtdTmA92s1FrKPWn.eW88OHcvSQvdcikNq7
    {
        public Validabilitor()
        {
        }
    }
}

namespace GARRATOR.Base.Runtime
{
    /// <summary>Named by TradeList.</summary>
    internal class LicenseProvider : eAVtdTmA92s1FrKPWn.eW88OHcvSQvdcikNq7
    {
        public LicenseProvider()
        {
        }
    }
}
