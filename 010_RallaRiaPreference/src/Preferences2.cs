/*
 * Defines the object graph that XmlSerializer maps to the preferences XML file, with a Preferences
 * root element in no namespace. Complex properties such as Units, Maps, FileProcessing and the
 * location sections become child elements, while properties marked XmlAttribute become attributes,
 * named explicitly or after the property. Utility deserializes a user's file into this graph,
 * fills null sections and Maps values left at 0.0 or empty from an embedded default copy, and
 * serializes the graph back when saving. Renaming a property, an explicit attribute name or an
 * enum member changes the XML that stored files must match.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;


namespace RallaRia.Preference
{
    /// <remarks/>
    [System.Xml.Serialization.XmlRootAttribute(Namespace = "", IsNullable = false)]
    public class Preferences
    {
        #region Properties


        /// <summary>
        /// Child element holding the measurement system; when it is missing after load, Utility
        /// substitutes the whole default Units object rather than a new empty one.
        /// </summary>
        private PreferencesUnits _units;
        /// <remarks/>
        public PreferencesUnits Units
        {
            get { return this._units; }
            set { this._units = value; }
        }

        /// <summary>
        /// Replaced by the default section when null; when present, Utility also repairs individual
        /// Distance, merge, filter and unit values inside it, which makes Maps the only section
        /// that is defaulted value by value instead of as a whole.
        /// </summary>
        private PreferencesMaps _maps;

        /// <remarks/>
        public PreferencesMaps Maps
        {
            get { return this._maps; }
            set { this._maps = value; }
        }

        /// <summary>
        /// Replaced whole by the default when the FileProcessing element is missing.
        /// </summary>
        private PreferencesFileProcessing _fileProcessing;

        /// <remarks/>
        public PreferencesFileProcessing FileProcessing
        {
            get { return this._fileProcessing; }
            set { this._fileProcessing = value; }
        }

        /// <summary>
        /// Serialized as a Params element that wraps one Param element per entry, each with a name
        /// attribute and its byte array written as base64 text; a null array is replaced by the
        /// default array on load.
        /// </summary>
        private PreferencesParam[] _params;

        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("Param", IsNullable = false)]
        public PreferencesParam[] Params
        {
            get { return this._params; }
            set { this._params = value; }
        }

        /// <summary>
        /// Per-entity retired flags, separate from the root-level ShowRetiredObjects attribute; the
        /// whole section comes from the defaults when its element is missing.
        /// </summary>
        private PreferencesRetiredStates _retiredStates;

        /// <remarks/>
        public PreferencesRetiredStates RetiredStates
        {
            get { return this._retiredStates; }
            set { this._retiredStates = value; }
        }

        /// <summary>
        /// Each location section wraps a single Path attribute; Utility replaces any of the five
        /// location sections that is null with its default, but a present element with an empty
        /// Path is kept as it is.
        /// </summary>
        private PreferencesArchiveLocation _archiveFileLocation;
        /// <remarks/>
        public PreferencesArchiveLocation ArchiveFileLocation
        {
            get { return this._archiveFileLocation; }
            set { this._archiveFileLocation = value; }
        }

        private PreferencesLegacyCardLocation _legacyCardLocation;
        /// <remarks/>
        public PreferencesLegacyCardLocation LegacyCardLocation
        {
            get { return this._legacyCardLocation; }
            set { this._legacyCardLocation = value; }
        }

        private PreferencesGreenStar2CardLocation _greenStar2CardLocation;
        /// <remarks/>
        public PreferencesGreenStar2CardLocation GreenStar2CardLocation
        {
            get { return this._greenStar2CardLocation; }
            set { this._greenStar2CardLocation = value; }
        }

        private PreferencesBackupLocation _backupLocation;
        /// <remarks/>
        public PreferencesBackupLocation BackupLocation
        {
            get { return this._backupLocation; }
            set { this._backupLocation = value; }
        }

        /// <summary>
        /// A separate type and element from BackupLocation, so the two are stored and defaulted
        /// independently of each other.
        /// </summary>
        private PreferencesNewBackupLocation _newBackupLocation;
        /// <remarks/>
        public PreferencesNewBackupLocation NewBackupLocation
        {
            get { return this._newBackupLocation; }
            set { this._newBackupLocation = value; }
        }

        /// <summary>
        /// Backing field for LogoFilePath; the attribute name logFilePath, not the property name,
        /// is what appears in the file, and Utility fills it from the defaults when it loads as
        /// null.
        /// </summary>
        private string _logFilePath;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute("logFilePath", DataType = "anyURI")]
        public string LogoFilePath
        {
            get { return _logFilePath; }
            set { _logFilePath = value; }
        }

        /// <summary>
        /// Read by XmlSerializer's Specified naming convention through ShowRetiredObjectsSpecified:
        /// while false, the retiredState attribute is left out of the written file.
        /// </summary>
        private bool _retiredStateSpecified;
        private bool _retiredState;
        /// <summary>
        /// Utility applies no default here, so a file without retiredState loads with
        /// ShowRetiredObjects false.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute("retiredState")]
        public bool ShowRetiredObjects
        {
            get { return this._retiredState; }
            set
            {
                // Any assignment, including false, marks the value as specified so it is written
                // on the next save; setting ShowRetiredObjectsSpecified to false afterwards
                // suppresses it again.
                _retiredState = value;
                _retiredStateSpecified = true;
            }
        }
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute("retiredStateSpecified")]
        public bool ShowRetiredObjectsSpecified
        {
            get { return this._retiredStateSpecified; }
            set { _retiredStateSpecified = value; }
        }

        /// <summary>
        /// Stored as the referenceDataReminder attribute; Utility does not default it, so a file
        /// without the attribute loads it as 0.
        /// </summary>
        private int _referenceDataReminder;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute("referenceDataReminder")]
        public int ReferenceDataReminder
        {
            get { return _referenceDataReminder; }
            set { _referenceDataReminder = value; }
        }

        /// <summary>
        /// A missing referenceDataLastReminder attribute leaves DateTime.MinValue, the type's
        /// default, because Utility does not fill this value.
        /// </summary>
        private DateTime _referenceDataLastReminder;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute("referenceDataLastReminder")]
        public DateTime ReferenceDataLastReminder
        {
            get { return _referenceDataLastReminder; }
            set { _referenceDataLastReminder = value; }
        }


        /// <summary>
        /// Reports, LiveUpdate and ApexMigration are each taken whole from the defaults when their
        /// element is missing; attributes missing inside a present element are not repaired.
        /// </summary>
        private PreferencesReports _reports;
        /// <remarks/>
		public PreferencesReports Reports
		{
			get { return _reports; }
			set { _reports = value; }
		}
		
		private PreferencesLiveUpdate _liveUpdate;
		/// <remarks/>
		public PreferencesLiveUpdate LiveUpdate
		{
			get { return _liveUpdate; }
			set { _liveUpdate = value; }
		}
		
		private PreferencesApexMigration _apexMigration;
		/// <remarks/>
		public PreferencesApexMigration ApexMigration
		{
			get { return _apexMigration; }
			set { _apexMigration= value; }
		}
		
		
        #endregion
    }

    /// <remarks/>
    public class PreferencesUnits
    {
        #region Properties

        /// <summary>
        /// Read from the type attribute as english or metric; if the Units element lacks the
        /// attribute, the field keeps the enum's first member, english.
        /// </summary>
        private PreferencesUnitsType _type;

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute("type")]
        public PreferencesUnitsType Type
        {
            get
            {
                return this._type;
            }
            set
            {
                this._type = value;
            }
        }
        #endregion
    }


    /// <remarks/>
    public class PreferencesRetiredStates
    {
        #region Properties

        /// <summary>
        /// Each flag in this class becomes an attribute named after its property, for example
        /// Client="true"; any flag absent from a present element loads as false.
        /// </summary>
        private bool _clientRetiredState;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool Client
        {
            get { return _clientRetiredState; }
            set { _clientRetiredState = value; }
        }

        private bool _farmRetiredState;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool Farm
        {
            get { return _farmRetiredState; }
            set { _farmRetiredState = value; }
        }

        private bool _fieldRetiredState;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool Field
        {
            get { return _fieldRetiredState; }
            set { _fieldRetiredState = value; }
        }

        private bool _taskRetiredState;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool Task
        {
            get { return _taskRetiredState; }
            set { _taskRetiredState = value; }
        }

        private bool _cropRetiredState;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool Crop
        {
            get { return _cropRetiredState; }
            set { _cropRetiredState = value; }
        }

        /// <summary>
        /// Backing fields for the properties that follow, paired by name, for example Chemical
        /// reads _chemicalRetiredState; a new flag needs both a field and an attributed property.
        /// </summary>
        private bool _chemicalRetiredState;

        private bool _tankMixRetiredState;

        private bool _machineRetiredState;

        private bool _varietyRetiredState;

        private bool _fertilizerRetiredState;

        private bool _carrierRetiredState;

        private bool _implementRetiredState;

        private bool _operatorRetiredState;

        private bool _flagRetiredState;

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool Variety
        {
            get { return _varietyRetiredState; }
            set { _varietyRetiredState = value; }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool Fertilizer
        {
            get { return _fertilizerRetiredState; }
            set { _fertilizerRetiredState = value; }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool Chemical
        {
            get { return _chemicalRetiredState; }
            set { _chemicalRetiredState = value; }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool Carrier
        {
            get { return _carrierRetiredState; }
            set { _carrierRetiredState = value; }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool TankMix
        {
            get { return _tankMixRetiredState; }
            set { _tankMixRetiredState = value; }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool Machine
        {
            get { return _machineRetiredState; }
            set { _machineRetiredState = value; }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool Implement
        {
            get { return _implementRetiredState; }
            set { _implementRetiredState = value; }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool Operator
        {
            get { return _operatorRetiredState; }
            set { _operatorRetiredState = value; }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool Flag
        {
            get { return _flagRetiredState; }
            set { _flagRetiredState = value; }
        }

        #endregion
    }

    /// <remarks/>
    public class PreferencesArchiveLocation
    {
        #region Properties

        /// <summary>
        /// Starts as an empty string rather than null, so a new section, or one whose element lacks
        /// the Path attribute, reports an empty path; the other location classes below behave the
        /// same way.
        /// </summary>
        private string _path = string.Empty;
        /// <remarks/>
        [XmlAttribute()]
        public string Path
        {
            get { return _path; }
            set { _path = value; }
        }

        #endregion
    }

    /// <remarks/>
    public class PreferencesGreenStar2CardLocation
    {
        #region Properties

        private string _path = string.Empty;
        /// <remarks/>
        [XmlAttribute()]
        public string Path
        {
            get { return _path; }
            set { _path = value; }
        }

        #endregion
    }

    /// <remarks/>
    public class PreferencesLegacyCardLocation
    {
        #region Properties

        private string _path = string.Empty;
        /// <remarks/>
        [XmlAttribute()]
        public string Path
        {
            get { return _path; }
            set { _path = value; }
        }

        #endregion
    }

    /// <remarks/>
    public class PreferencesBackupLocation
    {
        #region Properties

        private string _path = string.Empty;
        /// <remarks/>
        [XmlAttribute()]
        public string Path
        {

            get { return _path; }
            set { _path = value; }
        }

        #endregion
    }

    /// <remarks/>
    public class PreferencesNewBackupLocation
    {
        #region Properties

        private string _path = string.Empty;
        /// <remarks/>
        [XmlAttribute()]
        public string Path
        {
            get { return _path; }
            set { _path = value; }
        }

        #endregion
    }

    /// <remarks/>
    public class PreferencesFileProcessingUnloadDelays
    {
        #region Properties

        /// <summary>
        /// Holds one double per operation attribute, named seeding, application, yield and moisture
        /// in the file; Utility applies no defaults inside this class, so a missing attribute loads
        /// as 0.
        /// </summary>
        private double _seeding;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute("seeding")]
        public double Seeding
        {
            get
            {
                return this._seeding;
            }
            set
            {
                this._seeding = value;
            }
        }

        private double _application;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute("application")]
        public double Application
        {
            get
            {
                return this._application;
            }
            set
            {
                this._application = value;
            }
        }

        private double _yield;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute("yield")]
        public double Yield
        {
            get
            {
                return this._yield;
            }
            set
            {
                this._yield = value;
            }
        }

        private double _moisture;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute("moisture")]
        public double Moisture
        {
            get
            {
                return this._moisture;
            }
            set
            {
                this._moisture = value;
            }
        }

        /// <summary>
        /// Unlike the four lowercase attributes above, this one is written under its property name
        /// UseOperationDelays, and loads as false when absent.
        /// </summary>
        private bool _useOperationDelays;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool UseOperationDelays
        {
            get
            {
                return this._useOperationDelays;
            }
            set
            {
                this._useOperationDelays = value;
            }
        }
        #endregion
    }

    /// <remarks/>
    public class PreferencesFileProcessingPassDelays
    {
        #region Properties

        /// <summary>
        /// Start and End are independent integers stored as the start and end attributes; the class
        /// keeps no relation between them.
        /// </summary>
        private int _start;

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute("start")]
        public int Start
        {
            get
            {
                return this._start;
            }
            set
            {
                this._start = value;
            }
        }

        private int _end;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute("end")]
        public int End
        {
            get
            {
                return this._end;
            }
            set
            {
                this._end = value;
            }
        }

        /// <summary>
        /// Written under the property name UsePassDelays; a missing attribute also leaves it false.
        /// </summary>
        private bool _usePassDelays = false;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool UsePassDelays
        {
            get
            {
                return this._usePassDelays;
            }
            set
            {
                this._usePassDelays = value;
            }
        }
        #endregion
    }

    /// <remarks/>
    public class PreferencesFileProcessing
    {
        #region Properties
        /// <summary>
        /// Either child may be null after loading a file whose FileProcessing element lacks it,
        /// because Utility only defaults FileProcessing as a whole and never looks inside it.
        /// </summary>
        private PreferencesFileProcessingPassDelays _passDelays;
        /// <remarks/>
        public PreferencesFileProcessingPassDelays PassDelays
        {
            get
            {
                return this._passDelays;
            }
            set
            {
                this._passDelays = value;
            }
        }

        private PreferencesFileProcessingUnloadDelays _unloadDelays;
        /// <remarks/>
        public PreferencesFileProcessingUnloadDelays UnloadDelays
        {
            get
            {
                return this._unloadDelays;
            }
            set
            {
                this._unloadDelays = value;
            }
        }
        #endregion
    }

    public enum JDNormalizationMethod
    {
        /// <remarks/>
        None,

        /// <remarks/>
        StandardNormal,

        /// <remarks/>
        MeanAdjusted,

        /// <remarks/>
        RelativeAdjusted,
    }

    /// <remarks/>
    public class PreferencesMaps
    {
        #region Properties

        /// <summary>
        /// Stored as areaType with the member name as text, such as fsaArea; a Maps element without
        /// the attribute loads as area, the first member, and Utility does not repair it.
        /// </summary>
        private PreferencesMapsAreaType _areaType;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute("areaType")]
        public PreferencesMapsAreaType AreaType
        {
            get
            {
                return this._areaType;
            }
            set
            {
                this._areaType = value;
            }
        }

        /// <summary>
        /// ReducePoints and PointsCount are not defaulted by Utility, so missing attributes yield
        /// false and 0.
        /// </summary>
        private bool _reducePoints;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool ReducePoints
        {
            get
            {
                return this._reducePoints;
            }
            set
            {
                this._reducePoints = value;
            }
        }

        private int _pointsCount;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public int PointsCount
        {
            get
            {
                return this._pointsCount;
            }
            set
            {
                this._pointsCount = value;
            }
        }

        /// <summary>
        /// A stored 0.0 counts as missing: Utility overwrites it with the default Distance, so an
        /// explicit zero never survives a load; DistanceUnits is replaced the same way when null or
        /// empty.
        /// </summary>
        private double _distance;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public double Distance
        {
            get { return this._distance; }
            set { this._distance = value; }
        }

        private string _distanceUnits;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string DistanceUnits
        {
            get { return this._distanceUnits; }
            set { this._distanceUnits = value; }
        }

        /// <summary>
        /// Client, farm and field merge values each fall back to the default on their own when
        /// exactly 0.0; a file with ClientMergeValue="0" and FarmMergeValue="2.5" loads with the
        /// default client value and 2.5 for farm. MergeUnits falls back when null or empty.
        /// </summary>
        private double _clientMergeValue;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public double ClientMergeValue
        {
            get
            {
                return this._clientMergeValue;
            }
            set
            {
                this._clientMergeValue = value;
            }
        }

        private double _farmMergeValue;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public double FarmMergeValue
        {
            get
            {
                return this._farmMergeValue;
            }
            set
            {
                this._farmMergeValue = value;
            }
        }

        private double _fieldMergeValue;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public double FieldMergeValue
        {
            get
            {
                return this._fieldMergeValue;
            }
            set
            {
                this._fieldMergeValue = value;
            }
        }

        private string _mergeUnits;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string MergeUnits
        {
            get { return this._mergeUnits; }
            set { this._mergeUnits = value; }
        }

        /// <summary>
        /// Every minimum and maximum filter for mass, volume and bale is replaced by its default
        /// when exactly 0.0, so a zero bound cannot be kept, while a negative value passes through;
        /// no order between a minimum and its maximum is enforced here.
        /// </summary>
        private double _minimumMassFilter;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public double MinimumMassFilter
        {
            get
            {
                return this._minimumMassFilter;
            }
            set
            {
                this._minimumMassFilter = value;
            }
        }

        private double _maximumMassFilter;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public double MaximumMassFilter
        {
            get
            {
                return this._maximumMassFilter;
            }
            set
            {
                this._maximumMassFilter = value;
            }
        }

        private double _minimumVolumeFilter;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public double MinimumVolumeFilter
        {
            get
            {
                return this._minimumVolumeFilter;
            }
            set
            {
                this._minimumVolumeFilter = value;
            }
        }

        private double _maximumVolumeFilter;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public double MaximumVolumeFilter
        {
            get
            {
                return this._maximumVolumeFilter;
            }
            set
            {
                this._maximumVolumeFilter = value;
            }
        }

        private double _minimumBaleFilter;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public double MinimumBaleFilter
        {
            get
            {
                return this._minimumBaleFilter;
            }
            set
            {
                this._minimumBaleFilter = value;
            }
        }

        private double _maximumBaleFilter;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public double MaximumBaleFilter
        {
            get
            {
                return this._maximumBaleFilter;
            }
            set
            {
                this._maximumBaleFilter = value;
            }
        }

        /// <summary>
        /// Unit strings are free text; Utility replaces the mass, volume and bale yield units when
        /// null or empty, but keeps text made only of spaces because it checks length alone.
        /// </summary>
        private string _massYieldUnits;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string MassYieldUnits
        {
            get
            {
                return this._massYieldUnits;
            }
            set
            {
                this._massYieldUnits = value;
            }
        }

        private string _volumeYieldUnits;
		/// <remarks/>
		[System.Xml.Serialization.XmlAttributeAttribute()]
		public string VolumeYieldUnits
		{
			get
			{
				return _volumeYieldUnits;
			}
			set
			{
				_volumeYieldUnits = value;
			}
		}

		private string _baleYieldUnits;
		/// <remarks/>
		[System.Xml.Serialization.XmlAttributeAttribute()]
		public string BaleYieldUnits
		{
			get
			{
				return _baleYieldUnits;
			}
			set
			{
				_baleYieldUnits = value;
			}
		}

		/// <summary>
		/// Elevation bounds follow the same 0.0 rule, so a bound set to an elevation of exactly
		/// zero is reloaded as the default value.
		/// </summary>
		private double _minimumElevationFilter;
		/// <remarks/>
		[System.Xml.Serialization.XmlAttributeAttribute()]
		public double MinimumElevationFilter
		{
			get
			{
				return _minimumElevationFilter;
			}
			set
			{
				_minimumElevationFilter = value;
			}
		}

        private double _maximumElevationFilter;
		/// <remarks/>
		[System.Xml.Serialization.XmlAttributeAttribute()]
		public double MaximumElevationFilter
		{
			get
			{
				return _maximumElevationFilter;
			}
			set
			{
				_maximumElevationFilter = value;
			}
		}


        /// <summary>
        /// Defaulted by Utility when null or empty, like the yield unit strings.
        /// </summary>
        private string _elevationUnits;
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ElevationUnits
        {
            get
            {
                return this._elevationUnits;
            }
            set
            {
                this._elevationUnits = value;
            }
        }

        private string _normalizationProcedure;

        /// <summary>
        /// Having no XmlAttribute, this is written as a child element of Maps with its text as
        /// content; it is free text with no check on load, and Utility does not default it, so it
        /// may be null.
        /// </summary>
        public string NormalizationProcedure
        {
            get
            {
                return _normalizationProcedure;
            }
            set
            {
                this._normalizationProcedure = value;
            }
        }

        /// <summary>
        /// Serialized as a MapsFilters child element and left null when absent, since Utility does
        /// not default it; its backing field is declared further down.
        /// </summary>
        public PreferencesMapsFilter MapsFilters
        {
            get { return _mapsFilter; }
            set { _mapsFilter = value; }
        }

        /// <summary>
        /// Attribute named DrawDirection holding forward or reverse; a missing attribute loads as
        /// forward, the first member.
        /// </summary>
        private PreferencesMapsDrawDirection _drawDirection;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public PreferencesMapsDrawDirection DrawDirection
        {
            get
            {
                return this._drawDirection;
            }
            set
            {
                this._drawDirection = value;
            }
        }

        private PreferencesMapsFilter _mapsFilter;
        /// <summary>
        /// Map filters used by default
        /// Also for a given session 
        /// </summary>
        





        #endregion
    }

    /// <remarks/>
    public class PreferencesMapsFilter
    {
        /// <summary>
        /// All selection lists start null; each serializes as a wrapper element named after its
        /// property with one item element per entry, such as YearsSelected containing Year
        /// elements, and a null list is not written.
        /// </summary>
        private List<int> _years;
        private List<string> _mapTypeFilters;
        private List<int> _fieldOIDFilters;
        private List<int> _clientOIDFilters;
        private List<int> _farmOIDFilters;

        /// <summary>
        /// Stored as the useYearFilter and useFieldFilter attributes; only UseYearFilter is also
        /// changed by a list setter, through YearsSelected.
        /// </summary>
        private bool _useYearFilter;
        private bool _useFieldFilter;

        [System.Xml.Serialization.XmlAttributeAttribute("useYearFilter")]
        public bool UseYearFilter
        {
            get
            {
                return _useYearFilter;
            }
            set
            {
                _useYearFilter = value;
            }
        }

        [System.Xml.Serialization.XmlAttributeAttribute("useFieldFilter")]
        public bool UseFieldFilter
        {
            get
            {
                return _useFieldFilter;
            }
            set
            {
                _useFieldFilter = value;
            }
        }


        /// <summary>
        /// Assigning this list leaves UseFieldFilter unchanged, unlike YearsSelected and the year
        /// filter flag.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("FieldOID")]
        public List<int> FieldOIDSelected
        {
            get
            {
                return _fieldOIDFilters;
            }
            set
            {
                _fieldOIDFilters = value;
            }
        }

        [System.Xml.Serialization.XmlArrayItemAttribute("FarmOID")]
        public List<int> FarmOIDSelected
        {
            get
            {
                return _farmOIDFilters;
            }
            set
            {
                _farmOIDFilters = value;
            }
        }

        [System.Xml.Serialization.XmlArrayItemAttribute("ClientOID")]
        public List<int> ClientOIDSelected
        {
            get
            {
                return _clientOIDFilters;
            }
            set
            {
                _clientOIDFilters = value;
            }
        }

        [System.Xml.Serialization.XmlArrayItemAttribute("MapType")]
        public List<string> MapTypeSelected
        {
            get
            {
                return _mapTypeFilters;
            }
            set
            {
                _mapTypeFilters = value;
            }
        }

        [System.Xml.Serialization.XmlArrayItemAttribute("Year")]
        public List<int> YearsSelected
        {
            get
            {
                return _years;
            }
            set
            {
                // Any non-null list, even an empty one, turns the year filter on, and null turns
                // it off; to store a list with the filter off, set UseYearFilter after assigning
                // YearsSelected.
                UseYearFilter = (value == null) ? false : true;
                _years = value;
            }
        }
    }


    /// <remarks/>
    public class PreferencesParam
    {
        #region Properties

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute("name")]
        public string Name;

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute("value", DataType = "base64Binary")]
        public byte[] Value;

        #endregion
    }


    /// <remarks/>
    public class PreferencesReports
    {
        #region Properties

        /// <summary>
        /// Report flags are written under their property names; since Utility replaces Reports only
        /// when the whole element is missing, absent flags load as false.
        /// </summary>
        private bool _pagingEnabled;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool PagingEnabled
        {
            get { return _pagingEnabled; }
            set { _pagingEnabled = value; }
        }

        private bool _refreshReportPreferences;
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public bool RefreshReportPreferences
        {
            get { return _refreshReportPreferences; }
            set { _refreshReportPreferences = value; }
        }

		/// <summary>
		/// Stored as reportType with the text weightCentric or volumeCentric; an absent attribute
		/// means weightCentric, the first member.
		/// </summary>
		private PreferencesReportType _reportType;
		/// <remarks/>
		[System.Xml.Serialization.XmlAttributeAttribute("reportType")]
		public PreferencesReportType ReportType
		{
			get
			{
				return this._reportType;
			}
			set
			{
				this._reportType = value;
			}
		}

		#endregion
	}

	/// <remarks/>
	public class PreferencesLiveUpdate
	{
		#region Properties

		/// <summary>
		/// Loads as false when the Enabled attribute is missing from a present LiveUpdate element.
		/// </summary>
		private bool _enabled;

		/// <remarks/>
		[System.Xml.Serialization.XmlAttributeAttribute()]
		public bool Enabled
		{
			get { return _enabled; }
			set { _enabled = value; }
		}

		/// <summary>
		/// Kept as text and not parsed here; it stays null when the attribute is absent.
		/// </summary>
		private string _batchFrequency;
		/// <remarks/>
		[System.Xml.Serialization.XmlAttributeAttribute()]
		public string BatchFrequency
		{
			get { return _batchFrequency; }
			set { _batchFrequency = value; }
		}


		#endregion
	}
	
	/// <summary>
	/// Two flags stored as attributes of an ApexMigration element; when that element is missing,
	/// Utility takes the whole object from the embedded defaults, so both flags come from there
	/// rather than loading as false.
	/// </summary>
	public class PreferencesApexMigration
	{
		#region Properties

		private bool _dataUpgradeCompleted;
		/// <remarks/>
		[System.Xml.Serialization.XmlAttributeAttribute()]
		public bool DataUpgradeCompleted
		{
			get { return _dataUpgradeCompleted; }
			set { _dataUpgradeCompleted = value; }
		}
		
		private bool _showUpgradeMessageReminder;
		/// <remarks/>
		[System.Xml.Serialization.XmlAttributeAttribute()]
		public bool ShowUpgradeMessageReminder
		{
			get { return _showUpgradeMessageReminder; }
			set { _showUpgradeMessageReminder = value; }
		}


		#endregion 
	}
	
	/// <summary>
	/// Member names are written verbatim as the areaType text, so a file holding a name no longer
	/// in this enum makes deserialization throw, and Utility's GetPreferences then falls back to
	/// defaults for the entire file; the first member is what a missing attribute yields.
	/// </summary>
	public enum PreferencesMapsAreaType
	{

		/// <remarks/>
		area,

		/// <remarks/>
		fsaArea,

		/// <remarks/>
		machineArea,
	}

	/// <remarks/>
	public enum PreferencesMapsDrawDirection
	{

		/// <remarks/>
		forward,

		/// <remarks/>
		reverse,
	}

	/// <summary>
	/// Matched by name when reading reportType, as with the other enums here, so renaming a member
	/// affects stored files the same way.
	/// </summary>
	public enum PreferencesReportType
	{
		/// <remarks/>
		weightCentric,

		/// <remarks/>
		volumeCentric,
	}

	/// <remarks/>
	public enum PreferencesUnitsType
	{

		/// <remarks/>
		english,

		/// <remarks/>
		metric,
	}

}
