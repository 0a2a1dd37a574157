using System;
using System.IO;
using System.Xml.Serialization;
using System.Collections.Generic;
using System.Globalization;

using RallaRia.UnitSystem;
using RallaRia.RepresentationSystem;
using RallaRia.Exceptions;

namespace RallaRia.Preference
{
	/// <summary>
	/// This class contains all user preferences and automatically notifies its users
	/// of any changes to the preference settings.
	/// </summary>
	public class UserPreferences
	{
		#region Instance Variables -----------------------------------------------------------------

		UnitOfMeasureSystem _unitOfMeasureSystem;
		Utility _preferenceUtility = new Utility();
		Preferences _preferences;

		#endregion

		#region Events -----------------------------------------------------------------------------

		/// <summary>
		/// Event notifies the subscribers that the legacy card location preference has changed.
		/// </summary>
		public event PreferenceEventHandler LegacyCardLocationChanged;

		/// <summary>
		/// Event notifies the subscribers that the new storage card location preference has changed.
		/// </summary>
		public event PreferenceEventHandler GreenStar2CardLocationChanged;

		/// <summary>
		/// Event notifies the subscribers that the archive file location preference has changed.
		/// </summary>
		public event PreferenceEventHandler ArchiveFileLocationChanged;

		/// <summary>
		/// Event notifies the subscribers that the backup file location preference has changed.
		/// </summary>
		public event PreferenceEventHandler BackupFileLocationChanged;

		/// <summary>
		/// Event notifies the subscribers that the logo file path location preference has changed.
		/// </summary>
		public event PreferenceEventHandler LogoFilePathChanged;

		/// <summary>
		/// Event notifies the subscribers that the retired state preference has changed.
		/// </summary>
		public event PreferenceEventHandler RetiredStateChanged;

		/// <summary>
		/// Event notifies the subscribers that the weight centric preference has changed.
		/// </summary>
		public event PreferenceEventHandler WeightCentricChanged;

		/// <summary>
		/// Event notifies the subscribers that the reference data reminder frequency has changed.
		/// </summary>
		public event PreferenceEventHandler RefDataUpdateChanged;

		/// <summary>
		/// Event notifies the subscribers that the unit measurement system has changed.
		/// </summary>
		public event PreferenceEventHandler UnitMeasurementSystemChanged;

		/// <summary>
		/// Event notifies the subscribers that the unload seeding delay has changed.
		/// </summary>
		public event PreferenceEventHandler UnloadSeedingDelayChanged;

		/// <summary>
		/// Event notifies the subscribers that the unload application delay has changed.
		/// </summary>
		public event PreferenceEventHandler UnloadApplicationDelayChanged;

		/// <summary>
		/// Event notifies the subscribers that the unload yield delay has changed.
		/// </summary>
		public event PreferenceEventHandler UnloadYieldDelayChanged;

		/// <summary>
		/// Event notifies the subscribers that the unload moisture delay has changed.
		/// </summary>
		public event PreferenceEventHandler UnloadMoistureDelayChanged;

		/// <summary>
		/// Event notifies the subscribers that the start pass delay has changed.
		/// </summary>
		public event PreferenceEventHandler StartPassDelayChanged;

		/// <summary>
		/// Event notifies the subscribers that the end pass delay has changed.
		/// </summary>
		public event PreferenceEventHandler EndPassDelayChanged;

		/// <summary>
		/// Event notifies the subscribers that the area type has changed.
		/// </summary>
		public event PreferenceEventHandler AreaTypeChanged;

		/// <summary>
		/// Event notifies the subscribers that the reports paging enabled has changed.
		/// </summary>
		public event PreferenceEventHandler ReportsPagingChanged;

		/// <summary>
		/// Event notifies the subscribers that the reports preferences enabled has changed.
		/// </summary>
		public event PreferenceEventHandler ReportsPreferencesChanged;

		/// <summary>
		/// Event notifies the subscribers that the Normalization method for maps has changed.
		/// </summary>
		public event PreferenceEventHandler NormalizationMethodPreferencesChanged;

		/// <summary>
		/// Event notifies the subscribers that the map distance value is changed.
		/// </summary>
		public event PreferenceEventHandler MapDistanceChanged;

		/// <summary>
		/// Event notifies the subscribers that the map draw direction is changed.
		/// </summary>
		public event PreferenceEventHandler MapDrawDirectionChanged;

		#endregion

		#region Constructors/Destructors -----------------------------------------------------------

		/// <summary>
		/// Allocates, initializes and returns a new UserPreferences object using 
		/// the default preference XML.
		/// </summary>
		public UserPreferences()
		{
			// The default constructor reads the preferences from the default location, while the
			// other constructor reads the given path.
			LoadPreferences();
		}

		/// <summary>
		/// Allocates, initializes and returns a new UserPreferences object using 
		/// the given preference XML path.
		/// </summary>
		public UserPreferences(string preferenceXmlPath)
		{
            _preferences = _preferenceUtility.GetPreferences(preferenceXmlPath);
		}

		#endregion

		#region Public Documented Interface --------------------------------------------------------

		/// <summary>
		/// Commits the changes to the user preferences xml.
		/// </summary>
		/// <remarks>Not required to call this method as all state changes are instantly committed to xml.</remarks>
		public void Save()
		{
            _preferenceUtility.SavePreferences(_preferences);
		}

