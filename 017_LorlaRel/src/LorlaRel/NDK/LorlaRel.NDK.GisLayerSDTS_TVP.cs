/*
 * Builds an in-memory vector layer from an SDTS transfer. setUp wraps FFileSDTS in a vector
 * reader, loads geometry and attributes, converts points and lines into shapes with attribute
 * fields, and frees both the reader and the transfer in its finally block. Shapes are built
 * through beginAddShape, addPoint and endAddShape, which share currentShape. addAttrubutes writes
 * field values onto that shape, creating any missing fields first. attributesBuilt records whether
 * field definitions have been created during the current point or line pass.
 */
using System;
using System.IO;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

using LorlaRel.NDK;
using Units = LorlaRel.NDK.Units;
using Elrevia.Vcl;
using Elrevia.Delphi;
using Elrevia.Vcl.Units;

namespace LorlaRel.NDK
{
    /// <summary>
    /// SDTS vector layer object.
    /// </summary>

    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerSDTS")]
    public class TGIS_LayerSDTS_TVP : TGIS_LayerVector
    {
        /// <summary>
        /// The shape under construction, shared by the add helpers between beginAddShape and
        /// endAddShape.
        /// </summary>
        internal TGIS_Shape currentShape;
        /// <summary>
        /// Reset by BuildPoints and BuildLines, and set by BuildAttributes.
        /// </summary>
        internal bool attributesBuilt;

        /// <summary>
        /// Create an instance.
        /// </summary>
        public TGIS_LayerSDTS_TVP()
        {
            FSubType |= TGIS_LayerSubType.gisLayerSubTypePersistent |
                        TGIS_LayerSubType.gisLayerSubTypeInMemory;
        }

