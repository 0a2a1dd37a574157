/*
 * Abstract base for a vector layer that reads its shapes through SQL, with concrete subclasses
 * supplying the database-specific queries through the abstract hooks. The class holds table, view
 * and column names, coordinate offsets and scales, spatial-index grid settings, code pages, and
 * three string lists for SQL parameters, dialect entries and commands. readShape drives a read: it
 * takes the geometry UID of the current row, has the subclass load that geometry for the layer's
 * default shape type, then passes currShape through getEdited. passwordCallBack resolves tokens
 * and caches each answer in the global password list.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Xml.Serialization;

using Elrevia.Delphi;
using Elrevia.Delphi.System;
using Elrevia.Vcl;

using LorlaRel.NDK;
using LorlaRel.NDK.Serialization;

namespace LorlaRel.NDK //unit GisLayerSqlPgdb
{
	[global::Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerSqlPgdb")]
    public abstract partial class TGIS_LayerSqlPgdbAbstract : TGIS_LayerVector
    {
		/// <summary>
		/// getView returns this name when it is not empty; otherwise it falls back to nameTable.
		/// </summary>
		internal string nameView;
		protected internal int memGID;
		protected internal TGIS_PasswordList tmpPasswords;
		protected internal bool isFirst;
		protected internal bool isEof;
		protected internal bool hasElevation;
		protected internal bool hasMeasure;
		protected internal double idxOriginX;
		protected internal double idxOriginY;
		protected internal double idxGridSize;
		protected internal int idxCount;
		protected internal double falseX;
		protected internal double falseY;
		protected internal double falseZ;
		protected internal double falseM;
		protected internal double scaleXY;
		protected internal double scaleZ;
		protected internal double scaleM;
		protected internal string nameColumnUID;
		protected internal string nameColumnGeometry;
		protected internal string nameLayer;
		protected internal string nameDataset;
		protected internal string nameTable;
		protected internal string nameTableIndex;
		protected internal int srId;
		protected internal int fixGEOUID;
		protected internal bool fullSearch;
		protected internal TGIS_Shape currShape;
		protected internal TGIS_ShapePoint currPoint;
		protected internal TGIS_ShapeArc currArc;
		protected internal TGIS_ShapePolygon currPolygon;
		protected internal TGIS_ShapeMultiPoint currMultipoint;
		protected internal int lastUid;
		protected internal int iCodePage;
		protected internal int iOutCodePage;
		protected internal int iJoinCodePage;
		protected internal TGIS_DbAbstract oGisDb;
		protected internal bool disableJoinPrimary;
		protected internal bool disableJoin;
		protected internal bool isReadOnly;
		internal TNotifyEvent notifyEvent1;
		internal TNotifyEvent notifyEvent2;
		protected internal TStringList FSQLParameters;
		protected internal TStringList FSQLDialectList;
		protected internal TStringList FSQLCommands;
		/// <summary>
		/// readShape calls sqlQueryGetGEOUID first and then this hook, and reads currShape right
		/// after it returns.
		/// </summary>
		protected internal abstract void sqlQueryGetGeometry([In]int _uid, [In]TGIS_ShapeType _type);
		protected internal abstract string sqlQueryNameGEOUID();
		[return: Elrevia.Vcl.OleVariant]
		protected internal abstract object sqlQueryGetGEOUID();
		/// <summary>
		/// The table hooks take a numeric id plus table and column names, so a subclass can keep
		/// more than one open table apart.
		/// </summary>
		protected internal abstract void sqlTableAppend([In]int _id, [In]string _table, [In]TGIS_ShapeType _type);
		protected internal abstract void sqlTableOpenWrite([In]int _id, [In]string _table, [In]string _uidCol, [In]int _uidVal);
		protected internal abstract void sqlTableSetGeometry([In]int _id, [In]string _name, [In]TGIS_Shape _shp);

		/// <summary>
		/// The parameter, dialect and command lists start empty, and one buffer shape is created
		/// for each of point, multipoint, arc and polygon. Both join-disable flags start false.
		/// </summary>
		public TGIS_LayerSqlPgdbAbstract() : base()
		{
			FSQLParameters       = new TStringList();
			FSQLDialectList      = new TStringList();
			FSQLCommands         = new TStringList();
			currPoint            = new TGIS_ShapePoint     (null, null, false, -1, null);
			currMultipoint       = new TGIS_ShapeMultiPoint(null, null, false, -1, null);
			currArc              = new TGIS_ShapeArc       (null, null, false, -1, null);
			currPolygon          = new TGIS_ShapePolygon   (null, null, false, -1, null);
			tmpPasswords         = new TGIS_PasswordList();
			disableJoinPrimary = false;
			disableJoin = false;
		}

		/// <summary>
		/// Forces the static constructor of the GisLayerSqlPgdb unit type to run before this class
		/// is used.
		/// </summary>
		static TGIS_LayerSqlPgdbAbstract() { System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerSqlPgdb).TypeHandle);  }

		protected internal string getTableMaster()
		{
			// The master table name comes from the command registered under MasterFile, not from a
			// field.
			string Result = getCmd(LorlaRel.NDK.Units.GisLayerSqlPgdb.TGIS_DbSqlCommand.MasterFile);
			return Result;
		}

		protected internal string getView()
		{
			string Result;
			if (!System.String.IsNullOrEmpty(nameView)) {
				Result = nameView;
			}
			else {
				Result = nameTable;
			}
			return Result;
		}

		protected internal string getSQLParameter([In]string _name)
		{
			// SQL parameters are stored as name=value entries in FSQLParameters, and this reads
			// the value for _name.
			string Result = FSQLParameters.get_Values(_name);
			return Result;
		}

		protected internal void setSQLParameter([In]string _name, [In]string _value)
		{
			FSQLParameters.set_Values(_name, _value);
		}

		protected internal string passwordCallBack([In]string _token)
		{
			// The lookup key is the layer's Name together with the token.
			string Result = LorlaRel.NDK.Units.GisDefs.GisPasswordList().Get(Name, _token);
			if (System.String.IsNullOrEmpty(Result)) {
				if (FOnPassword != null) {
					Result = FOnPassword(this, new TGIS_TemplateProducerEventArgs(_token));
				}
				else {
					// With no stored value and no FOnPassword handler, the token itself is used as
					// the password.
					Result = _token;
				}
				// The result is stored even when it came from the fallback or is empty, so later
				// calls for the same layer and token skip the handler.
				LorlaRel.NDK.Units.GisDefs.GisPasswordList().Add(Name, _token, Result);
			}
			return Result;
		}

		protected internal void readShape()
		{
			hourglassShake();
			// The UID arrives as an OleVariant and is converted here; a value that cannot be
			// converted makes Convert.ToInt32 throw.
			int uid = System.Convert.ToInt32(sqlQueryGetGEOUID());
			// Every row is read with the layer's DefaultShapeType rather than a type taken from
			// the row.
			TGIS_ShapeType shp = DefaultShapeType;
			sqlQueryGetGeometry(uid, shp);
			currShape = getEdited(currShape);
		}

	}

} // end namespace