		/// <summary>
		/// Sets the UnitOfMeasureSystem and notifies subscribed handlers.  The domainId must
		/// be a valid UnitOfMeasureSystem domainid.
		/// </summary>
		/// <param name="domainId">a valid UnitOfMeasureSystem domainId</param>
		public void SetUnitOfMeasureSystem(string domainId)
		{
			// The match ignores case, so for example "UMSMETRIC" selects the metric system. The
			// stored enum and the cached system are both changed before the file is saved.
			if(String.Compare(domainId, "umsEnglish", true, CultureInfo.InstalledUICulture) == 0)
			{
				_unitOfMeasureSystem = UnitSystemManager.Instance.UnitOfMeasureSystems["umsEnglish"];
				_preferences.Units.Type = PreferencesUnitsType.english;
			}
			else if(String.Compare(domainId, "umsMetric", true, CultureInfo.InstalledUICulture) == 0)
			{
				_unitOfMeasureSystem = UnitSystemManager.Instance.UnitOfMeasureSystems["umsMetric"];
				_preferences.Units.Type = PreferencesUnitsType.metric;
			}
			else
				ExceptionManager.Throw(new ArgumentException("invalid unit measure system"));


            // The file is written before listeners run, so a handler that reads the file already
            // sees the new unit system.
            _preferenceUtility.SavePreferences(_preferences);


			if(UnitMeasurementSystemChanged != null)
				UnitMeasurementSystemChanged();
		}

		/// <summary>
		/// Returns the current UnitOfMeasureSystem.
		/// </summary>
		public UnitOfMeasureSystem UnitOfMeasureSystem
		{
			get
			{
				// The unit system is cached after the first read. A later SetUnitOfMeasureSystem
				// call replaces the cache directly, so the cache and the stored type stay in step.
				if(_unitOfMeasureSystem == null)
				{
					switch(_preferences.Units.Type)
					{
						case PreferencesUnitsType.english:
							_unitOfMeasureSystem = UnitSystemManager.Instance.UnitOfMeasureSystems["umsEnglish"];
							break;

						case PreferencesUnitsType.metric:
                            _unitOfMeasureSystem = UnitSystemManager.Instance.UnitOfMeasureSystems["umsMetric"];
							break;
							
						default:
							// A stored unit type other than English or metric throws instead of
							// returning a system.
							ExceptionManager.Throw(new ApplicationException("Unexpected preference type"));
							break;
					}
				}

				return _unitOfMeasureSystem;
			}
		}

		/// <summary>
		/// Returns the current preferred report type
		/// </summary>
		public PreferencesReportType ReportType
		{
			get { return _preferences.Reports.ReportType; }

			set
			{
				_preferences.Reports.ReportType = value;
                _preferenceUtility.SavePreferences(_preferences);
				// Changing the report type raises the weight-centric event, so listeners of that
				// event are told about report type changes.
				if(WeightCentricChanged != null)
					WeightCentricChanged();
			}
		}

		/// <summary>
		/// Get or Sets the currently selected logo image file path
		/// </summary>
		public string LogoFilePath
		{
			get { return _preferences.LogoFilePath; }
			
			set
			{
				// A null path is ignored: nothing is stored, saved or raised. An empty string is
				// accepted and stored.
				if(value != null && value.Length >= 0)
				{
					_preferences.LogoFilePath = value;
                    _preferenceUtility.SavePreferences(_preferences);
					
					if(LogoFilePathChanged != null)
						LogoFilePathChanged();
				}
			}
		}

		/// <summary>
		/// Get or sets the archive file location.
		/// </summary>
		public string ArchiveFileLocation
		{
			get { return _preferences.ArchiveFileLocation.Path; }

			set
			{
				_preferences.ArchiveFileLocation.Path = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(ArchiveFileLocationChanged != null)
					ArchiveFileLocationChanged();
			}
		}

		/// <summary>
		/// Gets or sets the storage card location.
		/// </summary>
		public string GreenStar2CardLocation
		{
			get { return _preferences.GreenStar2CardLocation.Path; }

			set
			{
				_preferences.GreenStar2CardLocation.Path = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(GreenStar2CardLocationChanged != null)
					GreenStar2CardLocationChanged();
			}
		}

		/// <summary>
		/// Gets or sets the legacy card location.
		/// </summary>
		public string LegacyCardLocation
		{
			get { return _preferences.LegacyCardLocation.Path; }

			set
			{
				_preferences.LegacyCardLocation.Path = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(LegacyCardLocationChanged != null)
					LegacyCardLocationChanged();
			}
		}

		/// <summary>
		/// Gets or sets the backup file location.
		/// </summary>
		public string BackupFileLocation
		{
			get { return _preferences.NewBackupLocation.Path; }

			set
			{
				_preferences.NewBackupLocation.Path = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(BackupFileLocationChanged != null)
					BackupFileLocationChanged();
			}
		}

		/// <summary>
		/// Gets or sets the value of the ShowRetired property.
		/// </summary>
		public bool ShowRetiredObjects
		{
			get { return _preferences.ShowRetiredObjects; }
			
			set
			{
				_preferences.ShowRetiredObjects = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(RetiredStateChanged != null)
					RetiredStateChanged();
			}
		}

		/// <summary>
		/// Gets or sets the value of the Client RetiredState property.
		/// </summary>
		public bool ClientRetiredState
		{
			get { return _preferences.RetiredStates.Client; }

			set
			{
				_preferences.RetiredStates.Client = value;
                _preferenceUtility.SavePreferences(_preferences);
				
				if(RetiredStateChanged != null)
					RetiredStateChanged();
			}
		}

		/// <summary>
		/// Gets or sets the value of the Farm RetiredState property.
		/// </summary>
		public bool FarmRetiredState
		{
			get { return _preferences.RetiredStates.Farm; }

			set
			{
				_preferences.RetiredStates.Farm = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(RetiredStateChanged != null)
					RetiredStateChanged();
			}
		}

