using System;
using System.IO;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Runtime.Serialization.Formatters.Binary;
using System.Xml;
using System.Xml.Serialization;
using RallaRia.RepresentationSystem;
using RallaRia.Exceptions;

namespace RallaRia.Preference
{
	public class Utility
	{
		private static readonly string _prefFileName = "Preferences2.xml";
		private readonly string _xmlResx = string.Format("RallaRia.Preferences.{0}", _prefFileName);
        public Preferences GetPreferences(string preferenceXmlPath)
		{
			Preferences preferences = null;

			try
			{
				preferences = GetUserPreferences(preferenceXmlPath);
			}
			catch
			{
				// Sometimes we fail to find an existing preferences file
				// or are otherwise unable to reconstitute the contents of that
				// file into a Preferences object. In these cases we simply return 
				// null so that we substitute default values rather than throwing.
				preferences = null;
			}

			return SetMissingPropertyToDefault(preferences);
		}

		public Preferences GetPreferences()
		{
			Preferences preferences = null;
			try
			{
				preferences = GetUserPreferences();
			}
			catch
			{
				// Sometimes we fail to find an existing preferences file
				// or are otherwise unable to reconstitute the contents of that
				// file into a Preferences object. In these cases we simply return 
				// null so that we substitute default values rather than throwing.
				preferences = null;
			}

			return SetMissingPropertyToDefault(preferences);
		}

		public void SavePreferences(Preferences preferences)
		{
			const string Match = @"\d*\.\d*\.\d*\.\d*";
			string path = Regex.Replace(Application.LocalUserAppDataPath, Match, string.Empty);
			string fullPrefFilePath = System.IO.Path.Combine(path, _prefFileName);
			
			if (File.Exists(fullPrefFilePath)) // delete and rewrite the file each time.
			{
				File.Delete(fullPrefFilePath);
			}
	
			XmlSerializer serializer = new XmlSerializer(typeof(Preferences));
			XmlTextWriter writer = new XmlTextWriter(fullPrefFilePath, System.Text.Encoding.UTF8);

			try
			{
				serializer.Serialize(writer, preferences);
			}
			finally
			{
				writer.Close();
			}
		}

		/// <summary>
		/// Returns the binary serialized data of the given object parameter
		/// </summary>
		/// <param name="obj">A serializable framework object</param>
		/// <returns>Serizalized version of the object</returns>
		public byte[] ObjectToByteArray(object obj)
		{
			byte[] data;
			MemoryStream memoryStream = new MemoryStream();
			BinaryFormatter binaryFormatter = new BinaryFormatter();
			
			try
			{
				binaryFormatter.Serialize(memoryStream, obj);
				data = memoryStream.ToArray();
			}
			finally
			{
				memoryStream.Close();
			}
			return data;
		}

		/// <summary>
		/// Returns an object based on the given serialized byte array parameter
		/// </summary>
		/// <param name="Buffer">Byte array of a serialized framework object</param>
		/// <returns>Deserialized version of the object</returns>
		public object ByteArrayToOjbect(byte[] Buffer)
		{
			object obj;
			BinaryFormatter binaryFormatter = new BinaryFormatter();
			MemoryStream memoryStream = null;
			try
			{
				memoryStream = new MemoryStream(Buffer);
				obj = binaryFormatter.Deserialize(memoryStream);
			}
			finally
			{
				if (memoryStream != null)
					memoryStream.Close();
			}
			return obj;
		}

		/// <summary>
		/// Resets all define unknown properties to default
		/// </summary>
		/// <param name="preference">Preferences to validate completeness</param>
		/// <returns>Preferences with any missing detail defaulted</returns>
		
