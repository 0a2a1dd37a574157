using System;
using System.Runtime.InteropServices;
using Elrevia.Vcl;
using LorlaRel.NDK.Units;

namespace LorlaRel.NDK
{
	/// <summary>
	///   Connection and update steps of the personal-geodatabase layer, in the form of the other
	///   SQL-layer families (TGIS_LayerSqlSdeAbstract, TGIS_LayerSqlAbstract).
	/// </summary>
	public abstract partial class TGIS_LayerSqlPgdbAbstract : LorlaRel.NDK.TGIS_LayerVector
	{
		/// <summary>The view set through View: the same value as nameView.</summary>
		protected internal string viewOverride { get { return nameView; } set { nameView = value; } }

		/// <summary>Handler of OnBeforeDialectChange.</summary>
		internal TNotifyEvent mst30Jega;

		/// <summary>Handler of OnAfterDialectChange.</summary>
		internal TNotifyEvent onAfterDialectChange;

		/// <summary>The class of the layer: its factory, which creates another layer of the same class.</summary>
		public Elrevia.Delphi.ClassRef ClassType()
		{
			System.Reflection.FieldInfo f = GetType().GetNestedType("LayerFactory", System.Reflection.BindingFlags.Public)?.GetField("Instance");
			object factory = f != null ? f.GetValue(null) : null;
			return factory as Elrevia.Delphi.ClassRef ?? LayerFactory.Instance;
		}

		/// <summary>
		///   Reads the connection parameters (from the layer's path when it names a parameter
		///   file), resolves password tokens, reads the table and dataset of the layer, the
		///   read-only flag and the dialect, fills the command list and connects.
		/// </summary>
		protected internal virtual void macroConnect()
		{
			TStringList tl = new TStringList();
			try
			{
				GisDefs.ReadSQLParamsFromPath(Path, tl, false);
				// Parameters of the file are taken where the layer has none of its own.
				for (int i = 0; i < tl.Count; i++)
				{
					string name = tl.get_Names(i);
					if (String.IsNullOrEmpty(FSQLParameters.get_Values(name)))
						FSQLParameters.set_Values(name, tl.get_Values(name));
				}
			}
			finally
			{
				tl.Free();
			}

			FSQLParameters.Text = GisDefs.TemplateProducer(FSQLParameters.Text, null, new TTemplateProducerCallBack(passwordCallBack), false);

			nameLayer = FSQLParameters.get_Values(GisResource.GIS_INI_LAYERSQL_LAYER);
			parseConfigLayerName();
			isReadOnly = GisParams.ParamBoolean(FSQLParameters.get_Values(GisResource.GIS_INI_LAYERSQL_READONLY), false);

			string dialect = FSQLParameters.get_Values(GisResource.GIS_INI_LAYERSQL_DIALECT);
			FSQLDialectList.Text = GisDefs.GetSQLDialect(dialect != null ? dialect.ToUpper() : "");
			if (FSQLCommands.Count == 0)
				prepareCommandList();

			oGisDb.sqlInitialize(FSQLParameters, FSQLDialectList);
			string saveDir = GisDefs.ChangeDir(Path);
			try
			{
				oGisDb.sqlConnect(FSQLParameters);
			}
			finally
			{
				GisDefs.RestoreDir(saveDir);
			}
			GisDefs.GisPasswordList().Merge(tmpPasswords);
		}

		/// <summary>Closes the query and tables and disconnects.</summary>
		protected internal virtual void macroDisconnect()
		{
			oGisDb.sqlQueryClose();
			oGisDb.sqlTableClose(0);
			oGisDb.sqlDisconnect();
		}

		/// <summary>Starts writing: the next uid is asked of the table again.</summary>
		protected internal virtual void macroUpdateStart()
		{
			lastUid = -1;
		}

		/// <summary>Ends writing: the table opened for writing is closed.</summary>
		protected internal virtual void macroUpdateEnd()
		{
			oGisDb.sqlTableClose(0);
		}

		/// <summary>
		///   Creates the layer's table. Its SQL is a position of the layer's command list, whose
		///   templates are not part of these sources (see prepareCommandList).
		/// </summary>
		protected internal virtual void macroTableCreate([In] TGIS_Extent _extent, [In] TGIS_ShapeType _type)
		{
			if (!isReadOnly)
				throw new NotSupportedException(
					"TGIS_LayerSqlPgdbAbstract.macroTableCreate: the SQL layer's command templates are not part of these sources." );
		}

		/// <summary>
		///   Adds the fields of _layer that the table lacks. Its SQL is a position of the layer's
		///   command list, whose templates are not part of these sources.
		/// </summary>
		protected internal virtual void macroTableAlter([In] TGIS_LayerVector _layer)
		{
			if (!isReadOnly)
				throw new NotSupportedException(
					"TGIS_LayerSqlPgdbAbstract.macroTableAlter: the SQL layer's command templates are not part of these sources." );
		}

		/// <summary>
		///   Writes the layer's extent and type into the master tables. Its SQL is a position of
		///   the layer's command list, whose templates are not part of these sources.
		/// </summary>
		protected internal virtual void macroMasterUpdate([In] TGIS_Extent _extent, [In] TGIS_ShapeType _type, [In] string _name)
		{
			if (!isReadOnly)
				throw new NotSupportedException(
					"TGIS_LayerSqlPgdbAbstract.macroMasterUpdate: the SQL layer's command templates are not part of these sources." );
		}
	}
}