		/// <summary>
		/// Gets or sets the value of the Field RetiredState property.
		/// </summary>
		public bool FieldRetiredState
		{
			get { return _preferences.RetiredStates.Field; }

			set
			{
				_preferences.RetiredStates.Field = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(RetiredStateChanged != null)
					RetiredStateChanged();
			}
		}

		/// <summary>
		/// Gets or sets the value of the Task RetiredState property.
		/// </summary>
		public bool TaskRetiredState
		{
			get { return _preferences.RetiredStates.Task; }

			set
			{
				_preferences.RetiredStates.Task = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(RetiredStateChanged != null)
					RetiredStateChanged();
			}
		}

		/// <summary>
		/// Gets or sets the value of the Crop RetiredState property.
		/// </summary>
		public bool CropRetiredState
		{
			get { return _preferences.RetiredStates.Crop; }

			set
			{
				_preferences.RetiredStates.Crop = value;
                _preferenceUtility.SavePreferences(_preferences);
				
				if(RetiredStateChanged != null)
					RetiredStateChanged();
			}
		}

		/// <summary>
		/// Gets or sets the value of the Variety RetiredState property.
		/// </summary>
		public bool VarietyRetiredState
		{
			get { return _preferences.RetiredStates.Variety; }

			set
			{
				_preferences.RetiredStates.Variety = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(RetiredStateChanged != null)
					RetiredStateChanged();
			}
		}

		/// <summary>
		/// Gets or sets the value of the Fertilizer RetiredState property.
		/// </summary>
		public bool FertilizerRetiredState
		{
			get { return _preferences.RetiredStates.Fertilizer; }

			set
			{
				_preferences.RetiredStates.Fertilizer = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(RetiredStateChanged != null)
					RetiredStateChanged();
			}
		}

		/// <summary>
		/// Gets or sets the value of the Chemical RetiredState property.
		/// </summary>
		public bool ChemicalRetiredState
		{
			get { return _preferences.RetiredStates.Chemical; }

			set
			{
				_preferences.RetiredStates.Chemical = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(RetiredStateChanged != null)
					RetiredStateChanged();
			}
		}
		/// <summary>
		/// Gets or sets the value of the Carrier RetiredState property.
		/// </summary>
		public bool CarrierRetiredState
		{
			get { return _preferences.RetiredStates.Carrier; }

			set
			{
				_preferences.RetiredStates.Carrier = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(RetiredStateChanged != null)
					RetiredStateChanged();
			}
		}
		/// <summary>
		/// Gets or sets the value of the TankMix RetiredState property.
		/// </summary>
		public bool TankMixRetiredState
		{
			get { return _preferences.RetiredStates.TankMix; }

			set
			{
				_preferences.RetiredStates.TankMix = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(RetiredStateChanged != null)
					RetiredStateChanged();
			}
		}

		/// <summary>
		/// Gets or sets the value of the Machine RetiredState property.
		/// </summary>
		public bool MachineRetiredState
		{
			get { return _preferences.RetiredStates.Machine; }

			set
			{
				_preferences.RetiredStates.Machine = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(RetiredStateChanged != null)
					RetiredStateChanged();
			}
		}

		/// <summary>
		/// Gets or sets the value of the Implement RetiredState property.
		/// </summary>
		public bool ImplementRetiredState
		{
			get { return _preferences.RetiredStates.Implement; }

			set
			{
				_preferences.RetiredStates.Implement = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(RetiredStateChanged != null)
					RetiredStateChanged();
			}
		}

		/// <summary>
		/// Gets or sets the value of the Operator RetiredState property.
		/// </summary>
		public bool OperatorRetiredState
		{
			get { return _preferences.RetiredStates.Operator; }

			set
			{
				_preferences.RetiredStates.Operator = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(RetiredStateChanged != null)
					RetiredStateChanged();
			}
		}

		/// <summary>
		/// Gets or sets the value of the Flag RetiredState property.
		/// </summary>
		public bool FlagRetiredState
		{
			get { return _preferences.RetiredStates.Flag; }

			set
			{
				_preferences.RetiredStates.Flag = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(RetiredStateChanged != null)
					RetiredStateChanged();
			}
		}

		/// <summary>
		/// Gets or sets the reference data reminder frequency in days.
		/// </summary>
		public int ReferenceDataReminder
		{
			get { return _preferences.ReferenceDataReminder; }
			
			set
			{
				_preferences.ReferenceDataReminder = value;
				// The next reminder date is set to today plus the chosen number of days. For
				// example, a value of 30 set today puts the reminder 30 days ahead.
				_preferences.ReferenceDataLastReminder = DateTime.Today.AddDays(value);
                _preferenceUtility.SavePreferences(_preferences);

				if(RefDataUpdateChanged != null)
					RefDataUpdateChanged();
			}
		}

		/// <summary>
		/// Gets the date of the last reference data reminder.
		/// </summary>
		public DateTime ReferenceDataLastReminder
		{
			get {return _preferences.ReferenceDataLastReminder;}
		}

		/// <summary>
		/// Gets or sets the value of the Map Area Calculation View property.
		/// </summary>
		public PreferencesMapsAreaType MapAreaType
		{
			get { return _preferences.Maps.AreaType; }

			set
			{
				_preferences.Maps.AreaType = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(AreaTypeChanged != null)
					AreaTypeChanged();
			}
		}

