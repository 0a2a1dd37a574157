/*
 * LicenseProvider records the Type it was created for and exposes a fixed license key, decoded
 * from a Base64 constant each time the key is read. Its nested ProviderFactory is a single shared
 * instance that stores LicenseProvider's type handle and links to the base factory as its parent.
 * It builds a new provider for the Type it is given.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using LicenseHolders;

namespace Licensing
{
    internal class LicenseProvider : LicenseBase
    {
        public LicenseProvider(Type type)
        {
            TargetType = type;
            return;
        }

        static LicenseProvider()
        {
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisBaseObject).TypeHandle);
        }

        public override string LicenseKey
        {
            get
            {
                string key;
                // Decoding runs on every read, and the result is not cached, so each get returns a
                // newly decoded string.
                key = TextHelpers.DecodeBase64Unicode("QgA0ADUARgBCAEYAQgBBAC0AQgBEAEMARgAtADQAOABDAEQALQA4ADAARgA4AC0ANwBEADQANwBDAEEANABDAEQARABCADEA");
                return key;
            }
        }

        [ComVisible(false)]
        [CLSCompliant(false)]
        public class ProviderFactory : LicenseBase.LicenseBaseClass
        {
            public static ProviderFactory Instance;

            public ProviderFactory() : base()
            {
                FInstanceTypeHandle = typeof(LicenseProvider).TypeHandle;
                // Sets the parent link to the base class's shared factory, which places this
                // factory beneath it.
                FClassParent = LicenseBase.LicenseBaseClass.Instance;
                return;
            }

            static ProviderFactory()
            {
                Instance = new ProviderFactory();
                RuntimeHelpers.RunClassConstructor(typeof(LicenseProvider).TypeHandle);
            }

            public virtual object CreateProvider(Type b)
            {
                object result;
                result = new LicenseProvider(b);
                return result;
            }

        }

        /// <summary>
        /// Empty override, so disposing a provider releases nothing.
        /// </summary>
        public override void Dispose()
        {
        }

    }
}