        static TGIS_LayerSDTS_TVP()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Units.GisLayerSDTS).TypeHandle);
        }

        protected internal override void setUp()
        {
            base.setUp();

            // The transfer must be assigned beforehand, or setUp fails with a bad-format error.
            if ( FFileSDTS == null )
                throw new EGIS_Exception( Units.GisResource.GIS_RS_ERR_FILEBADFORMAT, Path, 0 );

            vectorFile = new TGIS_FileSDTS_TVP(FFileSDTS);

            try
            {
                if (Viewer != null)
                {
                    // busy event properties for the viewer
                    Viewer.BusyPrepare(this, SysUtils.Format(Units.GisResource.GIS_RS_BUSY_READ, new object[] { Name }));

                    // Busy notifications from the reader are routed to the viewer's busy event.
                    vectorFile.Busy += Viewer.FireEventBusy;
                }

                try
                {
                    // Geometry and attributes are loaded into the reader before any shape is built
                    // from them.
                    vectorFile.InitializeBusy();
                    vectorFile.LoadVectorData();
                    vectorFile.LoadVectorAttr();

                    BuildPoints();
                    BuildLines();
                    BuildPolygons();

                }
                catch (Exception exc)
                {
                    object wrongParam = exc is RuntimeWrappedException ? ((RuntimeWrappedException)exc).WrappedException : exc;
                    Elrevia.Delphi.Units.System.baf = wrongParam;
                    throw new EGIS_Exception(Units.GisResource.GIS_RS_ERR_FILEBADFORMAT, Path, 0);
                }

                //file age (layer is ready to be used)
                if(File.Exists(this.Path))
                    FAge = (DateTime)Units.GisDefs.GisFileAge(this.Path);

                FFileInfo = vectorFile.GetFullInfo();
            }
            finally
            {
                if (Viewer != null)
                    Viewer.BusyRelease(this);

                // Runs whether or not loading succeeded: the layer keeps only its built shapes,
                // and FFileSDTS must be assigned again before another setUp.
                object freedVector = vectorFile;
                Units.GisDefs.FreeObject(ref freedVector);
                vectorFile = freedVector as TGIS_FileSDTS_TVP;
                object freedTransfer = FFileSDTS;
                Units.GisDefs.FreeObject(ref freedTransfer);
                FFileSDTS = freedTransfer as TGIS_FileSDTS;
            }
        }

        /// <summary>
        /// Creates a shape of the given type, locks it for internal editing and opens its first
        /// part; every call must be paired with endAddShape.
        /// </summary>
        protected internal void beginAddShape( [In]TGIS_ShapeType _shp_type )
        {
            currentShape = CreateShape(_shp_type);
            currentShape.Lock(TGIS_Lock.gisLockInternal);
            currentShape.AddPart();
        }

        protected internal void addPoint( [In]TGIS_Point _pt )
        {
            currentShape.AddPoint(_pt);
        }

        protected internal void endAddShape()
        {
            currentShape.Unlock();
        }

        /// <summary>
        /// On the first call in a pass, field definitions are built from the list, and each entry's
        /// value is then set on currentShape. An entry without a matching field has that field
        /// added, and the whole list is processed again.
        /// </summary>
        protected internal void addAttrubutes( [In]params TGIS_FileSDTS_AttribDef[] _p )
        {
            if ( _p != null)
            {
                if ( attributesBuilt == false )
                    BuildAttributes(_p);

                for ( int i = 0; i <= (_p!= null ? _p.Length:0) - 1; ++i)
                {
                    if ( FindField(_p[i].sNAME) > -1 )
                    {
                        currentShape.SetField(_p[i].sNAME, _p[i].sDATA);
                    }
                    else
                    {
                        //add new field
                        addAttribute( _p[i].sNAME, _p[i].sFMT[0], _p[i].iLEN );
                        addAttrubutes( _p );
                    }
                }
            }
        }

        protected internal void addAttribute( [In]string _name, [In]char _typ, [In]int _len )
        {
            TGIS_FieldType field_type;

            switch (_typ)
            {
                case 'A':
                    field_type = TGIS_FieldType.gisFieldTypeString;
                    break;
                case 'B':
                case 'I':
                    field_type = TGIS_FieldType.gisFieldTypeNumber;
                    break;
                case 'R':
                    field_type = TGIS_FieldType.gisFieldTypeFloat;
                    break;
                default:
                    field_type = TGIS_FieldType.gisFieldTypeString;
                    break;
            }

            if (FindField(_name) == -1)
            {
                AddFieldInternal(_name, field_type, _len, 0, true, 0);
            }
        }

        public override void Dispose()
        {
            if (!Disposed_)
            {
                if (vectorFile != null)
                    vectorFile.Busy -= Viewer.FireEventBusy;

                base.Dispose();
                Disposed_ = true;
            }
        }

        /// <summary>
        /// Each point becomes its own one-vertex shape, and its attributes are set while the shape
        /// is still locked.
        /// </summary>
        public void BuildPoints()
        {
            attributesBuilt = false;
            for ( int i = 0; i <= vectorFile.PointsCount - 1; ++i )
            {
                    beginAddShape(TGIS_ShapeType.gisShapeTypePoint);
                    TGIS_FileSDTS_Point_TVP _pt = vectorFile.get_Points(i);
                    addPoint(_pt.Ptg);
                    addAttrubutes(_pt.Attr);
                    endAddShape();
            }
        }

        public void BuildLines()
        {
            attributesBuilt = false;
            // Line fields are defined from the reader's line attribute list before any line shape
            // is built.
            BuildAttributes( vectorFile.GetLineAttributesList() );
            for ( int j = 0; j <= vectorFile.LinesCount - 1; ++j )
            {
                // The reader's indexer gives the vertex count of line j.
                var _arc_count = vectorFile[j];
                beginAddShape(TGIS_ShapeType.gisShapeTypeArc);
                for ( int i = 0; i <= _arc_count - 1; ++i)
                {
                    addPoint( vectorFile.get_LinePoints(j, i));
                }
                endAddShape();

                // Line attributes are written to currentShape after endAddShape, so the unlocked
                // shape is still the target.
                addAttrubutes( vectorFile.GetLineAttr(j) );
            }
        }

        public void BuildPolygons()
        {
        }

        /// <summary>
        /// Adds a field for each definition that does not exist yet and marks the attributes as
        /// built; a null list only sets the flag.
        /// </summary>
        public void BuildAttributes( [In]params TGIS_FileSDTS_AttribDef[] _p )
        {
            attributesBuilt = true;

            if (_p != null)
            {
                for ( int i = 0; i <= (_p!= null ? _p.Length:0) - 1; ++i )
                {
                    addAttribute(_p[i].sNAME, _p[i].sFMT[0], _p[i].iLEN);
                }
            }
          
        }
        #region IGIS_ClassPersistance

        /// <inheritdoc/>
        [CLSCompliant(false)]
        [ComVisible(false)]
        public class VectorLayerFactory : LayerVectorClassInfo
        {
            /// <summary>
            /// Creates an instance of the class.
            /// </summary>
            public VectorLayerFactory()
            {
                // The factory registers the vector layer type and its parent class info for the
                // persistence system.
                FInstanceTypeHandle = typeof(TGIS_LayerSDTS_TVP).TypeHandle;
                FClassParent = TGIS_LayerVector.LayerVectorClassInfo.egs;
            }

            /// <summary>
            /// Shared factory instance, created when the factory class initializes.
            /// </summary>
            static public TGIS_LayerSDTS_TVP.VectorLayerFactory Instance = new VectorLayerFactory();

            /// <inheritdoc/>
            static VectorLayerFactory()
            {
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_LayerSDTS_TVP).TypeHandle);
            }

            /// <inheritdoc/>
            public override object CreateInstance()
            {
                var Result = new TGIS_LayerSDTS_TVP();
                return Result;
            }
        }
        #endregion

        /// <inheritdoc/>
        [Browsable(false)]
        public TGIS_FileSDTS SDTSTransfer
        {
            // The transfer that setUp reads; setUp frees it afterwards.
            get { return FFileSDTS; }
            set { FFileSDTS = value; }
        }

        internal TGIS_FileSDTS_TVP vectorFile;
        protected internal TGIS_FileSDTS FFileSDTS;
    }
}
