using System;
using System.ComponentModel;
using System.Reflection;
using Xunit;

/// <summary>
/// The licence checks without a licence. Each check runs in a fresh AppDomain, so that the
/// grant which other tests put in place through LicenseGrant (in this domain) plays no part.
/// </summary>
public class LicensingTests
{
    /// <summary>Runs in the fresh domain: the result is the exception's type name, or "granted".</summary>
    public sealed class Probe : MarshalByRefObject
    {
        public string NewTradeManager()
        {
            try { new GARRATOR.Base.TradeManager(); return "granted"; }
            catch (Exception e) { return e.GetType().FullName; }
        }

        public bool ValidateActivation(byte[] licence)
        {
            MethodInfo validate = typeof(GARRATOR.Base.Globals).Assembly.GetType("Licensing.eFun").GetMethod("Validate");
            return (bool)validate.Invoke(null, new object[] { licence });
        }
    }

    static T InFreshDomain<T>(Func<Probe, T> run)
    {
        AppDomainSetup setup = new AppDomainSetup { ApplicationBase = AppDomain.CurrentDomain.BaseDirectory };
        AppDomain domain = AppDomain.CreateDomain("unlicensed", null, setup);
        try
        {
            Probe probe = (Probe)domain.CreateInstanceAndUnwrap(typeof(Probe).Assembly.FullName, typeof(Probe).FullName);
            return run(probe);
        }
        finally
        {
            AppDomain.Unload(domain);
        }
    }

    [Fact]
    public void GatedClassRefusesWithoutLicence()
    {
        Assert.Equal(typeof(LicenseException).FullName, InFreshDomain(p => p.NewTradeManager()));
    }

    [Fact]
    public void ActivationRequestIsRefused()
    {
        Assert.False(InFreshDomain(p => p.ValidateActivation(new byte[] { 1, 2, 3, 4 })));
    }
}