		private Preferences SetMissingPropertyToDefault(Preferences preference)
		{
			Preferences preferenceDefaults = GetDefaultPreferences();

            

			if (null == preference)
			{
				preference = preferenceDefaults;
			}

			if (null == (preference.FileProcessing))
			{
				preference.FileProcessing = preferenceDefaults.FileProcessing;
			}

			if (null == preference.LogoFilePath)
			{
				preference.LogoFilePath = preferenceDefaults.LogoFilePath;
			}
			
			if (null == preference.Maps)
			{
				preference.Maps = preferenceDefaults.Maps;
			}
			
            if (0.0 == preference.Maps.Distance)
			{
                preference.Maps.Distance = preferenceDefaults.Maps.Distance;
			}

            if (null == preference.Maps.DistanceUnits || 0 == preference.Maps.DistanceUnits.Length)
			{
                preference.Maps.DistanceUnits = preferenceDefaults.Maps.DistanceUnits;
			}

			if (null == (preference.Params))
			{
				preference.Params = preferenceDefaults.Params;
			}

			if (null == (preference.RetiredStates))
			{
				preference.RetiredStates = preferenceDefaults.RetiredStates;
			}

			if (null == (preference.Units))
			{
				preference.Units = preferenceDefaults.Units;
			}

            if (null == (preference.BackupLocation))
            {
                preference.BackupLocation = preferenceDefaults.BackupLocation;
            }

            if (null == (preference.NewBackupLocation))
            {
            	preference.NewBackupLocation = preferenceDefaults.NewBackupLocation;
            }
            
            if (null == (preference.ArchiveFileLocation))
            {
            	preference.ArchiveFileLocation = preferenceDefaults.ArchiveFileLocation;
            }

            if (null == preference.GreenStar2CardLocation)
            {
            	preference.GreenStar2CardLocation = preferenceDefaults.GreenStar2CardLocation;
            }
            
            if (null == preference.LegacyCardLocation)
            {
            	preference.LegacyCardLocation = preferenceDefaults.LegacyCardLocation;
            }

			// This is to support operator defined reporting parameters.
			if (null == preference.Reports)
			{
				preference.Reports = preferenceDefaults.Reports;
			}
			// to support live update.
			if (null == preference.LiveUpdate)
			{
				preference.LiveUpdate = preferenceDefaults.LiveUpdate;
			}
			
			if(null==preference.ApexMigration)
			{
				preference.ApexMigration=preferenceDefaults.ApexMigration;
			}
			
			if (0.0 == preference.Maps.ClientMergeValue)
			{
                preference.Maps.ClientMergeValue = preferenceDefaults.Maps.ClientMergeValue;
			}
			
			// Similar handling for others
			if (0.0 == preference.Maps.FarmMergeValue)
			{
                preference.Maps.FarmMergeValue = preferenceDefaults.Maps.FarmMergeValue;
			}
			
			// Similar handling for others
			if (0.0 == preference.Maps.FieldMergeValue)
			{
                preference.Maps.FieldMergeValue = preferenceDefaults.Maps.FieldMergeValue;
			}

			if (null == preference.Maps.MergeUnits || 0 == preference.Maps.MergeUnits.Length)
			{
			    preference.Maps.MergeUnits = preferenceDefaults.Maps.MergeUnits;
			}

			// Similar handling for others
			if (0.0 == preference.Maps.MaximumMassFilter)
			{
				preference.Maps.MaximumMassFilter = preferenceDefaults.Maps.MaximumMassFilter;
			}
			
			// Similar handling for others
			if (0.0 == preference.Maps.MaximumVolumeFilter)
			{
                preference.Maps.MaximumVolumeFilter = preferenceDefaults.Maps.MaximumVolumeFilter;
			}
			
			// Similar handling for others
			if (0.0 == preference.Maps.MaximumBaleFilter)
			{
                preference.Maps.MaximumBaleFilter = preferenceDefaults.Maps.MaximumBaleFilter;
			}

			// Similar handling for others
			if (0.0 == preference.Maps.MinimumMassFilter)
			{
                preference.Maps.MinimumMassFilter = preferenceDefaults.Maps.MinimumMassFilter;
			}
			
			// Similar handling for others
			if (0.0 == preference.Maps.MinimumVolumeFilter)
			{
                preference.Maps.MinimumVolumeFilter = preferenceDefaults.Maps.MinimumVolumeFilter;
			}
			
			// Similar handling for others
            if (0.0 == preference.Maps.MinimumBaleFilter)
			{
                preference.Maps.MinimumBaleFilter = preferenceDefaults.Maps.MinimumBaleFilter;
			}
			
			
			if (null == preference.Maps.MassYieldUnits || 0 == preference.Maps.MassYieldUnits.Length)
			{
			    preference.Maps.MassYieldUnits = preferenceDefaults.Maps.MassYieldUnits;
			}

			if (null == preference.Maps.VolumeYieldUnits || 0 == preference.Maps.VolumeYieldUnits.Length)
			{
			    preference.Maps.VolumeYieldUnits = preferenceDefaults.Maps.VolumeYieldUnits;
			}
			
			if (null == preference.Maps.BaleYieldUnits || 0 == preference.Maps.BaleYieldUnits.Length)
			{
			    preference.Maps.BaleYieldUnits = preferenceDefaults.Maps.BaleYieldUnits;
			}
			
			// Similar handling for others
			if (0.0 == preference.Maps.MinimumElevationFilter)
			{
                preference.Maps.MinimumElevationFilter = preferenceDefaults.Maps.MinimumElevationFilter;
			}

			// Similar handling for others
			if (0.0 == preference.Maps.MaximumElevationFilter)
			{
                preference.Maps.MaximumElevationFilter = preferenceDefaults.Maps.MaximumElevationFilter;
			}

            if (null == preference.Maps.ElevationUnits || 0 == preference.Maps.ElevationUnits.Length)
			{
                preference.Maps.ElevationUnits = preferenceDefaults.Maps.ElevationUnits;
			}

			
			return preference;
		}

