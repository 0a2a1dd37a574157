/*
 * Stores a fixed two-entry lookup of variant relationships and makes sure the Variants unit's
 * static state is set up before this struct is used.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Drawing.Imaging;
using Elrevia.Delphi;
using System.Runtime.CompilerServices;
using Elrevia.Vcl.Units;

namespace VariantRelations
{
    using Exception = System.Exception;

    /// <summary>
    /// <para>Variant definitions.</para>
    /// </summary>
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack = 1, Size = 1)]
    internal struct VariantComparisons
    {
        #region VariantComparisons

        /// <summary>
        /// Index 0 gives vrNotEqual and index 1 gives vrEqual, so a 0 or 1 value can select the
        /// relationship directly.
        /// </summary>
        internal static readonly Elrevia.Vcl.TVariantRelationship[] Relations = new Elrevia.Vcl.TVariantRelationship[]{
        Elrevia.Vcl.TVariantRelationship.vrNotEqual, Elrevia.Vcl.TVariantRelationship.vrEqual
        };

        static VariantComparisons()
        {
            // Runs the static constructor of Elrevia.Vcl.Units.Variants at most once.
            RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Variants).TypeHandle);
        }

        #endregion VariantComparisons
    }
}
