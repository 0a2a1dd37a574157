using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using LicenseHolders;

namespace Licensing;

internal class GisLicenseProvider : LicenseBase {
    /// <summary>
    /// Forces the GisBaseObject static initialiser to run before this provider is first used.
    /// </summary>
    static GisLicenseProvider() {
        RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisBaseObject).TypeHandle);
    }

    /// <summary>
    /// Creates the license provider for the given type.
    /// </summary>
    /// <param name="instanceType">
    /// Type the license applies to.
    /// </param>
    public GisLicenseProvider(Type instanceType) {
        TargetType = instanceType;
    }

    /// <inheritdoc/>
    public override string LicenseKey { get {
        // The key is decoded on every call, and the result is not cached.
        return TextCodec.Decode("QgA0ADUARgBCAEYAQgBBAC0AQgBEAEMARgAtADQAOABDAEQALQA4ADAARgA4AC0ANwBEADQANwBDAEEANABDAEQARABCADEA");
    } }

    /// <inheritdoc/>
    public override void Dispose() {
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class ProviderFactory : LicenseBase.LicenseBaseClass {
        public static GisLicenseProvider.ProviderFactory Instance;

        /// <summary>
        /// Initializes a new instance of the <see cref="ProviderFactory"/> class.
        /// </summary>
        public ProviderFactory()
              : base() {
            // The factory records the type it builds and chains to the base factory's shared
            // instance.
            FInstanceTypeHandle = typeof(GisLicenseProvider).TypeHandle;
            FClassParent = LicenseBase.LicenseBaseClass.Instance;
        }

        static ProviderFactory() {
            // Instance is assigned before the provider's static constructor runs, so it is already
            // set by then.
            Instance = new ProviderFactory();
            RuntimeHelpers.RunClassConstructor(typeof(GisLicenseProvider).TypeHandle);
        }

        /// <summary>
        /// Creates a license provider for the given type.
        /// </summary>
        /// <param name="instanceType">
        /// Type the license applies to.
        /// </param>
        /// <returns>
        /// Returns an instance of the required class.
        /// </returns>
        public virtual object CreateProvider(Type instanceType) {
            // Each call returns a new provider, so nothing is shared between calls.
            object o = new GisLicenseProvider(instanceType);

            return o;
        }
    }
}
