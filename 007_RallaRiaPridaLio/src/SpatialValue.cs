/*
 * Describes one value column of a spatial layer: its column name, its representation, and the
 * units it is read in and converted to. GetVariableNumber turns a raw double from that column into
 * a VariableNumber carrying both units and the representation's domain tag. The two column
 * builders return a descriptor only when the representation is of the matching kind and return
 * null otherwise. Every Is*Null check returns false and every Set*Null method does nothing, so
 * callers going through ISpatialValueMetaData always see the values as present, even when the
 * constructor received null.
 */
using System;
using RallaRia.GISGeneral;
using RallaRia.RepresentationSystem;
using RallaRia.UnitSystem;

namespace RallaRia.PridaLio
{
    public class SpatialValue : ISpatialValueMetaData
    {
        private string _columnName;
        private RallaRia.RepresentationSystem.Representation _representation;
        private UnitOfMeasure _sourceUnitOfMeasure;
        private UnitOfMeasure _targetUnitOfMeasure;
        /// <summary>
        /// The constructor does not set this, so it stays 0 until the OID setter is used.
        /// </summary>
        private int oid;

        public SpatialValue(string columnName, RallaRia.RepresentationSystem.Representation representation, UnitOfMeasure sourceUOM, UnitOfMeasure targetUOM)
        {
            _columnName = columnName;
            _representation = representation;
            _sourceUnitOfMeasure = sourceUOM;
            _targetUnitOfMeasure = targetUOM;
        }

        public int OID
        {
            get { return oid; }
            set { oid = value; }
        }

        public string ColumnName
        {
            get { return _columnName; }
            set { _columnName = value; }
        }

        public Representation Representation
        {
            get { return _representation; }
            set { _representation = value; }
        }

        public UnitOfMeasure SourceUnitOfMeasure
        {
            get { return _sourceUnitOfMeasure; }
            set { _sourceUnitOfMeasure = value; }
        }

        public UnitOfMeasure TargetUnitOfMeasure
        {
            get { return _targetUnitOfMeasure; }
            set { _targetUnitOfMeasure = value; }
        }

        /// <summary>
        /// Returns false whatever oid holds, including its default of 0.
        /// </summary>
        public bool IsOIDNull()
        {
            return false;
        }


        public bool IsColumnNameNull()
        {
            return false;
        }

        public bool IsRepresentationNull()
        {
            return false;
        }

        /// <summary>
        /// The body is empty, so the representation is kept and IsRepresentationNull still reports
        /// false.
        /// </summary>
        public void SetRepresentationNull()
        {
        }

        public bool IsSourceUnitOfMeasureNull()
        {
            return false;
        }

        public void SetSourceUnitOfMeasureNull()
        {
        }

        public bool IsTargetUnitOfMeasureNull()
        {
            return false;
        }

        public void SetTargetUnitOfMeasureNull()
        {
        }

        /// <summary>
        /// For example, 12.5 becomes a BaseNumber in the source unit, gets the target unit
        /// attached, is tagged with Representation.DomainTag, and is then set to the "umsEnglish"
        /// system. A null Representation throws NullReferenceException at the DomainTag access.
        /// </summary>
        public VariableNumber GetVariableNumber(double value)
        {
            BaseNumber rateValue = new BaseNumber(value, SourceUnitOfMeasure);
            rateValue.TargetUnitOfMeasure = TargetUnitOfMeasure;

            VariableNumber number = new VariableNumber(Representation.DomainTag, rateValue);
            number.SetTarget(UnitSystemManager.Instance.UnitOfMeasureSystems["umsEnglish"]);
            return number;
        }

        /// <summary>
        /// Throws NotSupportedException for every id.
        /// </summary>
        public DefinedTypeValue GetDefinedType(int definedTypeID)
        {
            throw new NotSupportedException();
        }

        public VariableRepresentationColumn GetVariableRepresentationColumn()
        {
            // Reads SourceUnitOfMeasure.DomainID, so a variable representation paired with a null
            // source unit throws here.
            if (Representation is VariableRepresentation)
            {
                VariableRepresentationColumn vrValue = new VariableRepresentationColumn(ColumnName, 
                    SourceUnitOfMeasure.DomainID, Representation.DomainID);
                return vrValue;
            }
            else
                return null;
        }

        /// <summary>
        /// A representation that is neither variable nor defined gets null from both column
        /// builders.
        /// </summary>
        public DefinedTypeColumn GetDefinedTypeColumn()
        {
            if (Representation is DefinedRepresentation)
            {
                DefinedTypeColumn dtValue = new DefinedTypeColumn(ColumnName, Representation.DomainID);
                return dtValue;
            }
            else
                return null;
        }
    }
}