		/// <summary>
		/// Gets or sets whether or not the platform should use pass delays when
		/// converting raw logs to spatial logs.
		/// </summary>
		public bool FileProcessUsePassDelays
		{
			get { return _preferences.FileProcessing.PassDelays.UsePassDelays; }

			set
			{
				// No change event is raised for this setting; it is only saved.
				_preferences.FileProcessing.PassDelays.UsePassDelays = value;
                _preferenceUtility.SavePreferences(_preferences);
			}
		}

		/// <summary>
		/// Gets or sets the Start Pass Delay in the file processor.
		/// </summary>
		public int FileProcessStartPassDelay
		{
			get { return _preferences.FileProcessing.PassDelays.Start; }

			set
			{
				_preferences.FileProcessing.PassDelays.Start = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(StartPassDelayChanged != null)
					StartPassDelayChanged();
			}
		}

		/// <summary>
		/// Gets or sets the End Pass Delay in the file processor.
		/// </summary>
		public int FileProcessEndPassDelay
		{
			get { return _preferences.FileProcessing.PassDelays.End; }

			set
			{
				_preferences.FileProcessing.PassDelays.End = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(EndPassDelayChanged != null)
					EndPassDelayChanged();
			}
		}

		/// <summary>
		/// Gets or sets whether or not the platform should use operation delays when 
		/// converting raw logs to spatial logs.
		/// </summary>
		public bool FileProcessUseOperationDelays
		{
			get { return _preferences.FileProcessing.UnloadDelays.UseOperationDelays; }

			set
			{
				// No change event is raised for this setting; it is only saved.
				_preferences.FileProcessing.UnloadDelays.UseOperationDelays = value;
                _preferenceUtility.SavePreferences(_preferences);
			}
		}

		/// <summary>
		/// Gets or sets the Unload Seeding Delay in the file processor.
		/// </summary>
		public double FileProcessUnloadSeedingDelay
		{
			get { return _preferences.FileProcessing.UnloadDelays.Seeding; }

			set
			{
				_preferences.FileProcessing.UnloadDelays.Seeding = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(UnloadSeedingDelayChanged != null)
					UnloadSeedingDelayChanged();
			}
		}

		/// <summary>
		/// Gets or sets the Unload Application Delay in the file processor.
		/// </summary>
		public double FileProcessUnloadApplicationDelay
		{
			get { return _preferences.FileProcessing.UnloadDelays.Application; }

			set
			{
				_preferences.FileProcessing.UnloadDelays.Application = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(UnloadApplicationDelayChanged != null)
					UnloadApplicationDelayChanged();
			}
		}

		/// <summary>
		/// Gets or sets the Unload Yield Delay in the file processor.
		/// </summary>
		public double FileProcessUnloadYieldDelay
		{
			get { return _preferences.FileProcessing.UnloadDelays.Yield; }

			set
			{
				_preferences.FileProcessing.UnloadDelays.Yield = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(UnloadYieldDelayChanged != null)
					UnloadYieldDelayChanged();
			}
		}

		/// <summary>
		/// Gets or sets the Unload Moisture Delay in the file processor.
		/// </summary>
		public double FileProcessUnloadMoistureDelay
		{
			get { return _preferences.FileProcessing.UnloadDelays.Moisture; }

			set
			{
				_preferences.FileProcessing.UnloadDelays.Moisture = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(UnloadMoistureDelayChanged != null)
					UnloadMoistureDelayChanged();
			}
		}

		/// <summary>
		/// Gets or sets whether or not report paging is enabled.
		/// </summary>
		public bool ReportsPagingEnabled
		{
			get { return _preferences.Reports.PagingEnabled; }

			set
			{
				_preferences.Reports.PagingEnabled = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(ReportsPagingChanged != null)
					ReportsPagingChanged();
			}
		}

		/// <summary>
		/// Gets or sets whether or not the reports preferences have changed.
		/// </summary>
		public bool RefreshReportPreferences
		{
			get { return _preferences.Reports.RefreshReportPreferences; }

			set
			{
				_preferences.Reports.RefreshReportPreferences = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(ReportsPreferencesChanged != null)
					ReportsPreferencesChanged();
			}
		}

		/// <summary>
		/// Gets user preferred map distance value
		/// </summary>
		public VariableNumber MapDistance
		{
			get
			{
				// The distance unit is looked up by the stored unit name each time, so the
				// returned number always follows the saved unit.
				UnitOfMeasure unit = UnitSystemManager.Instance.UnitOfMeasures[_preferences.Maps.DistanceUnits];
				return new VariableNumber(180,unit,_preferences.Maps.Distance);
			}
		}

		public PreferencesMapsDrawDirection MapDrawDirection
		{
			get { return _preferences.Maps.DrawDirection; }

			set
			{
				_preferences.Maps.DrawDirection = value;
                _preferenceUtility.SavePreferences(_preferences);

				if(MapDrawDirectionChanged != null)
					MapDrawDirectionChanged();
			}
		}

		/// <summary>
		/// Gets or Sets Reduce Points 
		/// </summary>
		public bool ReducePoints
		{
			get { return _preferences.Maps.ReducePoints; }

			set
			{
				// No change event is raised for this setting; it is only saved.
				_preferences.Maps.ReducePoints = value;
                _preferenceUtility.SavePreferences(_preferences);
			}
		}

