using System;
using System.Collections;
using System.ComponentModel;
using System.Reflection;

/// <summary>
/// The tests' one way behind the product's licence checks, in this test process only: on Mono,
/// System.ComponentModel.LicenseManager keeps one instance per provider type in its private
/// static Hashtable s_providerInstances; putting a granting provider there under each provider
/// type that a product class names, before the first check, lets the gated classes construct.
/// The product itself holds no such path.
/// </summary>
public static class LicenseGrant
{
    static readonly string[] Products = { "GARRATORBase", "GARRATOR", "GARRATORConsole", "RemObjects.SDK" };

    sealed class TestLicense : License
    {
        public override string LicenseKey { get { return "test"; } }
        public override void Dispose() { }
    }

    sealed class GrantingProvider : LicenseProvider
    {
        public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions)
        {
            return new TestLicense();
        }
    }

    public static void Enable()
    {
        FieldInfo field = typeof(LicenseManager).GetField("s_providerInstances", BindingFlags.Static | BindingFlags.NonPublic);
        lock (typeof(LicenseManager))
        {
            Hashtable instances = (Hashtable)field.GetValue(null);
            if (instances == null)
                field.SetValue(null, instances = new Hashtable());
            foreach (string name in Products)
            {
                Assembly assembly;
                try { assembly = Assembly.Load(name); }
                catch (Exception) { continue; }
                Type[] types;
                try { types = assembly.GetTypes(); }
                catch (ReflectionTypeLoadException e) { types = e.Types; }
                foreach (Type type in types)
                {
                    if (type == null) continue;
                    foreach (LicenseProviderAttribute attribute in type.GetCustomAttributes(typeof(LicenseProviderAttribute), false))
                        if (attribute.LicenseProvider != null && !(instances[attribute.LicenseProvider] is GrantingProvider))
                            instances[attribute.LicenseProvider] = new GrantingProvider();
                }
            }
        }
    }
}
