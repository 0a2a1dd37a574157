/*
 * Builds a field boundary layer from a source logical layer by sizing a FieldBoundaryGrid and
 * having it write the boundary into a new vector layer. Generate picks the creation method and, in
 * reduced-resolution mode, may overwrite grid sizing fields in the shared Options object. It then
 * fills a fresh layer and records that a boundary exists. The grid it builds is kept in a field,
 * so GenerateGridLayer and GenerateBoundaryGridLayer only return layers after Generate has run for
 * the current source layer, and setting SourceLayer clears that flag again.
 */
using System;
using System.IO;
using LorlaRel.NDK;
using RallaRia.Utilities;
using RallaRia.GISGeneral;
using RallaRia.GISGeneral.Interfaces;
using RallaRia.Exceptions;
using RallaRia.RaldaLin.GIS.Spatial.GISBase.FieldBoundary;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    public class FieldBoundaryGenerator
    {
        /// <summary>
        /// Created once and kept for the object's life. Generate writes CreateMethod into it on
        /// every call and may replace GridSizeMethod, CellX and CellY, so values a caller set there
        /// can be overwritten.
        /// </summary>
        private FieldBoundaryGeneratorOptions _options = new FieldBoundaryGeneratorOptions();
        private IGisLogicalLayer _sourceLogLayer;
        /// <summary>
        /// True only between a Generate call and the next SourceLayer assignment; while it is
        /// false, both grid-layer methods return null.
        /// </summary>
        private bool _boundaryGenerated;
        /// <summary>
        /// Grid built by the latest Generate call and read afterwards by the two grid-layer
        /// methods.
        /// </summary>
        private FieldBoundaryGrid _grid;
        
        /// <summary>
        /// Options for generating a field boundary
        /// </summary>
        public FieldBoundaryGeneratorOptions Options
        {
            get { return _options; }
        }

        /// <summary>
        /// Gets and sets the source layer from which the field boundary will be derived.
        /// </summary>
        public IGisLogicalLayer SourceLayer
        {
            get { return _sourceLogLayer; }
            set
            {
                _sourceLogLayer = value;
                // A new source invalidates the grid from the previous Generate, so the grid-layer
                // methods stop returning layers until Generate runs again.
                _boundaryGenerated = false;
            }
        }

        /// <summary>
        /// Generates the field boundary and returns it in a new layer.
        /// </summary>
        public GisLayerBase Generate(bool reducedResolution, double area)
        {
            if (_sourceLogLayer == null)
            {
                ExceptionManager.Throw(new ArgumentNullException("_sourceLogLayer", Strings.NoSourceLayer));
            }

            // Must run before the grid is built and sized, because it can change GridSizeMethod
            // and the cell sizes that the branches below read.
            _options.CreateMethod = DetermineBestAlgorithm(area, reducedResolution);
            _grid = new FieldBoundaryGrid(_sourceLogLayer, _options);
            // Only one sizing call is made, chosen by GridSizeMethod; a value matching none of the
            // three makes no sizing call at all.
            if (_options.GridSizeMethod == FieldBoundaryGeneratorOptions.GridSizeMethodEnum.GridSize)
            {
                _grid.SetGridSize(_options.GridRowsNumber, _options.GridColumnsNumber);
            }
            else if (_options.GridSizeMethod == FieldBoundaryGeneratorOptions.GridSizeMethodEnum.CellSize)
            {
                _grid.SetCellSize(_options.CellX, _options.CellY);
            }
            else if (_options.GridSizeMethod == FieldBoundaryGeneratorOptions.GridSizeMethodEnum.CellSizeDM)
            {
                _grid.SetCellSizeDm(_options.CellX, _options.CellY);
            }

            // The new layer is created, named, given one string attribute and styled solid with a
            // one-unit outline before any shape is written into it.
            GisLayerBase fieldBoundaryLayer = new GisLayerBase();
            fieldBoundaryLayer.Create();
            fieldBoundaryLayer.Name = "Field Boundary";
            fieldBoundaryLayer.AddAttribute("_Dummy", typeof (string));
            fieldBoundaryLayer.LoadAttributes();
            fieldBoundaryLayer.Style.Pattern = LayerPattern.Solid;
            fieldBoundaryLayer.Style.OutlineWidth = 1;

            // The method chosen above decides which grid routine writes the boundary shapes into
            // the underlying TGIS_LayerVector.
            switch (_options.CreateMethod)
            {
                case BoundaryCreationMethod.Grid:
                    _grid.CreateBoundary((TGIS_LayerVector) fieldBoundaryLayer.Layer);
                    break;
                case BoundaryCreationMethod.UnionHybrid:
                    _grid.CreateBoundaryUnion((TGIS_LayerVector) fieldBoundaryLayer.Layer);
                    break;
                case BoundaryCreationMethod.ConvexHull:
                    _grid.CreateBoundaryConvexHull((TGIS_LayerVector) fieldBoundaryLayer.Layer);
                    break;
            }

            // The result takes the source layer's projection so its coordinates are read the same
            // way as the data it came from.
            fieldBoundaryLayer.Projection = SourceLayer.Projection;
            _boundaryGenerated = true;

            return fieldBoundaryLayer;
        }

        /// <summary>
        /// Returns Grid unless reducedResolution is set and the source extent is small relative to
        /// the given area. Example: an extent of 100 by 50 gives 5000; with area 2500 the ratio is
        /// 2, and if ExtentToAreaThreshold exceeds 2 the result is UnionHybrid. Otherwise the
        /// result stays Grid, and the options' grid sizing is rewritten from the shape count.
        /// </summary>
        private BoundaryCreationMethod DetermineBestAlgorithm(double area, bool reducedResolution)
        {
            BoundaryCreationMethod determinedMethod = BoundaryCreationMethod.Grid;
            if (reducedResolution)
            {
                //get extent area ratio
                double xDiff = SourceLayer.Extent.XMax - SourceLayer.Extent.XMin;
                double yDiff = SourceLayer.Extent.YMax - SourceLayer.Extent.YMin;
                double extentArea = Math.Abs(xDiff*yDiff);
                double extentToAreaRatio = extentArea/area;

                if (extentToAreaRatio < _options.ExtentToAreaThreshold)
                {
                    //use union with hole filling
                    determinedMethod = BoundaryCreationMethod.UnionHybrid;
                }
                else
                {
                    //find shape count
                    long shapeCount = 0;
                    // The shape counts of every sub-layer of the source are summed, with each
                    // sub-layer cast to IShapeIterator to read its count.
                    foreach (IGisLayerBase layer in SourceLayer.Layers)
                    {
                        shapeCount += ((IShapeIterator) layer).ShapeCount;
                    }
                    //determine grid settings
                    _options.GridSizeMethod = shapeCount < _options.LowDetailShapeCountThreshold
                                                  ? FieldBoundaryGeneratorOptions.GridSizeMethodEnum.GridSize
                                                  : FieldBoundaryGeneratorOptions.GridSizeMethodEnum.CellSizeDM;
                    //find min cell size
                    extentToAreaRatio = (extentArea)/shapeCount;
                    // The extent is shared out per shape and clamped to the low-detail cell
                    // limits. Example: an extent of 5000 over 1000 shapes gives 5, and with limits
                    // 1 and 10 the cell size is 5. Over 20000 shapes it gives 0.25, below 1, so
                    // the minimum of 1 is used.
                    double cellSize = extentToAreaRatio > _options.LowDetailMinimumCellSize
                                          ? Math.Min(_options.LowDetailMaximumCellSize, extentToAreaRatio)
                                          : _options.LowDetailMinimumCellSize;
                    _options.CellX = cellSize;
                    _options.CellY = cellSize;
                }
            }
            return determinedMethod;
        }

        public GisLayerBase GenerateGridLayer()
        {
            if (_sourceLogLayer == null)
            {
                ExceptionManager.Throw(new ArgumentNullException("_sourceLogLayer", Strings.NoSourceLayer));
            }
            GisLayerBase gridLayer = null;

            // Without a Generate call for the current source layer, _grid is either unset or
            // belongs to an earlier source, so null is returned instead.
            if (_boundaryGenerated)
            {
                gridLayer = new GisLayerBase();
                gridLayer.Create();
                gridLayer.Name = "Field Boundary Grid";
                gridLayer.Style.Pattern = LayerPattern.Solid;
                gridLayer.Style.OutlineColor = System.Drawing.Color.Green;
                _grid.CreateEntireGridLayer((TGIS_LayerVector)gridLayer.Layer);
                gridLayer.Projection = SourceLayer.Projection;
            }
            return gridLayer;
        }

        /// <summary>
        /// Same flow as GenerateGridLayer, but with a blue outline and the shapes written by the
        /// grid's CreateBoundaryGridLayer.
        /// </summary>
        public GisLayerBase GenerateBoundaryGridLayer()
        {
            if (_sourceLogLayer == null)
            {
                ExceptionManager.Throw(new ArgumentNullException("_sourceLogLayer", Strings.NoSourceLayer));
            }
            GisLayerBase gridLayer = null;

            if (_boundaryGenerated)
            {
                gridLayer = new GisLayerBase();
                gridLayer.Create();
                gridLayer.Name = "Field Boundary Boundary Grid";
                gridLayer.Style.Pattern = LayerPattern.Solid;
                gridLayer.Style.OutlineColor = System.Drawing.Color.Blue;
                _grid.CreateBoundaryGridLayer((TGIS_LayerVector)gridLayer.Layer);
                gridLayer.Projection = SourceLayer.Projection;
            }
            return gridLayer;
        }
    }
}