		public VariableNumber ClientMergeValue
		{
			get
			{
				return new VariableNumber(180,MergeUnits,_preferences.Maps.ClientMergeValue);
			}
			set
			{
				// The incoming value is converted to the configured merge units before it is
				// stored, so the file always holds merge values in those units whatever unit the
				// caller used.
				BaseNumber newValue = new BaseNumber(value.SourceValue,value.SourceUnitOfMeasure);
				newValue.TargetUnitOfMeasure = MergeUnits;
				_preferences.Maps.ClientMergeValue = newValue.TargetValue;
                _preferenceUtility.SavePreferences(_preferences);
			}
		}

		public VariableNumber FarmMergeValue
		{
			get
			{
				return new VariableNumber(180,MergeUnits,_preferences.Maps.FarmMergeValue);
			}
			set
			{
				// As with the client merge value, the value is stored converted to the merge
				// units.
				BaseNumber newValue = new BaseNumber(value.SourceValue,value.SourceUnitOfMeasure);
				newValue.TargetUnitOfMeasure = MergeUnits;
				_preferences.Maps.FarmMergeValue = newValue.TargetValue;
                _preferenceUtility.SavePreferences(_preferences);
			}
		}

		public VariableNumber FieldMergeValue
		{
			get
			{
				return new VariableNumber(180,MergeUnits,_preferences.Maps.FieldMergeValue);
			}
			set
			{
				// As with the client merge value, the value is stored converted to the merge
				// units.
				BaseNumber newValue = new BaseNumber(value.SourceValue,value.SourceUnitOfMeasure);
				newValue.TargetUnitOfMeasure = MergeUnits;
				_preferences.Maps.FieldMergeValue = newValue.TargetValue;
                _preferenceUtility.SavePreferences(_preferences);
			}
		}

		public UnitOfMeasure MergeUnits
		{
			get 
			{ 
				return UnitSystemManager.Instance.UnitOfMeasures[_preferences.Maps.MergeUnits];
			}
		}

		/// <summary>
		/// Gets or Sets Normalization Procedure
		/// </summary>
		public JDNormalizationMethod NormalizationProcedure
		{
			get 
			{
				try
				{
					// The stored text is parsed without regard to case. An unknown or missing name
					// falls back to StandardNormal instead of throwing.
					return (JDNormalizationMethod)Enum.Parse(typeof(JDNormalizationMethod), _preferences.Maps.NormalizationProcedure, true);	
				}
				catch
				{
					return JDNormalizationMethod.StandardNormal;
				}
			}
			
			set 
			{
				// The method is stored by its enum name, which the getter parses back.
				_preferences.Maps.NormalizationProcedure = value.ToString();
                _preferenceUtility.SavePreferences(_preferences);

				if(NormalizationMethodPreferencesChanged != null)
					NormalizationMethodPreferencesChanged();
			}
		}

		/// <summary>
		///Sets or Gets Minimum Mass Filter
		/// </summary>
		public BaseNumber MinimumMassFilter
		{
			get {	return new BaseNumber(_preferences.Maps.MinimumMassFilter,MassYieldUnits); }
	  
			set
			{
				// A null or empty number resets the minimum to zero, but this branch does not save
				// the file, so the reset reaches disk only with the next save.
				if (value == null || value.IsNull) 
					_preferences.Maps.MinimumMassFilter = 0.0;
				else
				{
					// A clone is converted so that the caller's number keeps its own target unit.
					// The stored value is in the configured mass yield units.
					BaseNumber newValue = (BaseNumber)value.Clone();
					newValue.TargetUnitOfMeasure = MassYieldUnits;
					_preferences.Maps.MinimumMassFilter = newValue.TargetValue;
                    _preferenceUtility.SavePreferences(_preferences);
				}
			}
		}
		/// <summary>
		///Sets or Gets Maximum Mass Filter
		/// </summary>
		public BaseNumber MaximumMassFilter
		{
			get 
			{
				// A maximum that is not above the minimum reads as an empty number. For example, a
				// minimum of 10 with a maximum of 0, the reset value, reports no upper limit.
				if(_preferences.Maps.MaximumMassFilter <= _preferences.Maps.MinimumMassFilter)
					return new BaseNumber();
				else
					return new BaseNumber(_preferences.Maps.MaximumMassFilter,MassYieldUnits); 
			}
	  
			set
			{
				// A null or empty number resets the maximum to zero, which then reads as no upper
				// limit, but this branch does not save the file.
				if (value == null || value.IsNull) 
					_preferences.Maps.MaximumMassFilter = 0.0;
				else
				{
					BaseNumber newValue = (BaseNumber)value.Clone();
					newValue.TargetUnitOfMeasure = MassYieldUnits;
					_preferences.Maps.MaximumMassFilter = newValue.TargetValue;
                    _preferenceUtility.SavePreferences(_preferences);
				}
			}
		}

		public UnitOfMeasure MassYieldUnits
		{ get { return UnitSystemManager.Instance.UnitOfMeasures[_preferences.Maps.MassYieldUnits]; } }

