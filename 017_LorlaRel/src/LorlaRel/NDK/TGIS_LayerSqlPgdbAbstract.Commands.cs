using System;
using System.Runtime.InteropServices;
using Elrevia.Vcl;
using Elrevia.Delphi.Units;

namespace LorlaRel.NDK.Units
{
	public sealed partial class GisLayerSqlPgdb
	{
		/// <summary>
		///   Named positions in the command list of the personal-geodatabase layer.
		/// </summary>
		/// <remarks>
		///   The templates of this command list are not part of these sources, so the position
		///   that a name stands for cannot be read from them; the list is never filled (see
		///   TGIS_LayerSqlPgdbAbstract.prepareCommandList).
		/// </remarks>
		public enum TGIS_DbSqlCommand
		{
			MasterFile
		}
	}
}

namespace LorlaRel.NDK
{
	/// <summary>
	///   Command list of the personal-geodatabase layer. Like the other SQL-layer families
	///   (TGIS_LayerSqlSdeAbstract, TGIS_LayerSqlGmAbstract) the layer keeps its own list in
	///   FSQLCommands, filled by prepareCommandList from the dialect's templates and read by getCmd.
	/// </summary>
	public abstract partial class TGIS_LayerSqlPgdbAbstract : LorlaRel.NDK.TGIS_LayerVector
	{
		/// <summary>
		///   Fills the command list from the dialect's templates. The templates of this layer are
		///   not part of these sources.
		/// </summary>
		protected internal virtual void prepareCommandList(  )
		{
			throw new NotSupportedException(
				"TGIS_LayerSqlPgdbAbstract.prepareCommandList: the SQL layer's command templates are not part of these sources." );
		}

		/// <summary>
		///   Command text at a position of the command list.
		/// </summary>
		protected internal string getCmd( [In]int _id )
		{
			string Result = FSQLCommands.get_Strings( _id );
			return Result;
		}

		/// <summary>
		///   Command text at a named position of the command list.
		/// </summary>
		protected internal string getCmd( [In]LorlaRel.NDK.Units.GisLayerSqlPgdb.TGIS_DbSqlCommand _id )
		{
			return getCmd( (int)_id );
		}

		/// <summary>
		///   The GEOUID column: 0 its plain name, 1 qualified by the layer's table.
		/// </summary>
		protected internal string getCmdGEOUID( [In]int _id )
		{
			string Result = null;
			if (_id == 0)
			{
				Result = nameColumnUID;
			}
			else if (_id == 1)
			{
				Result = nameTable + TextHelpers.DecodeBase64Unicode( "LgA=" ) + nameColumnUID;
			}
			return Result;
		}

		/// <summary>
		///   The geometry column of the layer's table.
		/// </summary>
		protected internal string getCmdGEOMETRY(  )
		{
			return nameColumnGeometry;
		}

		/// <summary>
		///   Select command over a table, with a filter when one is given. The positions of its
		///   templates in the command list are not part of these sources.
		/// </summary>
		protected internal string prepareSelectCommand( [In]string _table,  [In]string _filter )
		{
			throw new NotSupportedException(
				"TGIS_LayerSqlPgdbAbstract.prepareSelectCommand: the SQL layer's command templates are not part of these sources." );
		}

		/// <summary>
		///   Where-filter on the uid column of a table. The position of its template in the command
		///   list is not part of these sources.
		/// </summary>
		protected internal string prepareFilterUid( [In]string _table,  [In]int _uid )
		{
			throw new NotSupportedException(
				"TGIS_LayerSqlPgdbAbstract.prepareFilterUid: the SQL layer's command templates are not part of these sources." );
		}
	}
}
