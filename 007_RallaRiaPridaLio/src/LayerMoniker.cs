/*
 * Describes a spatial layer by bundling its metadata, names, filter scope, projection, source,
 * columns and normalization setting behind ILayerMoniker. The spatial layer metadata, layer name,
 * database name and scope can only be supplied through the four-argument constructor and are
 * read-only afterwards. The parameterless constructor leaves those four values null. Every other
 * property is a plain get/set pair with no validation or side effects. The metadata lookups return
 * null, and Store does nothing, so instances change only through their setters.
 */
using RallaRia.GISGeneral;
using RallaRia.RepresentationSystem;

namespace RallaRia.PridaLio
{
    public class LayerMoniker : ILayerMoniker
    {
        /// <summary>
        /// Stays null unless the four-argument constructor supplies it, since SpatialLayer has no
        /// setter.
        /// </summary>
        private ISpatialLayerMetaData _spatialLayer = null;
        private string _spatialLayerName;
        private string _spatialDatabaseName;
        private VariableRepresentation _representation;
        private string _primaryAttributePrefix;
        private ISpatialFilter _scope;
        private IGisProjection _projection;
        private LayerSource _source;
        private string _filePath;
        private string _name;
        private int _id;
        private string _column;
        private ILayerOwner _owner;
        private string[] _queryColumns;
        private string[] _sortColumns;
        private NormalizationMethod _normalizeLayerData;


        public LayerMoniker()
        {

        }
        
        /// <summary>
        /// The parameters share the fields' names, so each assignment needs the "this." prefix;
        /// without it the parameter would be assigned to itself and the field would stay unset.
        /// </summary>
        public LayerMoniker(ISpatialLayerMetaData _spatialLayer, string _spatialLayerName, string _spatialDatabaseName, ISpatialFilter _scope)
        {
            this._spatialLayer = _spatialLayer;
            this._scope = _scope;
            this._spatialDatabaseName = _spatialDatabaseName;
            this._spatialLayerName = _spatialLayerName;
        }

        public ISpatialLayerMetaData SpatialLayer
        {
            get { return _spatialLayer; }
        }

        public string SpatialLayerName
        {
            get { return _spatialLayerName; }
        }

        public string SpatialDatabaseName
        {
            get { return _spatialDatabaseName; }
        }

        public VariableRepresentation Representation
        {
            get { return _representation; }
            set { _representation = value; }
        }

        public string PrimaryAttributePrefix
        {
            get { return _primaryAttributePrefix; }
            set { _primaryAttributePrefix = value; }
        }

        /// <summary>
        /// Read-only, so a scope given to the constructor cannot be replaced later, and one built
        /// with the parameterless constructor keeps a null scope.
        /// </summary>
        public ISpatialFilter Scope
        {
            get { return _scope; }
        }

        public IGisProjection Projection
        {
            get { return _projection; }
            set { _projection = value; }
        }

        public LayerSource Source
        {
            get { return _source; }
            set { _source = value; }
        }

        public string FilePath
        {
            get { return _filePath; }
            set { _filePath = value; }
        }

        public string Name
        {
            get { return _name; }
            set { _name = value; }
        }

        public int Id
        {
            get { return _id; }
            set { _id = value; }
        }

        public string Column
        {
            get { return _column; }
            set { _column = value; }
        }

        public ILayerOwner Owner
        {
            get { return _owner; }
            set { _owner = value; }
        }

        public string[] QueryColumns
        {
            get { return _queryColumns; }
            set { _queryColumns = value; }
        }

        public string[] SortColumns
        {
            get { return _sortColumns; }
            set { _sortColumns = value; }
        }

        public NormalizationMethod NormalizeLayerData
        {
            get { return _normalizeLayerData; }
            set { _normalizeLayerData = value; }
        }

        /// <summary>
        /// Returns null for every representation, so callers get no metadata through either
        /// overload.
        /// </summary>
        public ISpatialValueMetaData GetSpatialValueMetaData(Representation representation)
        {
            return null;
        }

        public ISpatialValueMetaData GetSpatialValueMetaData(SpatialValueType spatialValueType)
        {
            return null;
        }

        /// <summary>
        /// Has an empty body, so calling it writes none of the state held here anywhere.
        /// </summary>
        public void Store()
        {

        }
    }
}