		/// <summary>
		///Sets or Gets Minimum Volume Filter
		/// </summary>
		public BaseNumber MinimumVolumeFilter
		{
			get {	return new BaseNumber(_preferences.Maps.MinimumVolumeFilter,VolumeYieldUnits); }
	  
			set
			{
				// A null or empty number resets the minimum to zero without saving; other values
				// are stored in the volume yield units.
				if (value == null || value.IsNull) 
					_preferences.Maps.MinimumVolumeFilter = 0.0;
				else
				{
					BaseNumber newValue = (BaseNumber)value.Clone();
					newValue.TargetUnitOfMeasure = VolumeYieldUnits;
					_preferences.Maps.MinimumVolumeFilter = newValue.TargetValue;
                    _preferenceUtility.SavePreferences(_preferences);
				}
			}
		}
		/// <summary>
		///Sets or Gets Maximum Volume Filter
		/// </summary>
		public BaseNumber MaximumVolumeFilter
		{
			get 
			{
				// A maximum that is not above the minimum reads as an empty number, meaning no
				// upper limit.
				if(_preferences.Maps.MaximumVolumeFilter <= _preferences.Maps.MinimumVolumeFilter)
					return new BaseNumber();
				else
					return new BaseNumber(_preferences.Maps.MaximumVolumeFilter,VolumeYieldUnits); 
			}
	  
			set
			{
				// A null or empty number resets the maximum to zero without saving; other values
				// are converted to the volume yield units.
				if (value == null || value.IsNull) 
					_preferences.Maps.MaximumVolumeFilter = 0.0;
				else
				{
					BaseNumber newValue = (BaseNumber)value.Clone();
					newValue.TargetUnitOfMeasure = VolumeYieldUnits;
					_preferences.Maps.MaximumVolumeFilter = newValue.TargetValue;
                    _preferenceUtility.SavePreferences(_preferences);
				}
			}
		}

		public UnitOfMeasure VolumeYieldUnits
		{ get { return UnitSystemManager.Instance.UnitOfMeasures[_preferences.Maps.VolumeYieldUnits]; } }

		/// <summary>
		///Sets or Gets Minimum Bale Filter
		/// </summary>
		public BaseNumber MinimumBaleFilter
		{
			get {	return new BaseNumber(_preferences.Maps.MinimumBaleFilter,BaleYieldUnits); }
	  
			set
			{
				// A null or empty number resets the minimum to zero without saving; other values
				// are stored in the bale yield units.
				if (value == null || value.IsNull) 
					_preferences.Maps.MinimumBaleFilter = 0.0;
				else
				{
					BaseNumber newValue = (BaseNumber)value.Clone();
					newValue.TargetUnitOfMeasure = BaleYieldUnits;
					_preferences.Maps.MinimumBaleFilter = newValue.TargetValue;
                    _preferenceUtility.SavePreferences(_preferences);
				}
			}
		}
		/// <summary>
		///Sets or Gets Maximum Bale Filter
		/// </summary>
		public BaseNumber MaximumBaleFilter
		{
			get 
			{
				// A maximum that is not above the minimum reads as an empty number, meaning no
				// upper limit.
				if(_preferences.Maps.MaximumBaleFilter <= _preferences.Maps.MinimumBaleFilter)
					return new BaseNumber();
				else
					return new BaseNumber(_preferences.Maps.MaximumBaleFilter,BaleYieldUnits); 
			}
	  
			set
			{
				// A null or empty number resets the maximum to zero without saving; other values
				// are converted to the bale yield units.
				if (value == null || value.IsNull) 
					_preferences.Maps.MaximumBaleFilter = 0.0;
				else
				{
					BaseNumber newValue = (BaseNumber)value.Clone();
					newValue.TargetUnitOfMeasure = BaleYieldUnits;
					_preferences.Maps.MaximumBaleFilter = newValue.TargetValue;
                    _preferenceUtility.SavePreferences(_preferences);
				}
			}
		}

		public UnitOfMeasure BaleYieldUnits
		{ get { return UnitSystemManager.Instance.UnitOfMeasures[_preferences.Maps.BaleYieldUnits]; } }

		/// <summary>
		///Sets or Gets Minimum Elevation Filter
		/// </summary>
		public BaseNumber MinimumElevationFilter
		{
			get {	return new BaseNumber(_preferences.Maps.MinimumElevationFilter,ElevationUnits); }
	  
			set
			{
				if (value == null || value.IsNull) 
					_preferences.Maps.MinimumElevationFilter = 0.0;
				else
				{
					// A fresh number is built from the source value and unit, so the caller's
					// object is not changed when converting to the elevation units.
					BaseNumber newValue = new BaseNumber(value.SourceValue, value.SourceUnitOfMeasure);
					newValue.TargetUnitOfMeasure = ElevationUnits;
					_preferences.Maps.MinimumElevationFilter = newValue.TargetValue;
                    _preferenceUtility.SavePreferences(_preferences);
				}
			}
		}
		/// <summary>
		///Sets or Gets Maximum Elevation Filter
		/// </summary>
		public BaseNumber MaximumElevationFilter
		{
			get 
			{
				// A maximum that is not above the minimum reads as an empty number, meaning no
				// upper limit.
				if(_preferences.Maps.MaximumElevationFilter <= _preferences.Maps.MinimumElevationFilter)
					return new BaseNumber();
				else
					return new BaseNumber(_preferences.Maps.MaximumElevationFilter,ElevationUnits); 
			}
	  
			set
			{
				// A null or empty number resets the maximum to zero without saving; other values
				// are stored in the elevation units.
				if (value == null || value.IsNull) 
					_preferences.Maps.MaximumElevationFilter = 0.0;
				else
				{
					BaseNumber newValue = new BaseNumber(value.SourceValue, value.SourceUnitOfMeasure);
					newValue.TargetUnitOfMeasure = ElevationUnits;
					_preferences.Maps.MaximumElevationFilter = newValue.TargetValue;
                    _preferenceUtility.SavePreferences(_preferences);
				}
			}
		}

		public UnitOfMeasure ElevationUnits
		{ get { return UnitSystemManager.Instance.UnitOfMeasures[_preferences.Maps.ElevationUnits]; } }

		/// <summary>
		///Sets or Gets Point Count Filter
		/// </summary>
		public int PointsCount
		{
			get {	return _preferences.Maps.PointsCount; }

			set
			{
				_preferences.Maps.PointsCount = value;
                _preferenceUtility.SavePreferences(_preferences);
			}
		}