		private Preferences GetDefaultPreferences()
		{
			Stream stream;
			Assembly assembly = Assembly.GetExecutingAssembly();
			stream = assembly.GetManifestResourceStream(_xmlResx);
			if (object.Equals(stream, null))
			{
				ExceptionManager.Throw(new FileNotFoundException(string.Format("{0} not found", _xmlResx)));
			}

			StreamReader streamReader = new StreamReader(stream);
			return Deserialize(streamReader);
		}

		private static Preferences GetUserPreferences()
		{

            const string Match = @"\d*\.\d*\.\d*\.\d*";
			string path = Regex.Replace(Application.LocalUserAppDataPath, Match, string.Empty);
			string fullPrefFilePath = Path.Combine(path, _prefFileName);
			
			return GetUserPreferences(fullPrefFilePath);
		}
		
		
		private static Preferences GetUserPreferences(string preferenceXmlPath)
		{
			Preferences preferences = null;

			if (File.Exists(preferenceXmlPath))
			{
				StreamReader streamReader = new StreamReader(preferenceXmlPath);
				preferences = Deserialize(streamReader);
			}
			else
			{
				//use pref file if it exist in the current  folder
				preferenceXmlPath = Path.Combine(Environment.CurrentDirectory, _prefFileName);
				if (File.Exists(preferenceXmlPath ))
				{
					StreamReader streamReader = new StreamReader(preferenceXmlPath);
						preferences = Deserialize(streamReader);
				}
				
			}

			return preferences;
		}

		private static Preferences Deserialize(StreamReader stream)
		{
			XmlSerializer serializer = new XmlSerializer(typeof(Preferences));
			try
			{
				return (Preferences)serializer.Deserialize(stream);
			}
			finally
			{
				stream.Close();
			}
		}

		public static VariableNumber GetPreferredVariableNum(VariableNumber sourceVariableNum)
		{
			if (object.Equals(null, sourceVariableNum))
			{
				return null;
			}
			if (!sourceVariableNum.TargetUnitOfMeasure.UnitOfMeasureSystems.Contains(PreferenceManager.Instance.UserPreferences.UnitOfMeasureSystem))
			{
				sourceVariableNum.SetTarget(PreferenceManager.Instance.UserPreferences.UnitOfMeasureSystem);
			}

			return new VariableNumber(
				sourceVariableNum.Representation as VariableRepresentation,
				new RallaRia.UnitSystem.BaseNumber(sourceVariableNum.TargetValue, sourceVariableNum.TargetUnitOfMeasure));
		}
	}
}
