namespace Licensing
{
    /// <summary>The metadata-token lookup that eFun uses (the obfuscator's, under another name).</summary>
    static class Token
    {
        internal static System.RuntimeTypeHandle Resource(int token)
        {
            return e6o78b1TAVDPPXXGRr.eAphrm0n1W53o2mVDb.e53w34m968awCm9P85taUZe(token);
        }
    }

    /// <summary>The credentials that eFun.Check hashes.</summary>
    static class Credential
    {
        /// <summary>The name of this machine.</summary>
        internal static string Host
        {
            get { return System.Environment.MachineName; }
        }
    }
}