		public bool LiveUpdateEnabled
		{
			get { return _preferences.LiveUpdate.Enabled; }
			set
			{
				_preferences.LiveUpdate.Enabled = value;
                _preferenceUtility.SavePreferences(_preferences);
			}
		}

		public string LiveUpdateBatchFrequency
		{
			get { return _preferences.LiveUpdate.BatchFrequency; }
			set
			{
				_preferences.LiveUpdate.BatchFrequency = value;
                _preferenceUtility.SavePreferences(_preferences);
			}
		}

		public bool ApexDataMigrationCompleted
		{
			get { return _preferences.ApexMigration.DataUpgradeCompleted; }
			set 
			{
				_preferences.ApexMigration.DataUpgradeCompleted = value;
                _preferenceUtility.SavePreferences(_preferences);
			}
		}

		public bool ApexDataMigrationMessageReminder
		{
			get { return _preferences.ApexMigration.ShowUpgradeMessageReminder; }
			set 
			{
				_preferences.ApexMigration.ShowUpgradeMessageReminder = value;
                _preferenceUtility.SavePreferences(_preferences);
			}
		}
		/// <summary>
		/// Gets or Sets selected map types in map filter
		/// </summary>
		public List<string> MapTypesSelectedInMapFiliter
		{
			get
			{
				// Returns null when no filter section exists yet. Otherwise the stored list itself
				// is returned, so changes to it reach the file only with a later save.
				if(_preferences.Maps.MapsFilters != null)
					return _preferences.Maps.MapsFilters.MapTypeSelected;
				else
					return null;
			}
			set
			{
				// The filter section is created when first needed. These setters do not save the
				// file; the change is written by Save or by the next setter that saves.
				if(_preferences.Maps.MapsFilters == null)
					_preferences.Maps.MapsFilters = new PreferencesMapsFilter();

				_preferences.Maps.MapsFilters.MapTypeSelected = value;
			}
		}
		/// <summary>
		/// Gets or Sets selected Years in map filter
		/// </summary>
		public List<int> YearsSelectedInMapFiliter
		{
			get
			{
				if(_preferences.Maps.MapsFilters != null)
					return _preferences.Maps.MapsFilters.YearsSelected;
				else
					return null;
			}
			set
			{
				if(_preferences.Maps.MapsFilters == null)
					_preferences.Maps.MapsFilters = new PreferencesMapsFilter();

				_preferences.Maps.MapsFilters.YearsSelected = value;
			}
		}

		/// <summary>
		/// Gets or Sets selected FieldOIDs in map filter
		/// </summary>
		public List<int> FieldOIDSelectedInMapFiliter
		{
			get
			{
				if(_preferences.Maps.MapsFilters != null)
					return _preferences.Maps.MapsFilters.FieldOIDSelected;
				else
					return null;
			}
			set
			{
				if(_preferences.Maps.MapsFilters == null)
					_preferences.Maps.MapsFilters = new PreferencesMapsFilter();

				_preferences.Maps.MapsFilters.FieldOIDSelected = value;
			}
		}

		/// <summary>
		/// Gets or Sets selected FarmOIDs in map filter
		/// </summary>
		public List<int> FarmOIDSelectedInMapFiliter
		{
			get
			{
				if(_preferences.Maps.MapsFilters != null)
					return _preferences.Maps.MapsFilters.FarmOIDSelected;
				else
					return null;
			}
			set
			{
				if(_preferences.Maps.MapsFilters == null)
					_preferences.Maps.MapsFilters = new PreferencesMapsFilter();

				_preferences.Maps.MapsFilters.FarmOIDSelected = value;
			}
		}

		/// <summary>
		/// Gets or Sets selected ClientOIDs in map filter
		/// </summary>
		public List<int> ClientOIDSelectedInMapFiliter
		{
			get
			{
				if(_preferences.Maps.MapsFilters != null)
					return _preferences.Maps.MapsFilters.ClientOIDSelected;
				else
					return null;
			}
			set
			{
				if(_preferences.Maps.MapsFilters == null)
					_preferences.Maps.MapsFilters = new PreferencesMapsFilter();

				_preferences.Maps.MapsFilters.ClientOIDSelected = value;
			}
		}

		/// <summary>
		/// Show Only this year maps in filter mode
		/// </summary>
		public bool UseYearFilter
		{
			get
			{
				// Reads as false when no filter section exists yet.
				if(_preferences.Maps.MapsFilters != null)
					return _preferences.Maps.MapsFilters.UseYearFilter;
				else
					return false;
			}
			set
			{
				// Creates the filter section when needed; the flag is not saved until a later
				// save.
				if(_preferences.Maps.MapsFilters == null)
					_preferences.Maps.MapsFilters = new PreferencesMapsFilter();

				_preferences.Maps.MapsFilters.UseYearFilter = value;
			}
		}

		/// <summary>
		/// Gets or Sets Use Only Selected Fields Maps
		/// </summary>
		public bool UseFieldFilter
		{
			get
			{
				if(_preferences.Maps.MapsFilters != null)
					return _preferences.Maps.MapsFilters.UseFieldFilter;
				else
					return false;
			}
			set
			{
				if(_preferences.Maps.MapsFilters == null)
					_preferences.Maps.MapsFilters = new PreferencesMapsFilter();

				_preferences.Maps.MapsFilters.UseFieldFilter = value;
			}
		}

		#endregion

		#region Public -----------------------------------------------------------------------------

