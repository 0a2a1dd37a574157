/*
 * Holds point records in a VCL list. AddEntry packs a point, a kind and an index into one
 * PointRecord before adding it. Dispose is guarded so the base list is released only once. The
 * nested Factory is the metaclass for this list. Its static constructor ensures the geocoding unit
 * is set up before any list is created.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using LorlaRel.NDK;

namespace Gis.Shapes.Lists
{
    internal class PointList : Elrevia.Vcl.TList
    {
        static PointList()
        {
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisGeocoding).TypeHandle);
        }

        public PointList()
            : base()
        {
        }

        public override void Dispose()
        {
            // Disposed_ makes a second Dispose call do nothing, so base.Dispose runs exactly once
            // for each list.
            if (!Disposed_)
            {
                base.Dispose();
                Disposed_ = true;
            }
        }

        public void AddEntry([In] LorlaRel.NDK.TGIS_Point point, [In] int kind, [In] int index)
        {
            App.Interop.Geometry.PointRecord record;
            record.Point = point;
            record.Kind = kind;
            record.Index = index;
            // Each call adds exactly one entry. Adding the same point twice gives two entries,
            // because the list does not check for duplicates.
            this.Add(record);
        }

        #region Factory

        // =========================================================================
        //  N E S T E D   C L A S S E S
        // =========================================================================

        [CLSCompliant(false)]
        [ComVisible(false)]
        public class Factory : Elrevia.Vcl.TList.TListClass
        {
            public static PointList.Factory Instance = new PointList.Factory();

            public Factory()
            {
                FInstanceTypeHandle = typeof(PointList).TypeHandle;
                // Links this metaclass to the shared TList metaclass as its parent, so
                // class-parent and inheritance checks go up through TList.
                FClassParent = Elrevia.Vcl.TList.TListClass.SharedInstance;
            }

            static Factory()
            {
                RuntimeHelpers.RunClassConstructor(typeof(PointList).TypeHandle);
            }

            public virtual object CreateInstance()
            {
                object list;
                list = new PointList();
                return list;
            }

        }

        #endregion Factory

    }

}
