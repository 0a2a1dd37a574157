using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using RallaRia.Exceptions;
using RallaRia.GISGeneral;
using Interfaces = RallaRia.GISGeneral.Interfaces;
using RallaRia.RepresentationSystem;
using RallaRia.RaldaLin.GIS.Spatial.Geometry;
using RallaRia.Preference;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
  public class GisLogicalLayer : IGisLogicalLayer, Interfaces.IShapeIterator, IDisposable
  {
    #region Constructors

    /// <summary>
    /// Initializes a new instance of the <see cref="GisLogicalLayer"/> class.
    /// </summary>
    public GisLogicalLayer()
    {
    }
    #endregion
    #region IDisposable

    /// <summary>
    /// Release the resources used by the object.
    /// </summary>
    public void Dispose()
    {
      Dispose(true);
    }

    /// <summary>
    /// Release the resources used by the object.
    /// </summary>
    /// <param name="disposing">true if the object is being disposed; otherwise false.</param>
    protected virtual void Dispose(bool disposing)
    {
      if (disposing)
      {
        // The layers are closed before the owner is told, and references are dropped afterwards,
        // because CloseLayer needs _layers and _legendCollection.
        if (LayerOpened)
        {
          CloseLayer();
        }
        _name = null;
        if (_layerOwner != null)
        {
          _layerOwner.LayerIsClosing();
        }
        _layerOwner = null;
        _layers = null;
        _attributesCollection = null;
        if (_legendCollection != null)
        {
          _legendCollection.Clear();
        }
        _legendCollection = null;
        if (_discreteLegendCollection != null)
        {
          _discreteLegendCollection.Clear();
        }
        _discreteLegendCollection = null;
        _representation = null;
        _mapControl = null;
      }
    }
    #endregion

    #region IGisLogicalLayer Methods

    /// <summary>
    /// Determines all types of data that may be queried from this layer
    /// </summary>
    /// <returns>A list of all data types that may be queried from this layer</returns>
    public virtual List<SpatialValueType> GetAllApplicableSpatialValueTypes()
    {
      return new List<SpatialValueType>();
    }

    /// <summary>
    /// Refreshes the control.
    /// </summary>
    public void RefreshLayer()
    {
      foreach (IGisLayerBase layer in this.Layers)
      {
        layer.Refresh();
      }
    }

    /// <summary>
    /// Locates an attribute given its name.
    /// </summary>
    /// <param name="attributeName">Name of the attribute to locate.</param>
    /// <returns>IGisAttribute representation of the attribute, if found, 
    /// null otherwise.</returns>
    /// <example>
    /// This sample shows how to use the LocateAttributeByName method.
    /// <code>
    /// IGisAttribute buildingsAttribute = logicalLayer.LocateAttributeByName("Building");
    /// </code>
    /// </example>
    public IGisAttribute LocateAttributeByName(string attributeName)
    {
      IGisAttribute attribute = null;
      // Names are compared case-insensitively, and the first match wins.
      foreach (IGisAttribute item in this.AttributesCollection)
      {
        if (string.Compare(item.Name, attributeName, true, CultureInfo.InvariantCulture) == 0)
        {
          attribute = item;
          break;
        }
      }
      return attribute;
    }

    /// <summary>
    /// Gets the attributes of this layer.
    /// </summary>
    /// <value>The attributes.</value>
    /// <example>
    /// This sample shows how to use the AttributesCollection property.
    /// <code>
    /// bool found;
    /// found = false;
    /// List&lt;IGisAttribute&gt; atts = layer.AttributesCollection;
    /// foreach (IGisAttribute att in atts)
    /// {
    ///     if (att.Name.Equals(attributeName))
    ///     {
    ///         found = true;
    ///         break;
    ///     }
    /// }
    /// </code>
    /// </example>
    public List<IGisAttribute> AttributesCollection
    {
      get
      {
        return this._attributesCollection;
      }
    }

    /// <summary>
    /// Gets or sets the logical layers's owner.
    /// </summary>
    /// <value>The layer owner.</value>
    public ILayerOwner LayerOwner
    {
      get
      {
        return this._layerOwner;
      }
      set
      {
        this._layerOwner = value;
      }
    }

    /// <summary>
    /// Gets or sets the transparency level.
    /// </summary>
    /// <value>The transparency level.</value>
    /// <example>
    /// This sample shows how to set the layer transparency to 0.50.
    /// <code>
    /// layer.Transparency = 0.50;
    /// </code>
    /// </example>
    public double Transparency
    {
      get
      {
        return this._transparency;
      }
      set
      {
        this._transparency = value;
        this.ApplyTransparency();
      }
    }            
    
    /// <summary>
    /// Gets or sets the Z order of the layer in the Map, higher numbers are closer to the top (viewer).
    /// </summary>
    /// <value>The Z order.</value>
    /// <example>
    /// This sample shows how to set the layer Z order.
    /// <code>
    /// layer.ZOrder = 1;
    /// </code>
    /// </example>
    public int ZOrder
    {
      get
      {
        return this._zOrder;
      }
      set
      {
        this._zOrder = value;
        this.ApplyZOrder();
      }
    }       
    
    /// <summary>
    /// Gets or sets the name of the layer.
    /// </summary>
    /// <value>The name of the layer.</value>
    /// <example>
    /// This sample shows how to set a layer to "Packages".
    /// <code>
    /// layer.Name = "Packages";
    /// </code>
    /// </example>
    public virtual string Name
    {
      get
      {
        return this._name;
      }
      set
      {
        this._name = value;
      }
    }
   
    /// <summary>
    /// Gets or sets the representation.
    /// </summary>
    /// <value>The representation.</value>
    public VariableRepresentation Representation
    {
      get
      {
        return this._representation;
      }
      set
      {
        this._representation = value;
      }
    }

    /// <summary>
    /// Gets or sets the legend's representation.
    /// </summary>
    /// <value>The representation used to create the legends.</value>
    public virtual VariableRepresentation LegendRepresentation
    {
      get
      {
        return this.Representation;
      }
      set
      {
        this.Representation = value;
      }
    }
    
    /// <summary>
    /// Gets the layers.
    /// </summary>
    /// <value>The layers.</value>
    /// <example>
    /// This sample shows how to perform an operation on all the layers 
    /// in an IGisLogicalLayer.
    /// <code>
    /// IGisLayerBase[] layers;
    /// layers = logicalLayer.Layers;
    /// foreach (IGisLayerBase layer in layers)
    /// {
    ///     // do something with each one...
    /// }
    /// </code>
    /// </example>
    public IGisLayerBase[] Layers
    {
      get
      {
        return _layers;
      }
      protected set
      {
        this._layers = value;
      }
    }

    /// <summary>
    /// Gets if layers are spatially valid layers
    /// </summary>
    /// <value>A value indicating if the spatial data is valid.</value>
    public virtual bool ValidSpatialData
    {
      get
      {
        return (this._layers != null && this._layers.Length > 0);
      }
    }

    /// <summary>
    /// Gets if layers are spatially valid supporting data layers
    /// </summary>
    /// <value>A value indicating if the supporting data is valid.</value>
    public virtual bool ValidSupportingData
    {
      get
      {
        return true;
      }
    }

    /// <summary>
    /// Gets the ability of the logical layer to be viewed by the user
    /// </summary>
    /// <value>A value indicating the ability to be viewed by the user.</value>
    public virtual bool CanBeViewed
    {
      get
      {
        bool found = false;
        if (Layers != null && Layers.Length > 0)
        {
          for (int i = 0; i < Layers.Length; i++)
          {
            if (Layers[i] != null && Layers[i].ShapeCount > 0)
            {
              found = true;
              break;
            }
          }
        }
        return found; 
      }
    }

    /// <summary> 
    /// Hides or displays the layer.
    /// </summary>
    /// <value>A value indicating whether the layer is hidden or displayed.</value>
    public bool Hidden
    {
      get
      {
        // The hidden state is read from the first layer only, and a layer with no sublayers counts
        // as hidden.
        if (this._layers != null && this._layers.Length > 0)
        {
          return _layers[0].Hidden;
        }
        else
        {
          return true;
        }
      }
      set
      {
        if (this._layers != null)
        {
          for (int i = 0; i < this._layers.Length; i++)
          {
              this._layers[i].Hidden = value;
          }
        }
      }
    }

    /// <summary>
    /// Gets or sets the default pattern.
    /// </summary>
    /// <value>The default pattern.</value>
    public LayerPattern DefaultPattern
    {
      get
      {
        return this._defaultPattern;
      }
      set
      {
        this._defaultPattern = value;
      }
    }

    public int DefaultOutlineWidth
    {
      get
      {
        return _defaultOutlineWidth;
      }
      set
      {
        _defaultOutlineWidth = value;
      }
    }

    /// <summary>
    /// Gets the LayerType property for this logical layer.  
    /// </summary>
    /// <value>The type of layer.</value>
    public LogicalLayerType LayerType
    {
      get
      {
        return this._layerType;
      }
      set
      {
        this._layerType = value;
      }
    }
  
    /// <summary>
    /// Gets the projection.
    /// </summary>
    /// <value>The projection.</value>
    /// <example>
    /// This sample shows how to get the projection data for a layer.
    /// <code>
    /// IGisProjection projection = layer.Projection;
    /// </code>
    /// </example>
    public IGisProjection Projection
    {
      get
      {
        IGisProjection projection = null;
        // The first non-null projection among the layers is returned; with no layers it is null.
        int numberOfLayers = this._layers == null ? 0 : this._layers.Length;
        for (int n = 0; projection == null && n < numberOfLayers; n++)
        {
          projection = this._layers[n].Projection;
        }
        return projection;
      }
    }
        
    /// <summary>
    /// Gets the extent of the layers.
    /// </summary>
    /// <value>The extent of the layers.</value>
    /// <example>
    /// This sample shows how to get the extent of the layers. 
    /// <code>
    /// GisExtent extent = layer.Extent;
    /// </code>
    /// </example>
    public GisExtent Extent
    {
      // Throws when there are no layers. The union starts from layer 0, so the loop's first pass
      // compares layer 0 with itself without effect; for example, extents X 0..10 and 5..20 give
      // 0..20.
      get
      {
        _logExtent = new GisExtent();
        _logExtent.XMax = this._layers[0].GISExtent.XMax;
        _logExtent.YMax = this._layers[0].GISExtent.YMax;
        _logExtent.XMin = this._layers[0].GISExtent.XMin;
        _logExtent.YMin = this._layers[0].GISExtent.YMin;

        for (int i = 0; i < this._layers.Length; i++)
        {
          _logExtent.XMax = Math.Max(_logExtent.XMax, this._layers[i].GISExtent.XMax);
          _logExtent.YMax = Math.Max(_logExtent.YMax, this._layers[i].GISExtent.YMax);
          _logExtent.XMin = Math.Min(_logExtent.XMin, this._layers[i].GISExtent.XMin);
          _logExtent.YMin = Math.Min(_logExtent.YMin, this._layers[i].GISExtent.YMin);
        }
        return _logExtent;
      }
    }
  
    /// <summary>
    /// Gets the range legend collection.
    /// </summary>
    /// <value>The legends.</value> 
    public IGisRangedLegendCollection LegendCollection
    {
      get
      {
        return this._legendCollection; 
      }
    }

    /// <summary>
    /// Gets the discrete legend collection.
    /// </summary>
    /// <value>The legends.</value>
    public IGisDiscreteLegendCollection DiscreteLegendCollection
    {
      get
      {
        return this._discreteLegendCollection;
      }
    }

    /// <summary>
    /// Gets the map control that contains the logical layers.
    /// </summary>
    /// <value>The map control.</value>
    public IGisMapControlBase MapControl
    {
      get
      {
        return this._mapControl;
      }
    }

    #endregion

    #region IShapeIterator Members
    /// <summary>
    /// Resets the shape cursor to the first shape in the layers.
    /// </summary>
    /// <example>
    /// This sample shows how to reset the cursor to the first shape.
    /// <code>
    /// layer.ResetShapeCursor();
    /// </code>
    /// </example>
    public virtual void ResetShapeCursor()
    {
      _currentLayerBase = -1;
    }

    /// <summary>
    /// Moves to the next shape in the layers.
    /// </summary>
    /// <returns>True if the next shape was available.</returns>
    /// <example>
    /// This sample shows how to move the cursor to next feature in the layer.
    /// <code>
    /// layer.MoveToNextShape();
    /// </code>
    /// </example>
    public virtual bool MoveToNextShape()
    {
      // A cursor of -1 means the iteration has not started, so the first layer's cursor is reset
      // before it is read.
      if (_currentLayerBase == -1)
      {
        _currentLayerBase++;
        if (_currentLayerBase < this.Layers.Length)
        {
          Layers[_currentLayerBase].ResetShapeCursor();
        }
      }
      bool ret = false;
      if (_currentLayerBase < this.Layers.Length)
      {
       // When the current layer runs out, the cursor advances through the following layers until
       // one yields a shape or no layers remain.
       ret = Layers[_currentLayerBase].MoveToNextShape();
        while (!ret && _currentLayerBase < this.Layers.Length)
        {
          _currentLayerBase++;
          if (_currentLayerBase < this.Layers.Length)
          {
            Layers[_currentLayerBase].ResetShapeCursor();
            ret = Layers[_currentLayerBase].MoveToNextShape();
          }
        }
      }
      return ret;
    }

    /// <summary>
    /// Gets the current shape in the layers.
    /// </summary>
    /// <value>The current shape.</value>
    /// <example>
    /// This sample shows how to use the CurrentShape property.
    /// <code>
    /// IShape shape;
    /// shape = layer.CurrentShape;
    /// </code>
    /// </example>
    public virtual Interfaces.IShape CurrentShape {
      get
      {
        // After iteration has passed the last layer this returns null. With the cursor still at -1
        // the index is invalid, so MoveToNextShape must be called first.
        if (_currentLayerBase < Layers.Length)
        {
          return Layers[_currentLayerBase].CurrentShape;
        }
        else
        {
          return null;
        }
        
      }
    }

    /// <summary>
    /// Gets the number of shapes in the layers.
    /// </summary>
    /// <value>The shape count.</value>
    /// <example>
    /// This sample shows how to use the ShapeCount property.
    /// <code>
    /// count = layer.ShapeCount;
    /// </code>
    /// </example>
    public virtual long ShapeCount
    {
      get
      {
        // This is the total across all layers, whatever the cursor position.
        long count = 0;
        for (int n = 0; n < Layers.Length; n++)
        {
          count += Layers[n].ShapeCount;
        }
        return count;
      }
    }
    #endregion

    /// <summary>
    /// Gets or sets the tag on this layer.
    /// </summary>
    /// <value>
    /// The tag on this layer.
    /// </value>
    public object Tag
    {
      get
      {
        return this._tag;
      }
      set
      {
        this._tag = value;
      }
    }

    /// <summary>
    /// Gets layer data as a SpatialObjects
    /// </summary>
    public virtual SpatialDataTable LayerData
    {
      get {
        // With a single layer, that layer's table is returned as is and not copied.
        if (Layers.Length == 1)
        {
          return Layers[0].LayerData;
        }
        SpatialDataTable table = new SpatialDataTable();
        table.BeginLoadData();
        bool addColumns = true;
        foreach (IGisLayerBase layer in Layers)
        {
          if (layer.LayerData != null)
          {
            // Columns are taken from the first layer that has data. Later layers' rows are loaded
            // by position, so they must have the same column order and types.
            if (addColumns)
            {
              foreach (SpatialColumnBase column in layer.LayerData.Columns)
              {
                table.Columns.Add(column.ColumnName, column.DataType);
              }
              addColumns = false;
            }
            foreach (SpatialRow row in layer.LayerData.Rows)
            {
              object[] values = new object[row.Columns.Count];
              for (int n = 0; n < row.Columns.Count; n++)
              {
                values[n] = row[n];
              }
              table.LoadDataRow(values);
            }
          }
        }
        table.EndLoadData();
        return table;
      }
    }
    
    /// <summary>
    /// DEPRECIATED
    /// </summary>
    public virtual string BoundarySpatialLayerName
    {
      get
      {
        return string.Empty;
      }
    }
        
    /// <summary>
    /// DEPRECIATED
    /// </summary>
    public virtual string BoundaryBusinessObjectName
    {
      get
      {
        return string.Empty;
      }
    }

    /// <summary>
    /// Gets the Extent2 property for this logical layer. Extent2 is the
    /// geographic area covered by the logical layer in its unprojected coordinates.
    /// </summary>
    /// <returns>A struct of Extent for this logical layer.</returns>
    /// <example>
    /// This sample shows how to use the GetExtent2 method to get the Extent2.
    /// <code>
    /// GisExtent extent;
    /// extent = layer.GetExtent2();
    /// </code>
    /// </example>
    public GisExtent GetExtent2()
    {
      // Each layer is unprojected before merging; with no layers the default, empty extent is
      // returned.
      GisExtent extent;
      extent = new GisExtent();
      bool first = false;
      for (int i = 0; i < _layers.Length; i++)
      {
        GisLayerBase layer = ((GisLayerBase)_layers[i]).UnProjectLayer();
        if (!first)
        {
          first = true;
          extent.XMax = layer.GISExtent.XMax;
          extent.YMax = layer.GISExtent.YMax;
          extent.XMin = layer.GISExtent.XMin;
          extent.YMin = layer.GISExtent.YMin;
        }
        else
        {
          extent.XMax = Math.Max(extent.XMax, layer.GISExtent.XMax);
          extent.YMax = Math.Max(extent.YMax, layer.GISExtent.YMax);
          extent.XMin = Math.Min(extent.XMin, layer.GISExtent.XMin);
          extent.YMin = Math.Min(extent.YMin, layer.GISExtent.YMin);
        }
      }
      return extent;
    }

    /// <summary>
    /// If the wireframe feature is on, return true.
    /// </summary>
    internal bool WireframeActive
    {
      get
      {
        return _wireframeOn;
      }
    }

    /// <summary>
    /// Gets and Sets the parent map control reference for this GisLogicalLayer.  
    /// </summary>
    public virtual IGisMapControlBase ParentControl
    {
      get
      {
        return _mapControl;
      }
      set
      {
        _mapControl = value;
      }
    }

    public ISpatialInterpolator Interpolator
    {
      get
      {
        return _interpolator;
      }
      set
      {
        _interpolator = value;
      }
    }
    /// <summary>
    /// Retrieves an aggregated spatial value
    /// </summary>
    /// <param name="spatialValueType">The type of spatial value to retrieve.</param>
    /// <returns>The aggregated value associated with the requested spatial value type.</returns>
    public virtual object GetAggregatedSpatialValue(SpatialValueType spatialValueType)
    {
      return null;
    }

    /// <summary>
    /// Retrieves multiple aggregated spatial values based on a set of filters
    /// </summary>
    /// <param name="spatialValueTypes">A list of spatial value types to be aggregated</param>
    /// <param name="filters">A list of filters</param>
    /// <returns>An AggregatedData object containing all the requested aggregated values</returns>
    public virtual AggregatedData GetAggregatedSpatialValues(List<SpatialValueType> spatialValueTypes, List<ISpatialFilter> filters)
    {
      return new AggregatedData();
    }

    /// <summary>
    /// Retrieves all aggregated spatial values based on a set of filters
    /// </summary>
    /// <param name="filters">A list of filters</param>
    /// <returns>An AggregatedData object containing all the requested aggregated values</returns>
    public virtual AggregatedData GetAggregatedSpatialValues(List<ISpatialFilter> filters)
    {
      return new AggregatedData();
    }

    public virtual string PrimaryColumnName
    {
      get
      {
        return string.Empty;
      }
    }

    public virtual ArrayList GetDistinctRates()
    {
      return new ArrayList();
    }

    public virtual void SetDirty(PropertyEditType type)
    {
    }
    
    /// <summary>
    /// Gets the approximate covered area
    /// 
    /// ONLY valid for variable representations.
    /// </summary>
    public virtual VariableNumber GetCoveredArea(IGisRangedLegend gisLegend)
    {
      return null;
    }

    /// <summary>
    /// Determines metadata about the spatial data (i.e. rate counts, column
    /// names, columns and representations)
    /// </summary>
    /// <returns>A list of spatial value metadata</returns>
    public ArrayList GetAllSpatialValues()
    {
      ArrayList values = new ArrayList(16);

      if (LayerOwner != null)
      {
        var gisValues = LayerOwner.GetSpatialValues();
        if (gisValues != null && gisValues.Length > 0)
        {
          values.AddRange(gisValues);
        }
      }
      return values;
    }

    /// <summary>
    /// Obtains a spatial value metadata given a specific spatial value
    /// </summary>
    /// <param name="representation">The given spatial value (type of data) for which
    /// to find spatial value metadata</param>
    /// <returns>The spatial value metadata</returns>
    public virtual ISpatialValueMetaData GetSpatialValueMetaData(Representation representation)
    {
      // Throws when LayerOwner is null.
      return LayerOwner.GetSpatialValue(string.Empty, representation);
    }

    /// <summary>
    /// Used to close the layers.
    /// </summary>
    /// <example>
    /// This sample shows how to use the CloseLayer method to close the logical layers, 
    /// release each layers object's handle (so that the object may be deleted), 
    /// and remove that object from the layers collection.
    /// <code>
    /// logicalLayer.CloseLayer();
    /// </code>
    /// </example>
    public virtual void CloseLayer()
    {
      _interpolator = null;
      _legendsOpened = false;
      // This throws if called after Dispose, because _legendCollection and _layers are then null.
      _legendCollection.Clear();
      _layerOpened = false;
      GisLayerBase layerBase;
      foreach (IGisLayerBase layer in this._layers)
      {
        layerBase = (GisLayerBase)layer;
        layerBase.CloseLayer();
      }
    }

    /// <summary>
    /// Ensures reading layer data within layers objects.
    /// </summary>
    public virtual void EnsureOpened()
    {
      if (_layers == null)
      {
        ExceptionManager.Throw(new InvalidOperationException("Layers is null"));
      }
      // Layers that fail to open are dropped from _layers, so the array can shrink and indexes
      // change. _layerOpened is not set here, so this work repeats on each call until Open or
      // something else sets it.
      if (!_layerOpened)
      {
        ArrayList layerBaseList = new ArrayList(this._layers.Length);
        IGisProjection prevProj = null;
        for (int n = 0; n < this._layers.Length; n++)
        {
          GisLayerBase layer = (GisLayerBase)this._layers[n];
          // Inherits the representation from the logical layer (may be set when creating
          // virtual logical layers
          layer.Representation = Representation;

          // Have the logical layer open the layer just in case layer was pre-opened. Do not
          // attempt to open a layer that already has an associated layer though, as Attach
          // doesn't properly assume the layer state when reopened.
          if (!layer.IsOpen)
          {
            layer.Open((ILayerMoniker)this._layers[n].Moniker);
          }

          if (layer.IsOpen)
          {
            // Each layer is checked against the first open layer's projection; a mismatch throws,
            // which aborts the rebuild and leaves _layers unchanged.
            CheckForProjectionsCompatibility(prevProj, layer.Projection);
            layerBaseList.Add(layer);
            layer.SetParent(this);
            if (prevProj == null)
            {
              prevProj = layer.Projection;
            }
          }
        }
        this._layers = layerBaseList.ToArray(typeof(IGisLayerBase)) as IGisLayerBase[];
        OpenLegends();
      }
    }

    /// <summary>
    /// Opens all the layers (each layers object in the layers collection).
    /// </summary>
    /// <param name="monikers">An array of the monikers for the layers being opened.</param>
    /// <returns>An integer indicating the number of opened layers.</returns>
    /// <example>
    /// This sample shows how to open all the layers (each layers object
    /// in the layers collection).
    /// <code>
    /// int count = logicalLayer.Open(monikers);
    /// </code>
    /// </example>
    public virtual int Open(ILayerMoniker[] monikers)
    {
      // Every moniker gets a new layer that inherits this layer's representation; layers that fail
      // to open are left out, and the count returned covers only those that opened.
      int numberOfLayers = monikers.Length;

      ArrayList layerBaseList = new ArrayList(numberOfLayers);
      IGisProjection prevProj = null;
      for (int n = 0; n < numberOfLayers; n++)
      {
        GisLayerBase layer = new GisLayerBase();
        layer.Representation = Representation;

        layer.Open(monikers[n]);
        if (layer.IsOpen)
        {
          CheckForProjectionsCompatibility(prevProj, layer.Projection);
          layerBaseList.Add(layer);
          layer.SetParent(this);
          if (prevProj == null)
          {
            prevProj = layer.Projection;
          }
        }
      }
      numberOfLayers = layerBaseList.Count;
      this._layers = layerBaseList.ToArray(typeof(IGisLayerBase)) as IGisLayerBase[];
      // The layer is marked opened even when no layer opened, so a later EnsureOpened will not
      // retry.
      _layerOpened = true;
      OpenLegends();
      return numberOfLayers;
    }

    /// <summary>
    /// Adds a layers to the layers.
    /// </summary>
    /// <param name="layer">The layers to add.</param>
    /// <example>
    /// This sample shows how to add a layers to the layers.
    /// <code>
    /// IGisLayerBase layer;
    /// layer = layers.CurrentLayer;
    /// logicalLayer.Add(layer);
    /// </code>
    /// </example>
    public void Add(IGisLayerBase layer)
    {
      // A null layer is ignored. The projection is checked before the array is grown, so an
      // incompatible layer throws and _layers stays as it was.
      if (layer != null)
      {
        if (this._layers != null)
        {
          CheckForProjectionsCompatibility(this.Projection, layer.Projection);
          IGisLayerBase[] newLayers = new IGisLayerBase[this._layers.Length + 1];
          Array.Copy(this._layers, newLayers, this._layers.Length);
          newLayers[this._layers.Length] = layer;
          this._layers = newLayers;
        }
        else
        {
          this._layers = new IGisLayerBase[1];
          this._layers[0] = layer;
        }

        ((GisLayerBase)layer).SetParent(this);
      }
    }

    /// <summary>
    /// Uses discrete layers to create a legend for a specific shape file attribute
    /// </summary>
    /// <param name="representationAttributeName">The representation attribute name 
    /// the defines the color assignments for each range of the attribute using discrete layers</param>
    public void ApplyDiscreteLegends(string representationAttributeName)
    {
      OpenLegends();
      for (int n = 0; n < this._layers.Length; n++)
      {
        GisLayerBase layer = (GisLayerBase)_layers[n];
        layer.ApplyDiscreteLegends(representationAttributeName);
      }
    }

    /// <summary>
    /// Use ADLayers
    /// </summary>
    public void ApplyLegends(string representationAttributeName)
    {
      OpenLegends();
      for (int n = 0; n < this._layers.Length; n++)
      {
        GisLayerBase layer = (GisLayerBase)_layers[n];        
        layer.ApplyLegends(representationAttributeName);
      }
    }
    
    /// <summary>
    /// Applies the discrete legends of each layer, then the transparency and Z order.
    /// </summary>
    public void ApplyDiscreteLegends()
    {
      // Yield, variety and classes layer types use conditional legends; the others apply discrete
      // legends only to layers whose moniker has a non-empty column.
      switch (LayerType)
      {
        case LogicalLayerType.AychisonClasses:                         
        case LogicalLayerType.VarietyData:                  
        case LogicalLayerType.Variety:                              
        case LogicalLayerType.YieldClasses:                      
        case LogicalLayerType.YieldPoints:
        case LogicalLayerType.YieldPointsDryWeight:
          //Yield class uses the same mechanism as what is applied to conditional layers
          ApplyConditionalLegends();
          break;
        default:
          OpenLegends();
          for (int n = 0; n < this._layers.Length; n++)
          {
            GisLayerBase layer = (GisLayerBase)this._layers[n];
            string primaryColumn = (layer.Moniker != null && 
                                    layer.Moniker.Column != null) ? 
                                   layer.Moniker.Column : null;
            if (primaryColumn != null && primaryColumn != string.Empty)
            {
              layer.ApplyDiscreteLegends();
            }
          }
          break;
      }

      // Transparency and Z order are applied again after the legends, on every call.
      ApplyTransparency();
      ApplyZOrder();
    }

    /// <summary> 
    /// Apply general legend types
    /// </summary>
    public void ApplyConditionalLegends()
    {
      for (int n = 0; n < this._layers.Length; n++)
      {
        GisLayerBase layer = (GisLayerBase)this._layers[n];
        var vector = layer.Layer as LorlaRel.NDK.TGIS_LayerVector;
        if (vector != null && this.DiscreteLegendCollection != null)
        {
          layer.ApplyConditionalLegends();
        }
      }
    }

    /// <summary>
    /// Scans each shape in the logical layer and allows the consumer to perform 
    /// an action on each shape as it's scanned
    /// </summary>
    /// <param name="callback">The action to perform on each shape</param>
    /// <returns>A value indicating the status of the scan</returns>
    public ShapeProcessResult ScanShapes(ShapeChangedDelegate callback)
    {
      ShapeProcessResult retVal = ShapeProcessResult.Unknown;
      // The scan stops at the first layer that returns Cancelled or Success; any other result
      // moves on to the next layer, and the last layer's result is returned.
      for (int n = 0; n < this._layers.Length; n++)
      {
        GisLayerBase layer = (GisLayerBase)this._layers[n];
        retVal = layer.ScanShapes(callback);
        switch (retVal)
        {
          case ShapeProcessResult.Cancelled:
          case ShapeProcessResult.Success:
            return retVal;
        }
      }
      return retVal;
    }

    /// <summary>
    /// Exports data to ESRI file format
    /// </summary>
    /// <param name="filePath">The full path to save the ESRI file to disk</param>
    /// <param name="newAttributes">Additional columns to append to the ESRI file</param>
    /// <param name="attributeValueprovider">A provider that determines values for the new columns
    /// specified in the newAttributes parameters</param>
    public void ExportAsShapeFile(string filePath, List<IGisAttribute> newAttributes, AttributeValueProvider attributeValueprovider)
    {
      this.ExportAsShapeFile(filePath, newAttributes, attributeValueprovider, null);
    }

    /// <summary>
    /// Export to file format.
    /// </summary>
    /// <param name="filePath">The full path to save the ESRI file to disk</param>
    /// <param name="newAttributes">Additional columns to append to the ESRI file</param>
    /// <param name="attributeValueprovider">A provider that determines values for the new columns
    /// specified in the newAttributes parameters</param>
    /// <param name="spatialValues">Listing of spatial value meta datas' that control if columns in the file are converted for representations and 
    /// units of measure if they are different</param>
    public void ExportAsShapeFile(string filePath, List<IGisAttribute> newAttributes, AttributeValueProvider attributeValueprovider, ICollection spatialValues)
    {
      string extension = System.IO.Path.GetExtension(filePath);


      LorlaRel.NDK.TGIS_LayerVector lv = null;
      if (string.Compare(extension, ".gml", true, CultureInfo.InvariantCulture) == 0)
      {
        lv = new LorlaRel.NDK.TGIS_LayerGML();
      }
      else if (string.Compare(extension, ".shp", true, CultureInfo.InvariantCulture) == 0)
      {
        lv = new LorlaRel.NDK.TGIS_LayerSHP();
      }
      else if (string.Compare(extension, ".mif", true, CultureInfo.InvariantCulture) == 0)
      {
        lv = new LorlaRel.NDK.TGIS_LayerMIF();
      }
      else if (string.Compare(extension, ".dxf", true, CultureInfo.InvariantCulture) == 0)
      {
        lv = new LorlaRel.NDK.TGIS_LayerDXF();
      }
      else if (string.Compare(extension, ".dlg", true, CultureInfo.InvariantCulture) == 0)
      {
        lv = new LorlaRel.NDK.TGIS_LayerDLG();
      }
      // Only .gml, .shp, .mif, .dxf and .dlg are accepted, compared case-insensitively; any other
      // extension throws before anything is written.
      if (lv == null)
      {
        ExceptionManager.Throw(new FormatException(Strings.UnsupportedFormat));
      }
      lv.Path = filePath;

      if (newAttributes != null)
      {
        foreach (GisAttribute attribute in newAttributes)
        {
          switch (attribute.Type)
          {
            case AttributeType.AttrTypeBool:
              lv.AddField(attribute.Name, LorlaRel.NDK.TGIS_FieldType.Boolean, 0, 0);
              break;
            case AttributeType.AttrTypeDouble:
              lv.AddField(attribute.Name, LorlaRel.NDK.TGIS_FieldType.Boolean, 0, 0);
              break;
            case AttributeType.AttrTypeLong:
              lv.AddField(attribute.Name, LorlaRel.NDK.TGIS_FieldType.Date, 32, 0);
              break;
            case AttributeType.AttrTypeString:
              lv.AddField(attribute.Name, LorlaRel.NDK.TGIS_FieldType.Number, 12, 0);
              break;
            case AttributeType.AttrTypeText:
              lv.AddField(attribute.Name, LorlaRel.NDK.TGIS_FieldType.String, 256, 0);
              break;
          }
        }
      }

      // Maps the source column names to the exported column names
      Hashtable ht = new Hashtable();
      // Maps the source column names to their spatial value metadata
      Hashtable metaData = new Hashtable();
      bool fieldsCreated = false;
      foreach (IGisLayerBase gisLayerBase in this._layers)
      {

        GisLayerBase layerBase = gisLayerBase as GisLayerBase;
        //Reproject the current layer to the desired projection, create a new layerBase with the
        //translated projection information
        if (this.Projection != null)
        {
          GisProjection sourceProjection = new GisProjection();
          sourceProjection.Initialize(this.Projection.Code,
                                      this.Projection.Zone, 
                                      this.Projection.ScaleFactor,
                                      this.Projection.Azimuth, 
                                      this.Projection.Origin, 
                                      this.Projection.FalseShift,
                                      this.Projection.StandardParallel, 
                                      this.Projection.Center, 
                                      this.Projection.Point1, 
                                      this.Projection.Point2);
          GisExtent unprojectExtent = sourceProjection.UnProjectExtent(layerBase.GISExtent);
          layerBase = layerBase.UnProjectLayer(sourceProjection, unprojectExtent, null);
          layerBase.Projection = sourceProjection;
          layerBase.GISExtent = unprojectExtent;
        }

        LorlaRel.NDK.TGIS_LayerVector dataLayer = layerBase.Layer as LorlaRel.NDK.TGIS_LayerVector;

        // The lookup tables are built once, on the first layer, and reused for all the following
        // layers. ht maps a source column to the representation name, plus "(unit)" for variable
        // representations, and metaData maps it to its metadata for value conversion.
        if (!fieldsCreated && spatialValues != null)
        {
          //First create the list of fields in the spatial values
          //these fields will be converted on export
          IEnumerator smdEnumerator = spatialValues.GetEnumerator();
          while (smdEnumerator.MoveNext())
          {
            ISpatialValueMetaData smd = smdEnumerator.Current as ISpatialValueMetaData;

            if (smd != null && !smd.IsColumnNameNull() && !ht.Contains(smd.ColumnName) && smd.Representation != null)
            {
              string aColumn = smd.ColumnName;
              string stringForHash = smd.Representation.Name;
              
              if (smd.Representation is VariableRepresentation)
              {
                smd.TargetUnitOfMeasure = (smd.Representation as VariableRepresentation).UnitOfMeasureDefaults[PreferenceManager.Instance.UserPreferences.UnitOfMeasureSystem].UnitOfMeasure;
                //Append UoM if the representation is Variable
                stringForHash = string.Format(CultureInfo.InvariantCulture, "{0}({1})", stringForHash, smd.TargetUnitOfMeasure.Name);
              }

              if (!metaData.Contains(smd.ColumnName))
              {
                metaData.Add(smd.ColumnName, smd);
              }
              // Add throws on a duplicate key, but the Contains check in the condition above
              // guarantees each column is added only once.
              ht.Add(aColumn, stringForHash);
            }
          }
        }

        // Fields are created only from the first layer; later layers are assumed to share that
        // schema, and any of their fields not found in the export layer are skipped when values
        // are written.
        if (!fieldsCreated)
        {
         //On this pass we create the fields in the FILE
          for (int n = 0; n < dataLayer.Fields.Count; n++)
          {
            LorlaRel.NDK.TGIS_FieldInfo fieldInfo = dataLayer.FieldInfo(n);
            string oldField = fieldInfo.Name;
            string newField = oldField;

            if (ht.Contains(newField))
            {
              //Use the lookup column for remapping the name
              newField = ht[newField].ToString();
            }

            // The suffix number grows cumulatively, so a name that clashes twice becomes "Name1"
            // and then "Name12", because each pass appends to the already suffixed name. The final
            // name is stored back in ht so the value pass writes to the same column.
            int ct = 1;
            while (lv.FindField(newField) != -1)
            {
              //After working with the ColumnName, it's possible that there will be a 
              //column name clash
              newField = string.Format(CultureInfo.InvariantCulture, "{0}{1}", newField, ct);
              ht[oldField] = newField;
              ct++;
            }


            LorlaRel.NDK.TGIS_FieldType fieldType = fieldInfo.FieldType;
            int width = fieldInfo.Width;
            int decimalWidth = fieldInfo.Decimal;

            // This column's metadata is always replaced by one targeting the user's unit system,
            // whether or not spatialValues listed it, so its values are converted on export.
            if (oldField.Equals("vrYieldVolumePerArea", StringComparison.InvariantCultureIgnoreCase))
            {
              //HACK: Values are currently.vrYieldVolumePerArea.InternalRepresentation
              //when the layer is created but then converted to do TargetUnit when read
              //LAYER.Data returns a tonne_metric_ac resulting in a cast exception
              //here we just force the fieldtype for this column.
              ISpatialValueMetaData yip = this.GetSpatialValueMetaData(RepresentationManager.Instance.Representations["vrYieldVolumePerArea"]);
              yip.TargetUnitOfMeasure = (yip.Representation as VariableRepresentation).UnitOfMeasureDefaults[PreferenceManager.Instance.UserPreferences.UnitOfMeasureSystem].UnitOfMeasure;
              metaData[oldField] = yip;
            }

            if (metaData.Contains(oldField))
            {
              ISpatialValueMetaData attribMetaData = (metaData[oldField] as ISpatialValueMetaData);
              // Defined representations are written as their member descriptions, so the column is
              // widened to a 32-character string regardless of its source type.
              if (attribMetaData.Representation is DefinedRepresentation)
              {
                //Any conversion to a defined representation is expansive
                fieldType = LorlaRel.NDK.TGIS_FieldType.String;
                width = 32;
                decimalWidth = 0;
              }
            }


            lv.AddField(newField, fieldType, width, decimalWidth);
          }
          fieldsCreated = true;
        }

        // Walks every shape of the source layer's own extent; each shape is copied into the export
        // layer and its fields are written one by one, so columns land under their remapped names.
        LorlaRel.NDK.TGIS_Shape shp = dataLayer.FindFirst(dataLayer.Extent, string.Empty, null, string.Empty, true);

        while (shp != null)
        {
          LorlaRel.NDK.TGIS_Shape aShape = lv.AddShape(shp, false);

          //We're going a field at a time to get them in the correct column positions
          for (int n = 0; n < dataLayer.Fields.Count; n++)
          {
            string shpFieldName = dataLayer.FieldInfo(n).Name;
          string lookupFieldName = shpFieldName;

            if (ht.Contains(shpFieldName))
            {
            lookupFieldName = ht[shpFieldName].ToString();
          }
          // The raw value is read under the source name, while the write below uses the remapped
          // name.
          object attributeValue = shp.GetField(shpFieldName);

            if (metaData.Contains(shpFieldName))
            {
              // Any conversion failure, such as a value that is not a double or an index with no
              // member, leaves the raw value in place instead of aborting the export.
              try
              {
                ISpatialValueMetaData metadata = metaData[shpFieldName] as ISpatialValueMetaData;
                if (metadata.Representation is DefinedRepresentation)
                {
                  DefinedRepresentation anEnum = metadata.Representation as DefinedRepresentation;
                  int value = Convert.ToInt32(attributeValue, CultureInfo.InvariantCulture);
                  EnumerationMember e = anEnum.EnumerationMembers[value];
                  if (e != null)
                  {
                    attributeValue = e.Description;
                  }
                }
                else if (metadata.Representation is VariableRepresentation)
                {
                  attributeValue = metadata.GetVariableNumber((double)attributeValue).TargetValue;
                }
              }
              catch (Exception) { }
            }
          // Only columns created on the first pass are written; fields of later layers with other
          // names are dropped.
          if (lv.FindField(lookupFieldName) != -1)
          {
            aShape.SetField(lookupFieldName, attributeValue);
          }

          }
          // A new GisShape wrapper is built for each extra attribute, and the provider's value is
          // stored under the attribute's unchanged name, which must match the field added earlier.
          if (newAttributes != null)
          {
            foreach (GisAttribute attribute in newAttributes)
            {
              IGisShape shape = new GisShape(aShape, null);
              object value = attributeValueprovider(shape, attribute.Name);
              aShape.SetField(attribute.Name, value);
            }
          }
          shp = dataLayer.FindNext();
        }

      }

      // The .prj file is always written as geographic WGS 84, whatever the layers' projection was.
      CreateProjectionFile(filePath);

      //Then actually save out the file (all layers being saved into one file).
      lv.SaveAll();

      //Cleanup tmp files
      lv.Destroy();
      // Temporary files left by the save are deleted on a best-effort basis; IO, path-format and
      // access errors are ignored so that a finished export is not reported as failed.
      try
      {
        if (File.Exists(filePath + '~'))
          File.Delete(filePath + '~');

        string directory = Path.GetDirectoryName(filePath);
        string fileName = Path.GetFileNameWithoutExtension(filePath);
        string basePath = Path.Combine(directory, fileName);

        if (File.Exists(basePath + ".~dbf"))
          File.Delete(basePath + ".~dbf");
        if (File.Exists(basePath + ".~shx"))
          File.Delete(basePath + ".~shx");
        if (File.Exists(basePath + ".~shp"))
          File.Delete(basePath + ".~shp");
        if (File.Exists(basePath + ".~ttkgp"))
          File.Delete(basePath + ".~ttkgp");

        if (File.Exists(basePath + ".dbf~tmp"))
          File.Delete(basePath + ".dbf~tmp");
        if (File.Exists(basePath + ".shx~tmp"))
          File.Delete(basePath + ".shx~tmp");
        if (File.Exists(basePath + ".shp~tmp"))
          File.Delete(basePath + ".shp~tmp");
      }
      catch (IOException)
      {
      }
      catch (NotSupportedException)
      {
      }
      catch (UnauthorizedAccessException)
      {
      }
    }

    /// <summary>
    /// Toggles the wireframe feature on/off. 
    /// </summary>
    /// <example>
    /// This sample shows how to use toggle the wireframe on/off.
    /// <code>
    /// layer.ToggleWireframe();
    /// </code>
    /// </example>
    public void ToggleWireframe()
    {
      // This toggles each layer on its own state: scan-patterned layers become invisible and the
      // others become scan. A highlighted layer is never changed, and _wireframeOn reflects the
      // last layer that was changed.
      for(int i=0 ; i < Layers.Length; i++ )
      {
        IGisLayerBase layerBase = Layers[i];
        if (layerBase.Style != null)
        {
          if (layerBase.Style.Pattern == LayerPattern.Scan)
          {
            if(layerBase.Style.Pattern != LayerPattern.Highlight)
            {
              layerBase.Style.Pattern = LayerPattern.Invisible;
              _wireframeOn = false;
            }
          }
          else
          {
            if(layerBase.Style.Pattern != LayerPattern.Highlight)
            {
              layerBase.Style.Pattern = LayerPattern.Scan;
              _wireframeOn = true;
            }
          }
        }
      }
      // The first layer's resulting pattern becomes the default that highlighting restores when it
      // is turned off.
      if (Layers.Length > 0 && Layers[0].Style != null)
      {
        this._defaultPattern = Layers[0].Style.Pattern;
      }
      ApplyDiscreteLegends();
    }

    /// <summary>
    /// Returns the already applied layer legends in Bitmap format.
    /// </summary>
    /// <param name="bitMapWidth">output image width</param>
    /// <param name="bitMapHeight">output image height</param>
    /// <returns>Image with layer rendered.</returns>
    public Bitmap GetAsBitMap(int bitMapWidth, int bitMapHeight)
    {
      // A temporary control is sized to the bitmap and shown so it can render. The layer is
      // removed again with false before disposal so the control does not close it, and the caller
      // owns the returned Bitmap.
      GisMapControlBase viewer = new GisMapControlBase();
      viewer.Width = bitMapWidth;
      viewer.Height = bitMapHeight;
      viewer.Show();

      viewer.AddLogicalLayer(this);  
      viewer.ShowFullExtent();
      LorlaRel.NDK.TGIS_Extent extent = new LorlaRel.NDK.TGIS_Extent();
      extent.XMin = Extent.XMin;
      extent.XMax = Extent.XMax;
      extent.YMin = Extent.YMin;
      extent.YMax = Extent.YMax;
      viewer._GIS.VisibleExtent = extent;
      double scale = 0.0;
      Bitmap image = new Bitmap(bitMapWidth, bitMapHeight);
      Graphics g = Graphics.FromImage(image);
      // The device context must be released before the bitmap is used, so the release runs in
      // finally even if PrintDC throws.
      IntPtr dc = g.GetHdc();

      try
      {
        viewer._GIS.PrintDC(dc, 96, new Rectangle(0, 0, image.Width, image.Height), extent, ref scale);
      }
      finally
      {
        g.ReleaseHdc(dc);
      }

      viewer.SetWaitCursor();
      viewer.RemoveLogicalLayer(this, false);
      viewer.Clear();
      viewer.Dispose();

      return image;
    }    
    #region Protected Members
    /// <summary>
    /// Has the legends been opened?
    /// </summary>
    protected bool LegendsOpened
    {
      get { return this._legendsOpened; }
      set { this._legendsOpened = value; }
    }

    // For internal tracking of our open state
    protected bool LayerOpened
    {
      get { return this._layerOpened; }
      set { this._layerOpened = value; }
    }
    
    /// <summary>
    /// Opens the logical layers legends.
    /// </summary>
    protected virtual void OpenLegends()
    {
      // Legends open only once. The flag is set only when an owner exists, so without an owner
      // every call tries again.
      if (_legendsOpened)
      {
        return;
      }
      if (this.ValidSpatialData && this.LegendRepresentation != null)
      {
        if (this.LayerOwner != null)
        {
          this.LayerOwner.OpenLegends(this);
          _legendsOpened = true;
        }
      }
    }

    /// <summary>
    /// Saves the legends so that they are always updated for the next reload.
    /// </summary>
    public virtual void SaveLegends()
    {
      // Throws when _layers is null.
      if (this._layers.Length > 0 && this.LegendRepresentation != null)
      {
        string columnName = PrimaryColumnName;
        if (this.LayerOwner != null)
        {
          this.LayerOwner.SaveLegends(this._legendCollection, this.LegendRepresentation, 
                                      this.LayerType, columnName);
        }
      }
    }

    /// <summary>
    /// Checks for projections compatibility.
    /// </summary>
    /// <param name="projection1">The projection1.</param>
    /// <param name="projection2">The projection2.</param>
    protected static void CheckForProjectionsCompatibility(IGisProjection projection1, 
                                                           IGisProjection projection2)
    {
      // No check is made when projection1 is null, so the first layer always passes.
      if (projection1 != null && !projection1.IsCompatible(projection2))
      {
        ExceptionManager.Throw(new InvalidOperationException(Strings.MixedProjections));
      }
    }
    
    protected void HighlightRateMap(ArrayList parts, bool on)
    {
      for (int n = 0; n < this._layers.Length; n++)
      {
        IGisLayerBase layer = this._layers[n];
        // Turning a highlight off restores _defaultPattern and not the layer's earlier pattern.
        // Only layers whose ID is in parts are changed.
        LayerPattern newPattern = (on) ? LayerPattern.Highlight : this._defaultPattern;
        if (parts.Contains(layer.ID))
        {
          layer.Style.Pattern = newPattern;
        }
      }
      this.ApplyDiscreteLegends();
    }

    protected void HighlightVarietyMap(ArrayList parts, bool on)
    {
      for (int n = 0; n < this._layers.Length; n++)
      {
        IGisLayerBase layer = this._layers[n];
        LayerPattern newPattern = (on) ? LayerPattern.Highlight : this._defaultPattern;
        if (parts.Contains(layer.ID))
        {
          layer.Style.Pattern = newPattern;
        }
      }
      this.ApplyConditionalLegends();
    }
    #endregion
    #region Private Members

    private void ApplyZOrder()
    {
      if (this.Layers != null)
      {
        foreach (IGisLayerBase layer in this.Layers)
        {
          layer.ZOrder = this._zOrder;
        }
      }
    }
    
    private void ApplyTransparency()
    {
      if (this.Layers != null)
      {
        foreach (IGisLayerBase layer in this.Layers)
        {
          layer.Transparency = this._transparency;
        }
      }
    }
    #endregion

    #region Private Methods
    private static void CreateProjectionFile(string filePath)
    {
      StreamWriter sw = File.CreateText(Path.Combine(Path.GetDirectoryName(filePath), Path.GetFileNameWithoutExtension(filePath)) + ".prj");
      sw.WriteLine("GEOGCS[\"GCS_WGS_1984\",DATUM[\"D_WGS_1984\",SPHEROID[\"WGS_1984\",6378137.0,298.257223563]],PRIMEM[\"Greenwich\",0.0],UNIT[\"Degree\",0.0174532925199433]]");
      sw.Close();
    }
    #endregion        

    #region Members

    private string _name = string.Empty;

    private List<IGisAttribute> _attributesCollection = new List<IGisAttribute>();

    private ILayerOwner _layerOwner;

    private IGisLayerBase[] _layers;

    private VariableRepresentation _representation;

    private IGisMapControlBase _mapControl;

    private GisRangedLegendCollection _legendCollection = new GisRangedLegendCollection();

    private GisDiscreteLegendCollection _discreteLegendCollection = new GisDiscreteLegendCollection();

    /// <summary>
    /// Represents the logical layers's geographic extent in  
    /// coordinates.
    /// </summary>
    private GisExtent _logExtent;
    /// <summary>
    /// Determines if the legends for this layers have already been created.
    /// </summary>
    private bool _legendsOpened;
    /// <summary>
    /// Sets the LayerType.
    /// </summary>
    private LogicalLayerType _layerType;
    /// <summary>
    /// Determines if the wireframe has been turned on. 
    /// </summary>
    private bool _wireframeOn;
    /// <summary>
    /// Determines if the layer has been opened
    /// </summary>
    private bool _layerOpened;
    /// <summary>
    /// Represents the logical layers's default pattern. Typically the layer is 
    /// rendered in "Scan" pattern. This attribute represents the 
    /// actual pattern of a layer. When the wireframe feature is toggled and 
    /// then toggled off, the _defaultPattern is used to set the 
    /// pattern of the logical layers's back.
    /// </summary>
    private LayerPattern _defaultPattern;


    private int _defaultOutlineWidth = 2;

    private int _currentLayerBase = -1;
    /// <summary>
    /// Determines the layers's transparency level.
    /// </summary>
    private double _transparency;
    /// <summary>
    /// Determines the layers's Z-order (higher numbers are closer to the top -
    /// a two-dimensional topsy-turvey).
    /// </summary>
    private int _zOrder;

    /// <summary>
    /// Tag on logicallayer.
    /// </summary>
    private object _tag;

    private ISpatialInterpolator _interpolator;
    #endregion
  }
}