		/// <summary>
		/// Adds a key/value pair to the preferences param storage.  If the key already exists this 
		/// method will throw an exception.
		/// </summary>
		/// <remarks>The value must be serializable</remarks>
		/// <param name="key">unique key used to store the value</param>
		/// <param name="value">a serializable object</param>
        public void Add(string key, object value)
        {
            // The serialized file may have no Params element at all, so an empty array is created
            // first; the length arithmetic below needs a non-null array.
            if (_preferences.Params == null)
            {
                _preferences.Params = new PreferencesParam[0];
            }

            // Duplicate names are refused: adding an existing key throws instead of replacing it,
            // so callers must Remove first to change a value.
            if (!ParamKeyContains(key))
            {

                // The array grows by exactly one slot; the old entries are copied across in order
                // and the new pair goes last. For example, three stored pairs give a four-slot
                // array with the new key at index 3.
                PreferencesParam[] userParams = new PreferencesParam[_preferences.Params.Length + 1];

                for (int i = 0; i < _preferences.Params.Length; i++)
                {
                    userParams[i] = _preferences.Params[i];
                }

                userParams[userParams.Length - 1] = new PreferencesParam();
                userParams[userParams.Length - 1].Name = key;
                // The value is stored in its byte form, so it must be serializable by the utility;
                // a failure here leaves Params unchanged because the new array has not been
                // assigned yet.
                userParams[userParams.Length - 1].Value = _preferenceUtility.ObjectToByteArray(value);

                _preferences.Params = userParams;

                // The new array is assigned before saving so that the file written holds the added
                // pair.
                SaveState();
            }
            else
            {
                ExceptionManager.Throw(new Exception("key already exists"));
            }
        }


		/// <summary>
		/// Retrieves a value for a given key from the preference param storage.
		/// </summary>
		/// <param name="key">unique key used to store the value</param>
		/// <returns>value for a given key</returns>
		public object Retrieve(string key)
		{
			// The value stays null when the key is missing, so a null result cannot tell a missing
			// key apart from a stored null.
			object returnValue;
			
			ParamKeyContains(key, out returnValue);

			return returnValue;
		}

		/// <summary>
		/// Remove a key/value pair from the preferences param storage.
		/// </summary>
		/// <param name="key">unique key used to store the value</param>
		public void Remove(string key)
		{
            // Removing a key that is not present does nothing and does not save.
            if (ParamKeyContains(key))
            {
                // The check above guarantees a match, so the loop below always overwrites this
                // index before it is used.
                int identifiedEntry = 0;

                for (var i = 0; i < _preferences.Params.Length; i++)
                {
                    // Only the first entry with a matching name is dropped; any later duplicate
                    // stays.
                    if (String.Compare(_preferences.Params[i].Name, key, false, CultureInfo.CurrentCulture) == 0)
                    {
                        identifiedEntry = i;
                        break;
                    }
                }

                // Shrinks by one slot; for example, four pairs with the match at index 1 leave
                // pairs 0, 2 and 3 in that order.
                PreferencesParam[] userParams = new PreferencesParam[_preferences.Params.Length - 1];

                int j = 0;
                for (var i = 0; i < _preferences.Params.Length; i++)
                {
                    // Skips the matched entry while j packs the remaining entries without gaps.
                    if (identifiedEntry == i) continue;
                    userParams[j] = _preferences.Params[i];
                    j++;
                }

                _preferences.Params = userParams;

                SaveState();
            }
        }

        /// <summary>
        /// Loads the preferences from the default location if they are not loaded yet.
        /// </summary>
        /// <returns>the preferences</returns>
        private Preferences LoadPreferences()
        {
            // Loading happens only once; an object already loaded is kept, so later calls do not
            // re-read the file.
            if (_preferences == null)
            {
                _preferences = _preferenceUtility.GetPreferences();
            }

            return _preferences;
        }

        /// <summary>
        /// Commits the changes to the user preferences xml.
        /// </summary>
        private void SaveState()
        {
            _preferenceUtility.SavePreferences(_preferences);
        }

#region utilities -----------------------------------------------------------------------------

        /// <summary>
        /// Looks up a named extra value and returns it already turned back from its stored byte
        /// form; value stays null when the key is absent. Names are compared with case sensitivity
        /// under the current culture, while the single-argument overload uses the invariant
        /// culture, so both must agree on a key for Add, Retrieve and Remove to see the same entry.
        /// </summary>
        private bool ParamKeyContains(string key, out object value)
        {
            bool containsKey = false;
            value = null;

            if ((_preferences.Params != null) && (_preferences.Params.Length > 0))
            {
                foreach (var entry in _preferences.Params)
                {
                    if (String.Compare(entry.Name, key, false, CultureInfo.CurrentCulture) == 0)
                    {
                        // Only the first entry whose name matches is read; the loop stops there.
                        value = _preferenceUtility.ByteArrayToOjbect(entry.Value);
                        containsKey = true;
                        break;
                    }
                }
            }

            return containsKey;
        }

        /// <summary>
        /// Only tests for the presence of a key, without turning any stored bytes back into an
        /// object. A null or empty Params array counts as not containing the key.
        /// </summary>
        private bool ParamKeyContains(string key)
        {
            bool containsKey = false;

            if ((_preferences.Params != null) && (_preferences.Params.Length > 0))
            {
                foreach (var entry in _preferences.Params)
                {
                    if (String.Compare(entry.Name, key, false, CultureInfo.InvariantCulture) == 0)
                    {
                        containsKey = true;
                        break;
                    }
                }
            }

            return containsKey;
        }

        #endregion

        #endregion
    }
}
