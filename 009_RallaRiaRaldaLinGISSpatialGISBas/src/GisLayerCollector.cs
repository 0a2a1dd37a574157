namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    using System;
    using System.Collections.Generic;
    using RallaRia.GISGeneral;
    using RallaRia.Exceptions;

    /// <summary>
    /// This class implements the IGisLayerCollector interface and
    /// provides a logical grouping of GISBase and other specialized geometric layers (GISSource)
    /// within a client application for the purpose of managing them as a whole.
    /// </summary>
    public class GisLayerCollector : IGisLayerCollector
    {
        /// <summary>
        /// A list which contains GisLayers.  In order for a layer to be posted on the map
        /// it must be present in this collection.
        /// </summary>
        private List<IGisLogicalLayer> _logicalLayers;

        /// <summary>
        /// Initializes a GisLayerCollector instance.
        /// </summary>
        public GisLayerCollector()
        {
            _logicalLayers = new List<IGisLogicalLayer>(6); // initial capacity is 6
        }

        #region IGisLayerCollector Members

        /// <summary>
        /// Returns all logical layers instantiated in container
        /// </summary>
        public IGisLogicalLayer[] LogicalLayers
        {
            get
            {
                return _logicalLayers.ToArray();
            }
        }

        /// <summary>
        /// Returns the count of logical layers instantiated in the container
        /// </summary>
        public int Count
        {
            get
            {
                return _logicalLayers.Count;
            }
        }

        public IGisLogicalLayer GetLayer(ILayerOwner layerOwner, LogicalLayerType logicalLayerType)
        {
            if(layerOwner == null)
            {
                ExceptionManager.Throw(new ArgumentNullException("LayerOwner"));
            }

            // Values outside the enum are rejected here, though they are still reported as an
            // ArgumentNullException.
            if(!Enum.IsDefined(typeof(LogicalLayerType), logicalLayerType))
            {
                ExceptionManager.Throw(new ArgumentNullException("LogicalLayerType"));
            }

            foreach (IGisLogicalLayer targetLayer in _logicalLayers)
            {
                // Layers with no owner are skipped, and the first match in insertion order wins if
                // duplicates exist.
                if (targetLayer.LayerOwner != null && targetLayer.LayerOwner.Equals(layerOwner)
                        && targetLayer.LayerType == logicalLayerType)
                {
                    return targetLayer;
                }
            }

            return null;
        }

        public IGisLogicalLayer GetLayer(string logicalLayerName)
        {
            if (logicalLayerName == null)
            {
                ExceptionManager.Throw(new ArgumentNullException("logicalLayerName"));
            }

            foreach (IGisLogicalLayer targetLayer in _logicalLayers)
            {
                // The name comparison is case-sensitive and culture-invariant.
                if (string.Compare(targetLayer.Name, logicalLayerName, false, System.Globalization.CultureInfo.InvariantCulture) == 0)
                {
                    return targetLayer;
                }
            }

            return null;
        }

        public void AddLayer(IGisLogicalLayer logLayer)
        {
            // Nothing stops null or duplicate layers from being added; a duplicate name can then
            // hide the later layer from GetLayer by name.
            _logicalLayers.Add(logLayer);
        }

        public void RemoveLayer(IGisLogicalLayer logicalLayer)
        {
            _logicalLayers.Remove(logicalLayer);
        }

        public bool ContainsLayer(IGisLogicalLayer logicalLayer)
        {
            // A different layer object that merely has the same name also counts as contained;
            // passing null throws on the Name access.
            return _logicalLayers.Contains(logicalLayer) || (GetLayer(logicalLayer.Name) != null);
        }

        #endregion
    }
}
