/*
 * Defines a binary field type fixed to the bytes data type, and a Meta factory that builds it for
 * an owner. The static constructors make the Db unit and field class initializers run first.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
    public class TBytesField : TBinaryField
    {
        public TBytesField(Component AOwner) : base(AOwner) {
            SetDataType(TFieldType.ftBytes);
            // Size starts at 16. GetDataSize returns Size unchanged, so the reported data size
            // follows any later assignment to Size.
            Size = 16;
        }

        static TBytesField() {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
        }

        protected internal override int GetDataSize() {
            return Size;
        }

        [ComVisible(false)]
        [CLSCompliant(false)]
        public new class Meta : TBinaryField.BinaryFieldFactory
        {
            public static new TBytesField.Meta Instance;

            public Meta() {
                FInstanceTypeHandle = typeof(TBytesField).TypeHandle;
                FClassParent = TBinaryField.BinaryFieldFactory.Instance;
            }

            static Meta() {
                // Instance is assigned before TBytesField's class constructor runs, so that
                // initializer already sees a non-null Instance.
                Instance = new TBytesField.Meta();
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TBytesField).TypeHandle);
            }

            public override object akz(Component AOwner) {
                return new TBytesField(AOwner);
            }
        }
    }
}
