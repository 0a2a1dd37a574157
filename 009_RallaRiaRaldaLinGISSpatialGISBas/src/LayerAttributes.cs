/*
 * Holds one attribute name and value pair behind ILayerAttributes. The constructor stores both
 * arguments as given, and the properties read or replace them without checks, so a null name or
 * value is kept as it is.
 */
using RallaRia.GISGeneral;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    public class LayerAttributes : ILayerAttributes
    {
        #region Private Variables

        private string _attributeName;
        private object _attributeValue;

        #endregion

        #region Constructor

        public LayerAttributes(string columnName, object value)
        {
            _attributeName = columnName;
            _attributeValue = value;
        }

        #endregion

        #region Public Methods

        public string AttributeName
        {
            get { return _attributeName; }
            set { _attributeName = value; }
        }

        public object AttributeValue
        {
            get { return _attributeValue; }
            set { _attributeValue = value; }
        }

        #endregion
    }
}
