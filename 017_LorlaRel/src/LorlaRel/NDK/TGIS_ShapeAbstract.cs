/*
 * Declares the base shape class, with three free-use tag slots, and its factory descriptor. The
 * descriptor links to the base object factory and creates plain instances. Touching the descriptor
 * runs this class's static constructor, which in turn initializes the GisViewer unit.
 */
#pragma warning disable 1591

namespace LorlaRel.NDK
{

    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisViewer")]
    public class TGIS_ShapeAbstract : TGIS_BaseObject
    {
        [System.CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class ShapeAbstractDescriptor : TGIS_BaseObject.ObjectFactory
        {

            /// <summary>
            /// Singleton built once by the static constructor; TGIS_Shape's descriptor uses it as
            /// its parent link.
            /// </summary>
            public static TGIS_ShapeAbstract.ShapeAbstractDescriptor Instance49;

            static ShapeAbstractDescriptor()
            {
                TGIS_ShapeAbstract.ShapeAbstractDescriptor.Instance49 = new TGIS_ShapeAbstract.ShapeAbstractDescriptor();
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_ShapeAbstract).TypeHandle);
            }

            public ShapeAbstractDescriptor()
            {
                FInstanceTypeHandle = typeof(TGIS_ShapeAbstract).TypeHandle;
                // Links to the base object factory singleton as the next step up the descriptor
                // chain.
                FClassParent = TGIS_BaseObject.ObjectFactory.Instance;
            }
            /// <summary>
            /// Returns a new TGIS_ShapeAbstract on every call.
            /// </summary>
            public virtual object Create()
            {
                object result = new TGIS_ShapeAbstract();
                return result;
            }
        }

        #region Variables
        /// <summary>
        /// Backing fields for Tag, TagPointer and TagInternal. The properties read and write them
        /// with no checks, and Browsable(false) keeps them out of design-time property grids.
        /// </summary>
        internal int TagStorage;
        internal object TagPointerStorage;
        internal int TagInternalStorage;

        [System.ComponentModel.Browsable(false)]
        public int Tag
        {
            get { return TagStorage; }
            set { TagStorage = value; }
        }
        [System.ComponentModel.Browsable(false)]
        public object TagPointer
        {
            get { return TagPointerStorage; }
            set { TagPointerStorage = value; }
        }
        [System.ComponentModel.Browsable(false)]
        public int TagInternal
        {
            get { return TagInternalStorage; }
            set { TagInternalStorage = value; }
        }

        #endregion

        static TGIS_ShapeAbstract()
        {
            // Forces the GisViewer unit's static initialization before this class is first used.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisViewer).TypeHandle);
        }

        public TGIS_ShapeAbstract()
        {
        }
    }
}

#pragma warning restore 1591
