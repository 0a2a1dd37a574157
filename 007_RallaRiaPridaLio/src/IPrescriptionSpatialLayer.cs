using System;
using System.Collections.Generic;
using RallaRia.GISGeneral;
using RallaRia.GISGeneral.Interfaces;
using RallaRia.Geometry;
using RallaRia.UnitSystem;
using RallaRia.RepresentationSystem;

namespace RallaRia.PridaLio
{
    /// <summary>
    /// State of the Layer
    /// </summary>
    public enum PrescriptionLayerType
    {
        /// <summary>
        /// Rasterized layer
        /// </summary>
        Raster,
        /// <summary>
        /// Vector based layer
        /// </summary>
        Vector
    }

    /// <summary>
    /// The logical layer for the prescription data layer
    /// </summary>
    public interface IPrescriptionSpatialLayer : IGisLogicalLayer, IShapeIterator, IDisposable
    {
        /// <summary>
        /// Gets the Prescription Layer
        /// </summary>
        PrescriptionLayer PrescriptionLayer { get; }

        /// <summary>
        /// Sets the translated prescription data recodes
        /// </summary>
        void UpdatePrescription(string columnName, Dictionary<int, double> EditedRates);

        /// <summary>
        /// This overload is keyed by old rate value rather than by integer index, mapping each
        /// existing rate to its replacement.
        /// </summary>
        void UpdatePrescription(string columnName, Dictionary<double, double> EditedRxRates);
    }
}
