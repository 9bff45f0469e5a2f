namespace eAVtdTmA92s1FrKPWn {
    internal partial class eW88OHcvSQvdcikNq7 : System.ComponentModel.LicenseProvider {
        private partial class e38abCA4iGBfX2mJPY {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal void emsqnMcD7(object state) {
                string basePath;
                string subPath;
                Microsoft.Win32.RegistryKey rootKey;
                Microsoft.Win32.RegistryKey subKey;
                System.IO.FileStream stream;
                byte[] buffer;
                int remaining;
                string message;
                bool lockTaken = false;
                object lockObject = default;
                try {
                    // Enter takes the ref flag so that finally calls Exit only when the lock was
                    // really acquired. If Enter throws before acquiring, Exit is never called on
                    // an unheld monitor.
                    System.Threading.Monitor.Enter(lockObject = eW88OHcvSQvdcikNq7.e3wt2g3qrv, ref lockTaken);
                    // The count is raised before anything is saved, so every store below receives
                    // the new value. A failed save never rolls it back.
                    object counter = eYujXQh9Z;
                    ((eW88OHcvSQvdcikNq7.ejbF2rp0e5c6poHKi8)counter).eoTwOynuv = ((eW88OHcvSQvdcikNq7.ejbF2rp0e5c6poHKi8)counter).eoTwOynuv + 1;
                    // Copies the new count onto the current licence's GlobalTime_Current before
                    // persisting, so readers of the licence see the same number as the stores.
                    eFnTvOI5TBiImEXlhkl(e4WhAQIGIkjOVbWWEBs(), ((eW88OHcvSQvdcikNq7.ejbF2rp0e5c6poHKi8)eYujXQh9Z).eoTwOynuv);
                    try {
                        basePath = (string)eW88OHcvSQvdcikNq7.e5O6cA3kmSllUb9Qrx.ej6iNtRlq;
                        // The registry path is basePath followed by this suffix. string.Concat
                        // adds no separator, so the two parts must supply any backslash
                        // themselves.
                        subPath = (string)eNNJcYIqeZJkk7noHiO(eW88OHcvSQvdcikNq7.e7TtKZjwmd, ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(29396));
                        rootKey = Microsoft.Win32.Registry.CurrentUser;
                        // The hive is LocalMachine when eaYovRIL46QsMPxwc1s returns true and
                        // CurrentUser otherwise. It is chosen again before each open, so all three
                        // opens use the same rule.
                        if (eaYovRIL46QsMPxwc1s()) {
                            rootKey = Microsoft.Win32.Registry.LocalMachine;
                        }
                        // The key is first opened read-only only to learn whether it exists.
                        // OpenSubKey returns null for a missing key, which leads to the create
                        // branch.
                        subKey = (Microsoft.Win32.RegistryKey)eTMhQAI9t5PwAjuu6YK(rootKey, eNNJcYIqeZJkk7noHiO(basePath, subPath), false);
                        if (subKey == null) {
                            rootKey = Microsoft.Win32.Registry.CurrentUser;
                            if (eaYovRIL46QsMPxwc1s()) {
                                rootKey = Microsoft.Win32.Registry.LocalMachine;
                            }
                            // CreateSubKey also opens an existing key, so a key created between
                            // the check and this call still succeeds. The key returned here is
                            // replaced at the next step without being closed.
                            subKey = (Microsoft.Win32.RegistryKey)eEHDnfI2wJr5pPqU5kJ(rootKey, eNNJcYIqeZJkk7noHiO(basePath, subPath));
                        }
                        rootKey = Microsoft.Win32.Registry.CurrentUser;
                        if (eaYovRIL46QsMPxwc1s()) {
                            rootKey = Microsoft.Win32.Registry.LocalMachine;
                        }
                        // The key is reopened writable for the actual write. If it is still null,
                        // the write is skipped silently.
                        subKey = (Microsoft.Win32.RegistryKey)eTMhQAI9t5PwAjuu6YK(rootKey, eNNJcYIqeZJkk7noHiO(basePath, subPath), true);
                        if (subKey != null) {
                            // The stored value is the counter encrypted by e2fb45IRwsVDOuPGWZl
                            // with ekyIIc7yM and eLYfWWieC. It is recomputed for each store rather
                            // than shared.
                            erBjvHIo4BbvWeXwPNJ(subKey, ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(29402), e2fb45IRwsVDOuPGWZl(eYujXQh9Z, ekyIIc7yM, eLYfWWieC));
                            eoevKyIEq8tAZujXQIh(subKey);
                        }
                    } catch {
                    }
                    // Each store has its own empty catch, so a registry failure does not prevent
                    // the file writes, and one failing file does not prevent the other.
                    try {
                        // This writes only when the assembly location string is non-empty and that
                        // file exists. The copy goes into the assembly's directory under the name
                        // eortCp2Cy8.
                        if (ePIKhYIY0IdyiK44SCF(eEoixJIKHtDDsOttLrN(e5HacTbZ4.Assembly).ToString()) > 0 && eyNgVgI09g2gLexJIKT(eEoixJIKHtDDsOttLrN(e5HacTbZ4.Assembly).ToString())) {
                            eGsTDFIU5VUBEUIskn3(ejV73DIaAQGW2Me5CQu(eEoixJIKHtDDsOttLrN(e5HacTbZ4.Assembly).ToString()), eW88OHcvSQvdcikNq7.eortCp2Cy8, e2fb45IRwsVDOuPGWZl(eYujXQh9Z, ekyIIc7yM, eLYfWWieC));
                        }
                    } catch {
                    }
                    try {
                        // FileMode.Create truncates an existing file, so the file always holds
                        // only the latest value. The three parts are joined with no separator
                        // added.
                        stream = new System.IO.FileStream((string)eKUJ9rInlEy7e9Wxh3v(ewBh9hIHYSVZVCp8go7(System.Environment.SpecialFolder.CommonApplicationData), eW88OHcvSQvdcikNq7.e5O6cA3kmSllUb9Qrx.ey7W5HZAX, eW88OHcvSQvdcikNq7.eortCp2Cy8), System.IO.FileMode.Create, System.IO.FileAccess.ReadWrite);
                        // Encoding.Unicode.GetBytes yields UTF-16 little-endian bytes without a
                        // byte-order mark. A reader must decode the file with the same encoding.
                        buffer = (byte[])eZaMldISiece4PXL7rB(eAqariIVNHvBVXHdXTx(), e2fb45IRwsVDOuPGWZl(eYujXQh9Z, ekyIIc7yM, eLYfWWieC));
                        eOmlfeIp6swCJJX05Wp(stream, buffer, 0, buffer.Length);
                        eocX4KIlElPtBcWj15x(stream);
                    } catch {
                    }
                    // The comparison is >= rather than ==, so a count that has already passed the
                    // limit, for example after stores were copied back, still expires the licence.
                    if (((eW88OHcvSQvdcikNq7.ejbF2rp0e5c6poHKi8)eYujXQh9Z).eoTwOynuv >= ((eW88OHcvSQvdcikNq7.e2ENIWMg3SLBa5dFMk)edZMpTlxv).ewKNAuJw8) {
                        // The licence status is set first, so the location-specific copies below
                        // read the new status through eQEWJUINqE4A0C2iWWV.
                        eqlwpIItGct68jf9LdA(e4WhAQIGIkjOVbWWEBs(), (e4RSGdVTbJFsRQl1vR.e188cuJu06ArAqe5Qa)3);
                        // Location 2 copies the status into LicenseStatus_HDD and location 1 into
                        // LicenseStatus_ExternalAssembly. Any other location leaves both
                        // untouched.
                        if (ecYlgTIgXk0ucOlFokq(e4WhAQIGIkjOVbWWEBs()) == (eCwIdcUvrwqsTBGR31.eVcR4M5fsy3baWha2Y)2) {
                            ebwpFxIzn9Tqb86i2Ku(e4WhAQIGIkjOVbWWEBs(), eQEWJUINqE4A0C2iWWV(e4WhAQIGIkjOVbWWEBs()));
                        }
                        if (ecYlgTIgXk0ucOlFokq(e4WhAQIGIkjOVbWWEBs()) == (eCwIdcUvrwqsTBGR31.eVcR4M5fsy3baWha2Y)1) {
                            eCqxjnkd2ZNyN0A0b8i(e4WhAQIGIkjOVbWWEBs(), eQEWJUINqE4A0C2iWWV(e4WhAQIGIkjOVbWWEBs()));
                        }
                        // The tick timer is disposed here, so this path runs again only if another
                        // tick was already queued.
                        e2efJ6IhCYRCalieAIo(eUTLPHd0p);
                        if (((eW88OHcvSQvdcikNq7.e2ENIWMg3SLBa5dFMk)edZMpTlxv).ev2RKMGra) {
                            // remaining is clamped at zero. With a limit of 30 and a count of 32,
                            // the raw value is -2 and the message shows 0.
                            remaining = ((eW88OHcvSQvdcikNq7.e2ENIWMg3SLBa5dFMk)edZMpTlxv).ewKNAuJw8 - ((eW88OHcvSQvdcikNq7.ejbF2rp0e5c6poHKi8)eYujXQh9Z).eoTwOynuv;
                            if (remaining < 0) {
                                remaining = 0;
                            }
                            message = (string)((eW88OHcvSQvdcikNq7.e2ENIWMg3SLBa5dFMk)edZMpTlxv).e16id5IyVZ;
                            // The three placeholders are replaced in turn with count, limit and
                            // remaining. Replace is ordinal and replaces every occurrence.
                            message = (string)e0v1eOkjUhVgkZCveui(message, eW88OHcvSQvdcikNq7.e5O6cA3kmSllUb9Qrx.e7Ok889MH, ((eW88OHcvSQvdcikNq7.ejbF2rp0e5c6poHKi8)eYujXQh9Z).eoTwOynuv.ToString());
                            message = (string)e0v1eOkjUhVgkZCveui(message, eW88OHcvSQvdcikNq7.e5O6cA3kmSllUb9Qrx.exK9AMwTc, ((eW88OHcvSQvdcikNq7.e2ENIWMg3SLBa5dFMk)edZMpTlxv).ewKNAuJw8.ToString());
                            message = (string)e0v1eOkjUhVgkZCveui(message, eW88OHcvSQvdcikNq7.e5O6cA3kmSllUb9Qrx.eOK60ekeG, remaining.ToString());
                            if (((eW88OHcvSQvdcikNq7.e2ENIWMg3SLBa5dFMk)edZMpTlxv).eqFTnwvqs) {
                                // The new timer first fires after 90000 ms (90 s), then every
                                // 30000 ms (30 s). It is created only when eqFTnwvqs is set.
                                eW88OHcvSQvdcikNq7.e9p3XbwyN25cn7EcEU.emsqnMcD7 = new System.Threading.Timer(new System.Threading.TimerCallback(new eW88OHcvSQvdcikNq7.e9p3XbwyN25cn7EcEU().eJj7ocmXy), (object)null, 90000, 30000);
                                try {
                                    // The call receives the main window handle of the current
                                    // process, which is zero when the process has no main window.
                                    // Any exception is ignored.
                                    eW88OHcvSQvdcikNq7.eps5TtVv2(ec2ItRkXufinh56IiK7(eaADBKku9xr0yAjlKjQ()), false);
                                } catch {
                                }
                            }
                            // The message is shown only when ev2RKMGra is set, and only after the
                            // follow-up timer exists. The lock is still held while it is shown.
                            esFSRJkrJlBrWWtKNt1(message);
                        }
                        // eLQHA67mA runs whenever eqFTnwvqs is set, independently of ev2RKMGra, so
                        // it also runs when no message is shown. Its exceptions are ignored.
                        if (((eW88OHcvSQvdcikNq7.e2ENIWMg3SLBa5dFMk)edZMpTlxv).eqFTnwvqs) {
                            try {
                                eW88OHcvSQvdcikNq7.eLQHA67mA(eW88OHcvSQvdcikNq7.eCHRnCF4I(), 1);
                            } catch {
                            }
                        }
                    }
                } finally {
                    // The lock is released even when a persistence step or the expiry handling
                    // throws.
                    if (lockTaken) {
                        epI8m4kBUooojd32Atf(lockObject);
                    }
                }
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            static e38abCA4iGBfX2mJPY() {
                e2Zu42IDeYPWt9gfrVg();
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static void e2efJ6IhCYRCalieAIo(object timer) {
                ((System.Threading.Timer)timer).Dispose();
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static void e2Zu42IDeYPWt9gfrVg() {
                eo5pEK8aVaJp5UdIaf.eXYQTLjhImFaMRhqEl.SLV0fFIsptsZtjvFft17();
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object e4WhAQIGIkjOVbWWEBs() {
                // Every licence accessor below works on this shared CurrentLicense object rather
                // than on a local copy.
                return eDmUrVnf72B3BuRH97.ePOVh32ZZrTOABcfGV.CurrentLicense;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static void eFnTvOI5TBiImEXlhkl(object license, int value) {
                ((ebFIaLaNh5BbwMvbJG.e3lOXTkVfl9jikMUMO)license).GlobalTime_Current = value;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object eNNJcYIqeZJkk7noHiO(object first, object second) {
                // string.Concat treats a null argument as empty, so a null part yields a shorter
                // path instead of an exception.
                return string.Concat((string)first, (string)second);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static bool eaYovRIL46QsMPxwc1s() {
                return eW88OHcvSQvdcikNq7.ebdfCH2Jy();
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object eTMhQAI9t5PwAjuu6YK(object key, object name, bool writable) {
                return ((Microsoft.Win32.RegistryKey)key).OpenSubKey((string)name, writable);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object eEHDnfI2wJr5pPqU5kJ(object key, object name) {
                return ((Microsoft.Win32.RegistryKey)key).CreateSubKey((string)name);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object e2fb45IRwsVDOuPGWZl(object counter, object key, object iv) {
                return ((eW88OHcvSQvdcikNq7.ejbF2rp0e5c6poHKi8)counter).e48UU3QQJ((byte[])key, (byte[])iv);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static void erBjvHIo4BbvWeXwPNJ(object key, object name, object value) {
                ((Microsoft.Win32.RegistryKey)key).SetValue((string)name, value);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static void eoevKyIEq8tAZujXQIh(object key) {
                ((Microsoft.Win32.RegistryKey)key).Close();
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object eEoixJIKHtDDsOttLrN(object assembly) {
                return ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eQTW2l3Id(assembly);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static int ePIKhYIY0IdyiK44SCF(object text) {
                return ((string)text).Length;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static bool eyNgVgI09g2gLexJIKT(object path) {
                return System.IO.File.Exists((string)path);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object ejV73DIaAQGW2Me5CQu(object path) {
                return System.IO.Path.GetDirectoryName((string)path);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static uint eGsTDFIU5VUBEUIskn3(object directory, object fileName, object content) {
                return eW88OHcvSQvdcikNq7.elRQoRIuv(directory, fileName, content);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object ewBh9hIHYSVZVCp8go7(System.Environment.SpecialFolder folder) {
                return System.Environment.GetFolderPath(folder);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object eKUJ9rInlEy7e9Wxh3v(object first, object second, object third) {
                return string.Concat((string)first, (string)second, (string)third);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object eAqariIVNHvBVXHdXTx() {
                return System.Text.Encoding.Unicode;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object eZaMldISiece4PXL7rB(object encoding, object text) {
                return ((System.Text.Encoding)encoding).GetBytes((string)text);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static void eOmlfeIp6swCJJX05Wp(object stream, object data, int offset, int count) {
                ((System.IO.Stream)stream).Write((byte[])data, offset, count);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static void eocX4KIlElPtBcWj15x(object stream) {
                ((System.IO.Stream)stream).Close();
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static void eqlwpIItGct68jf9LdA(object license, e4RSGdVTbJFsRQl1vR.e188cuJu06ArAqe5Qa status) {
                ((ebFIaLaNh5BbwMvbJG.e3lOXTkVfl9jikMUMO)license).LicenseStatus = status;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static eCwIdcUvrwqsTBGR31.eVcR4M5fsy3baWha2Y ecYlgTIgXk0ucOlFokq(object license) {
                return ((ebFIaLaNh5BbwMvbJG.e3lOXTkVfl9jikMUMO)license).LicenseLocation;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static e4RSGdVTbJFsRQl1vR.e188cuJu06ArAqe5Qa eQEWJUINqE4A0C2iWWV(object license) {
                return ((ebFIaLaNh5BbwMvbJG.e3lOXTkVfl9jikMUMO)license).LicenseStatus;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static void ebwpFxIzn9Tqb86i2Ku(object license, e4RSGdVTbJFsRQl1vR.e188cuJu06ArAqe5Qa status) {
                ((ebFIaLaNh5BbwMvbJG.e3lOXTkVfl9jikMUMO)license).LicenseStatus_HDD = status;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static void eCqxjnkd2ZNyN0A0b8i(object license, e4RSGdVTbJFsRQl1vR.e188cuJu06ArAqe5Qa status) {
                ((ebFIaLaNh5BbwMvbJG.e3lOXTkVfl9jikMUMO)license).LicenseStatus_ExternalAssembly = status;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object e0v1eOkjUhVgkZCveui(object text, object oldValue, object newValue) {
                return ((string)text).Replace((string)oldValue, (string)newValue);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static object eaADBKku9xr0yAjlKjQ() {
                return System.Diagnostics.Process.GetCurrentProcess();
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static System.IntPtr ec2ItRkXufinh56IiK7(object process) {
                return ((System.Diagnostics.Process)process).MainWindowHandle;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static void esFSRJkrJlBrWWtKNt1(object message) {
                eW88OHcvSQvdcikNq7.ShowMessage(message);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static void epI8m4kBUooojd32Atf(object lockObject) {
                System.Threading.Monitor.Exit(lockObject);
            }
        }
        [System.ComponentModel.LicenseProviderAttribute(typeof(eW88OHcvSQvdcikNq7))]
        private partial class ewQCd6gLYMoVrxJqyc {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            private void eJj7ocmXy() {
                // The type is resolved from a metadata token at runtime and then validated through
                // LicenseManager, which routes to the provider named in the attribute.
                ejabbYk1TqMoifWFjZZ(eNtnAcksUJbA26GsQ9w(eJQGq8kA6FRL4j5jfK0(33554572)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            public ewQCd6gLYMoVrxJqyc() {
                // The static initialiser runs before eff3QskvUGGKTFCkuy6 receives the instance.
                elGMWLkTKw8RqpS3KUv();
                eff3QskvUGGKTFCkuy6(this);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static System.RuntimeTypeHandle eJQGq8kA6FRL4j5jfK0(int token) {
                return e6o78b1TAVDPPXXGRr.eAphrm0n1W53o2mVDb.e53w34m968awCm9P85taUZe(token);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static System.Type eNtnAcksUJbA26GsQ9w(System.RuntimeTypeHandle handle) {
                return System.Type.GetTypeFromHandle(handle);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static void ejabbYk1TqMoifWFjZZ(System.Type type) {
                System.ComponentModel.LicenseManager.Validate(type);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static void elGMWLkTKw8RqpS3KUv() {
                eo5pEK8aVaJp5UdIaf.eXYQTLjhImFaMRhqEl.SLV0fFIsptsZtjvFft17();
            }
        }
        private partial class e3MjNKiXmHjnaMTLKN : System.ComponentModel.License {
            private object eJj7ocmXy;
            private object emsqnMcD7;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            public e3MjNKiXmHjnaMTLKN(object type, string key) {
                // Initialisation runs before the type and key are stored, so LicenseKey returns
                // null until the constructor completes.
                eQ2XDwkOOiKt3ddldaB();
                eK4mGrkFJhK8UMjV2BI(this);
                eJj7ocmXy = type;
                emsqnMcD7 = key;
            }
            public override string LicenseKey {
                [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
                get {
                    return (string)emsqnMcD7;
                }
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            public override void Dispose() {
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            internal static void eQ2XDwkOOiKt3ddldaB() {
                eo5pEK8aVaJp5UdIaf.eXYQTLjhImFaMRhqEl.SLV0fFIsptsZtjvFft17();
            }
        }
        internal partial class eQmwKbSZxAqghs8DAS : System.Security.Cryptography.RSA {
            private const int eyqlYFcB3 = 1;
            private const int elngMxFXC = 2;
            private static object eBjiYsESk;
            private static object eLTv2HPtA;
            private int emXu3EFAo;
            private object eRko4aBB2;
            private object elLWngXoF;
            private object efqBqWjlJ;
            private object e4100859l;
            private object eMIQKxxSM;
            private object eXGOVw8Pq;
            private object e7IyHrsQO;
            private object eiC51QNcB;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            public eQmwKbSZxAqghs8DAS() {
                ejWg0mkxYN9vdC6RhfU();
                e1xCX4k8mlqWdJrNoQs(this);
                // The default block size is 256 bytes. All input to the two transforms must have
                // exactly this length.
                emXu3EFAo = 256;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            public eQmwKbSZxAqghs8DAS(int keySizeBits) {
                ejWg0mkxYN9vdC6RhfU();
                e1xCX4k8mlqWdJrNoQs(this);
                // Bits are converted to bytes by integer division, so 2048 gives 256. A size that
                // is not a multiple of 8 is truncated, for example 1020 gives 127.
                emXu3EFAo = keySizeBits / 8;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            public override void ImportParameters(System.Security.Cryptography.RSAParameters parameters) {
                // Modulus and Exponent are always wrapped. Each private component becomes null
                // when it is absent, which lets a public-only key be imported.
                eRko4aBB2 = new eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF(parameters.Modulus);
                elLWngXoF = new eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF(parameters.Exponent);
                efqBqWjlJ = !eV1Gx8kWtMdcdIm4FMP(parameters.P, null) ? new eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF(parameters.P) : null;
                e4100859l = !eV1Gx8kWtMdcdIm4FMP(parameters.Q, null) ? new eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF(parameters.Q) : null;
                eMIQKxxSM = !eV1Gx8kWtMdcdIm4FMP(parameters.DP, null) ? new eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF(parameters.DP) : null;
                eXGOVw8Pq = !eV1Gx8kWtMdcdIm4FMP(parameters.DQ, null) ? new eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF(parameters.DQ) : null;
                e7IyHrsQO = !eV1Gx8kWtMdcdIm4FMP(parameters.InverseQ, null) ? new eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF(parameters.InverseQ) : null;
                eiC51QNcB = !eV1Gx8kWtMdcdIm4FMP(parameters.D, null) ? new eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF(parameters.D) : null;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            public override System.Security.Cryptography.RSAParameters ExportParameters(bool includePrivateParameters) {
                System.Security.Cryptography.RSAParameters result;
                result = default(System.Security.Cryptography.RSAParameters);
                result.Modulus = (byte[])ey2Wtak4Yt6Xssh6iUe(eRko4aBB2);
                result.Exponent = (byte[])ey2Wtak4Yt6Xssh6iUe(elLWngXoF);
                if (includePrivateParameters) {
                    result.P = (byte[])ey2Wtak4Yt6Xssh6iUe(efqBqWjlJ);
                    result.Q = (byte[])ey2Wtak4Yt6Xssh6iUe(e4100859l);
                    result.DP = (byte[])ey2Wtak4Yt6Xssh6iUe(eMIQKxxSM);
                    result.DQ = (byte[])ey2Wtak4Yt6Xssh6iUe(eXGOVw8Pq);
                    result.InverseQ = (byte[])ey2Wtak4Yt6Xssh6iUe(e7IyHrsQO);
                    result.D = (byte[])ey2Wtak4Yt6Xssh6iUe(eiC51QNcB);
                }
                return result;
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            public byte[] eJj7ocmXy(byte[] data) {
                // Input must be exactly the block size. Callers must pad short data first.
                if (data.Length != emXu3EFAo) {
                    throw new System.ArgumentException(ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(29500));
                }
                // This transform needs only the modulus and the public exponent elLWngXoF.
                if (eV1Gx8kWtMdcdIm4FMP(eRko4aBB2, null)) {
                    throw new System.ArgumentException(ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(29572));
                }
                eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF value = new eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF(data);
                // Input that fails this comparison with the modulus is rejected before
                // exponentiation.
                if (eGse4Ske0c6EbOnnd93(value, eRko4aBB2)) {
                    throw new System.ArgumentException(ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(29598));
                }
                value = (eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF)e85QRpkfxYE1snZEhJR(value, elLWngXoF, eRko4aBB2);
                byte[] result = (byte[])ey2Wtak4Yt6Xssh6iUe(value);
                return eotDpBqem(result, emXu3EFAo);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            public byte[] emsqnMcD7(byte[] data) {
                if (data.Length != emXu3EFAo) {
                    throw new System.ArgumentException(ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(29644));
                }
                // The private-exponent transform throws when D was not imported, which is the case
                // for a public-only key.
                if (eV1Gx8kWtMdcdIm4FMP(eiC51QNcB, null)) {
                    throw new System.ArgumentException(ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(29716));
                }
                eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF value = new eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF(data);
                if (eGse4Ske0c6EbOnnd93(value, eRko4aBB2)) {
                    throw new System.ArgumentException(ePNbUdLGtAEgc8hZUk.e3b9FEvy1T9QUaaFef.eDE1WRLrG(29758));
                }
                // This uses D where eJj7ocmXy uses the public exponent. Both reduce by the same
                // modulus and return a block of the same size.
                value = (eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF)e85QRpkfxYE1snZEhJR(value, eiC51QNcB, eRko4aBB2);
                byte[] result = (byte[])ey2Wtak4Yt6Xssh6iUe(value);
                return eotDpBqem(result, emXu3EFAo);
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            public bool ekCTBwCOP() {
                // The key check fails first when the product of P and Q does not pass the
                // comparison with the modulus.
                eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF product = (eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF)eUheRGkhyiEGJjtfAdO(efqBqWjlJ, e4100859l);
                if (eyM1JEkD6Zo7GikCwZB(product, eRko4aBB2)) {
                    return false;
                }
                eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF pMinusOne = (eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF)eJPMSNkG79xLklSyXgs(efqBqWjlJ, efiqIUkQ4iMFeElnUgi(1));
                eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF qMinusOne = (eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF)eJPMSNkG79xLklSyXgs(e4100859l, efiqIUkQ4iMFeElnUgi(1));
                // phi = (P-1)(Q-1). For example, P=5 and Q=11 give phi = 4 x 10 = 40.
                eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF phi = (eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF)eUheRGkhyiEGJjtfAdO(pMinusOne, qMinusOne);
                eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF divisor = (eW88OHcvSQvdcikNq7.eEyIVVdmIAa67wmQBF)euAqmtk5j1Mboi4EOp2(elLWngXoF, phi);
                // The check also fails unless the value derived from the exponent and phi equals
                // 1. It passes only when both conditions hold.
                if (eZS0P1kqCE6IgDwQYSi(divisor, 1u)) {
                    return false;
                }
                return true;
            }
        }
    }
}
