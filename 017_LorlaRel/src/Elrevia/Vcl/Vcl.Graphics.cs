/*
 * Defines brush data and brush recall types for the Graphics unit. TBrushData keeps a native brush
 * handle next to the color, bitmap and style that define the brush, and answers the
 * TPaletteColoredData hooks from those fields. TBrushRecall passes a newly created TBrush and the
 * given brush to TRecall. Each Meta class keeps one Instance built in its static constructor,
 * links to its parent metaclass's Instance, and offers a Create factory.
 */
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Graphics")]
    public class TBrushData : TPaletteColoredData
    {
        public IntPtr BrushHandle;
        public TColor Color;
        public TBitmap Bitmap;
        public TBrushStyle Style;

        static TBrushData() {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
        }

        public TBrushData() {
        }

        protected internal override TColor GetColor() {
            return Color;
        }

        protected internal override void ClearHandle() {
            // Only the handle is zeroed; color, bitmap and style stay, so Equals and GetHashCode
            // results do not change.
            BrushHandle = IntPtr.Zero;
        }

        public new TBrushData Clone() {
            // The cast throws InvalidCastException if the base Clone returns an object that is not
            // a TBrushData.
            return (TBrushData)(base.Clone());
        }

        [return: THandle]
        protected internal override IntPtr GetHandle() {
            return BrushHandle;
        }

        public override int GetHashCode() {
            // Example: a null Bitmap with Color 5 and Style 1 gives 0 ^ (5 << 1) ^ (1 << 2) = 10 ^
            // 4 = 14. BrushHandle is left out, which matches Equals.
            int hash = 0;
            if (Bitmap != null) {
                hash = Bitmap.GetHashCode();
            }
            hash = hash ^ ((int)Color << 1) ^ ((int)Style << 2);
            return hash;
        }

        public override bool Equals(object Value) {
            TBrushData other = Value as TBrushData;
            if (other == null) {
                return false;
            }
            // Bitmap is compared through object.Equals, so two null bitmaps match. BrushHandle is
            // not compared, so data that differs only in its handle counts as equal.
            return object.Equals(Bitmap, other.Bitmap) && Color == other.Color && Style == other.Style;
        }

        [ComVisible(false)]
        [CLSCompliant(false)]
        public new class Meta : TPaletteColoredData.MetaTPaletteColoredData
        {
            public static new TBrushData.Meta Instance;

            public Meta() {
                FInstanceTypeHandle = typeof(TBrushData).TypeHandle;
                FClassParent = TPaletteColoredData.MetaTPaletteColoredData.Instance;
            }

            static Meta() {
                Instance = new TBrushData.Meta();
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TBrushData).TypeHandle);
            }

            public virtual object Create() {
                return new TBrushData();
            }
        }
    }

    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Graphics")]
    public class TBrushRecall : TRecall
    {
        /// <summary>
        /// Each recall gets a fresh TBrush, which is passed to the TRecall constructor ahead of
        /// ABrush.
        /// </summary>
        public TBrushRecall(TBrush ABrush) : base(new TBrush(), ABrush) {
        }

        static TBrushRecall() {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
        }

        [ComVisible(false)]
        [CLSCompliant(false)]
        public new class Meta : TRecall.Meta
        {
            public static new TBrushRecall.Meta Instance;

            public Meta() {
                FInstanceTypeHandle = typeof(TBrushRecall).TypeHandle;
                FClassParent = TRecall.Meta.Instance;
            }

            static Meta() {
                Instance = new TBrushRecall.Meta();
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TBrushRecall).TypeHandle);
            }

            public virtual object Create(TBrush ABrush) {
                return new TBrushRecall(ABrush);
            }
        }
    }
}
