using System;
using Elrevia.Vcl;
using Elrevia.Delphi;

namespace LorlaRel.NDK
{
	/// <summary>
	///   DataBase support for ADO.
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisDbADO")]
	public class TGIS_DbAdo : TGIS_DbAbstract
	{
		/// <summary>
		///   ADO Connection.
		/// </summary>
		internal Elrevia.Vcl._Connection adoConnection;

		/// <summary>
		///   Special memory query recordset.
		/// </summary>
		internal Elrevia.Vcl._Recordset adoQuery;

		/// <summary>
		///   ADO Command.
		/// </summary>
		internal Elrevia.Vcl._Command adoCommand;

		/// <summary>
		///   ADO Recordset table for writing.
		/// </summary>
		internal Elrevia.Vcl._Recordset[] adoTables;

		/// <summary>
		///   Additional data for creating geometry for tables.
		/// </summary>
		internal Elrevia.Vcl.TStringList[] tableParams;

		/// <summary>
		///   Binded fields data.
		/// </summary>
		internal BindedField[] bindedFields;

		/// <summary>
		///   Last memory non parameter SQL Query.
		/// </summary>
		internal string lastQuery;

		/// <summary>
		///   Current blob geometry from server end TGeoSpatial.
		/// </summary>
		internal object blobGeometry;

		/// <summary>
		///   When reading BLOB fragments, determines the fragment size.
		/// </summary>
		internal int blobChunkSize;

		/// <summary>
		///   Current blob geometry from server end TGeoSpatial as
		///   pointer.
		/// </summary>
		internal TGIS_Bytes blobBytes;

		/// <summary>
		///   GEO_UID field value.
		/// </summary>
		internal Elrevia.Vcl.Field fldGeoUid;

		/// <summary>
		///   SHAPETYPE field value.
		/// </summary>
		internal Elrevia.Vcl.Field fldShapeType;

		/// <summary>
		///   XMIN field value.
		/// </summary>
		internal Elrevia.Vcl.Field fldXMin;

		/// <summary>
		///   YMIN field value.
		/// </summary>
		internal Elrevia.Vcl.Field fldYMin;

		/// <summary>
		///   GEO_VAR/X field value.
		/// </summary>
		internal Elrevia.Vcl.Field fldGeometry;

		/// <summary>
		///   Create DB ADO instance.
		/// </summary>
		public TGIS_DbAdo() : base()
		{
			adoTables = new _Recordset[3] ;
			tableParams = new TStringList[3] ;
			adoConnection = null;
			adoQuery = CoRecordset._Create(CoRecordset.RecordsetMetaclass.Instance);
			for (int i = 0; i < 3; i++ )
			{
				adoTables[i] = CoRecordset._Create(CoRecordset.RecordsetMetaclass.Instance);
			}
			for (int i = 0; i < 3; i++ )
			{
				tableParams[i] = new TStringList();
			}
			adoCommand = CoCommand._Create(CoCommand.CommandMetaclass.Instance);
			blobChunkSize = 1024;
			blobGeometry = OleVariantHelper.op_Implicit(Elrevia.Vcl.Units.Variants.VarArrayCreate(new int[2] { 0, blobChunkSize }, 17));
		}

		static TGIS_DbAdo()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisDbADO).TypeHandle);
		}

		internal string quoteString
			([System.Runtime.InteropServices.In] string _s, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.DefaultParameterValue(-1)] int _width)
		{
			string result;
			if (_width >= 0)
			{
				if (IsPostgreSQL)
					result = cs.akt("JwA=") + Elrevia.Delphi.Units.System.bdn(_s, 1, _width) + cs.akt("JwA=");
				else
					result = Elrevia.Delphi.Units.System.bdn(_s, 1, _width);
			}
			else
			if (IsPostgreSQL)
				result = cs.akt("JwA=") + _s + cs.akt("JwA=");
			else
				result = _s;
			return result;
		}

		/// <summary>
		///   Connects to SQL database.
		/// </summary>
		/// <param name="_sqlParameters">
		///   parameters needed for connection (list of 'KEY'='VALUE')
		/// </param>
		public override void sqlConnect([System.Runtime.InteropServices.In] TStrings _sqlParameters)
		{
			string conName;
			sqlDisconnect();
			conName = _sqlParameters.get_Values(cs.akt("QQBEAE8A"));
			adoConnection = LorlaRel.NDK.Units.GisSharedConnections.SharedConnections.OpenADO(conName, "", "", 0);
			if (options.ServerCursor)
				adoConnection.CursorLocation = 2;
			else
				adoConnection.CursorLocation = 3;
		}

		/// <summary>
		///   Disconnect from SQL database.
		/// </summary>
		public override void sqlDisconnect()
		{
			int i ;
			sqlQueryClose();
			i = 0;
			do
			{
				sqlTableClose(i);
				i++;
			}
			while (!(i == 3));
			LorlaRel.NDK.Units.GisSharedConnections.SharedConnections.CloseADO(adoConnection);
			adoConnection = null;
		}

		/// <summary>
		///   Start data transaction.
		/// </summary>
		public override void sqlTransactUpdateStart()
		{
			if (options.UpdateTransact)
				adoConnection.BeginTrans();
		}

		/// <summary>
		///   Commit data transaction.
		/// </summary>
		public override void sqlTransactUpdateCommit()
		{
			if (options.UpdateTransact)
				adoConnection.CommitTrans();
		}

		/// <summary>
		///   Start schema transaction.
		/// </summary>
		public override void sqlTransactRestructStart()
		{
			if (options.RestructTransact)
				adoConnection.BeginTrans();
		}

		/// <summary>
		///   Commit schema transaction.
		/// </summary>
		public override void sqlTransactRestructCommit()
		{
			if (options.RestructTransact)
				adoConnection.CommitTrans();
		}

		/// <summary>
		///   Closes open recordset.
		/// </summary>
		public override void sqlQueryClose()
		{
			if ((adoQuery != null) && (adoQuery.State != 0))
				adoQuery.Close();
			adoQuery = CoRecordset._Create(CoRecordset.RecordsetMetaclass.Instance);
		}

		/// <summary>
		///   Closes open recordset.
		/// </summary>
		/// <param name="_id">
		///   recordset index
		/// </param>
		public override void sqlTableClose([System.Runtime.InteropServices.In] int _id)
		{
			if ((adoTables[_id] != null) && (adoTables[_id].State != 0))
			{
				if (((short)adoTables[_id].BOF == 0) && ((short)adoTables[_id].EOF == 0))
					adoTables[_id].CancelUpdate();
				adoTables[_id].Close();
			}
			adoTables[_id] = CoRecordset._Create(CoRecordset.RecordsetMetaclass.Instance);
		}

		/// <summary>
		///   Post table data.
		/// </summary>
		/// <param name="_id">
		///   recordset index
		/// </param>
		public override void sqlTablePost([System.Runtime.InteropServices.In] int _id)
		{
			adoTables[_id].Update(LorlaRel.NDK.Units.GisUtils.EmptyParam, LorlaRel.NDK.Units.GisUtils.EmptyParam);
		}

		/// <summary>
		///   Post prepared SQL query parameters form UID field.
		/// </summary>
		public override void sqlQueryPost()
		{
			object RecordsAffected;
			adoCommand.Execute(out RecordsAffected, ref LorlaRel.NDK.Units.GisUtils.EmptyParam, 0);
		}

		/// <summary>
		///   OPEN SQL table for reading.
		/// </summary>
		/// <param name="_id">
		///   recordset index
		/// </param>
		/// <param name="_query">
		///   query for searching
		/// </param>
		public override void sqlTableOpenRead([System.Runtime.InteropServices.In] int _id, [System.Runtime.InteropServices.In] string _query)
		{
			adoTables[_id].Open(OleVariantHelper.op_Implicit(_query), adoConnection, 3, 1, 0);
		}

		/// <summary>
		///   OPEN SQL table for writing.
		/// </summary>
		/// <param name="_id">
		///   recordset index
		/// </param>
		/// <param name="_query">
		///   query for searching
		/// </param>
		public override void sqlTableOpenWrite([System.Runtime.InteropServices.In] int _id, [System.Runtime.InteropServices.In] string _query)
		{
			int cursorMode = 0 ;
			sqlTableClose(_id);
			if (IsMySql)
				cursorMode = 3;
			else
				cursorMode = 2;
			adoTables[_id].Open(OleVariantHelper.op_Implicit(_query), adoConnection,
				(uint)cursorMode, 3, 0);
		}

		/// <summary>
		///   OPEN and then APPEND SQL table for writing.
		/// </summary>
		/// <param name="_id">
		///   recordset index
		/// </param>
		/// <param name="_query">
		///   query for searching
		/// </param>
		public override void sqlTableAppend([System.Runtime.InteropServices.In] int _id, [System.Runtime.InteropServices.In] string _query)
		{
			int cursorMode = 0 ;
			if (adoTables[_id].State == 0)
			{
				if (IsMySql)
					cursorMode = 3;
				else
					cursorMode = 2 ;
				adoTables[_id].Open(OleVariantHelper.op_Implicit(_query), adoConnection,
					(uint)cursorMode, 3, 0);
			}
			else
			if (options.Requery)
				adoTables[_id].Requery(-1);
			adoTables[_id].AddNew(LorlaRel.NDK.Units.GisUtils.EmptyParam, LorlaRel.NDK.Units.GisUtils.EmptyParam);
		}

		/// <summary>
		///   "OPEN" SQL parametrized query for appending/updating.
		/// </summary>
		/// <param name="_query">
		///   query for command
		/// </param>
		public override void sqlQueryAppend([System.Runtime.InteropServices.In] string _query)
		{
			if (Elrevia.Delphi.Units.System.bdb(adoCommand.CommandText, _query) != 0)
			{
				adoCommand.CommandText = _query;
				adoCommand.CommandType = 1;
				adoCommand.set_ActiveConnection(adoConnection);
				while (adoCommand.Parameters.Count > 0)
					adoCommand.Parameters.Delete(OleVariantHelper.op_Implicit((sbyte)0));
			}
		}

		/// <summary>
		///   OPEN GET SQL "memory" query.
		/// </summary>
		/// <param name="_query">
		///   SQL query
		/// </param>
		public override void sqlQueryOpen([System.Runtime.InteropServices.In] string _query)
		{
			string query = _query;
			if (adoQuery.State != 0)
			{
				if (Elrevia.Delphi.Units.System.bdb(lastQuery, query) == 0)
				{
					try
					{
						if ((short)adoQuery.BOF == 0)
							adoQuery.MoveFirst();
					}
					catch (System.Exception TObject_E) 
					{
						object E = TObject_E is System.Runtime.CompilerServices.RuntimeWrappedException ?
							((System.Runtime.CompilerServices.RuntimeWrappedException)TObject_E).WrappedException :
							TObject_E;
						Elrevia.Delphi.Units.System.baf = E;
						sqlQueryClose();
						Elrevia.Delphi.Units.System.baf = null;
					}
				}
				else
					sqlQueryClose();
			}
			if (adoQuery.State == 0)
			{
				if (FOnSQLExecute != null)
					FOnSQLExecute(query);
				adoQuery.Open(OleVariantHelper.op_Implicit(query), adoConnection, 3, 1, 0);
			}
			lastQuery = query;
			fldGeoUid = null;
			fldShapeType = null;
			fldXMin = null;
			fldYMin = null;
			fldGeometry = null;
		}

		/// <summary>
		///   Executes SQL command but don't return any value.
		/// </summary>
		/// <param name="_command">
		///   command to execute
		/// </param>
		public override void sqlExec([System.Runtime.InteropServices.In] string _command)
		{
			object RecordsAffected;
			if (Elrevia.Delphi.Units.System.bdb(_command, "") != 0)
			{
				if (FOnSQLExecute != null)
					FOnSQLExecute(_command);
				adoConnection.Execute(_command, out RecordsAffected, 0);
			}
		}

		/// <summary>
		///   Move to first record.
		/// </summary>
		public override void sqlQueryMoveFirst()
		{
			adoQuery.MoveFirst();
		}

		/// <summary>
		///   Move to next record.
		/// </summary>
		public override void sqlQueryMoveNext()
		{
			adoQuery.MoveNext();
		}

		/// <summary>
		///   Return True if EOF reached.
		/// </summary>
		/// <returns>
		///   True if EOF reached
		/// </returns>
		public override bool sqlQueryEof()
		{
			bool result;
			result = (adoQuery.State == 0);
			if (!result)
				result = (short)adoQuery.EOF != 0;
			return result;
		}

		/// <summary>
		///   Return True if EOF reached.
		/// </summary>
		/// <param name="_id">
		///   recordset index
		/// </param>
		/// <returns>
		///   True if EOF reached
		/// </returns>
		public override bool sqlTableEof([System.Runtime.InteropServices.In] int _id)
		{
			bool result;
			result = (adoTables[_id].State == 0);
			if (!result)
			{
				result = (short)adoTables[_id].EOF != 0;
				if (result)
					sqlTableClose(_id);
			}
			return result;
		}

		/// <summary>
		///   Return field index of a given field name.
		/// </summary>
		/// <param name="_name">
		///   field name to search for
		/// </param>
		/// <returns>
		///   field index, -1 otherwise
		/// </returns>
		public override int sqlQueryGetFieldIndex([System.Runtime.InteropServices.In] string _name)
		{
			int fieldno, i;
			int res = -1;
			i = 0;
			for (fieldno = i; fieldno <= (adoQuery.Fields.Count - 1); fieldno++ )
			{
				if (Elrevia.Vcl.Units.SysUtils.CompareText(adoQuery.Fields[OleVariantHelper.op_Implicit(fieldno)].Name, _name) == 0)
				{
					res = fieldno;
					break; 
				}
			}
			return res;
		}

		/// <summary>
		///   Return field value of a given field name.
		/// </summary>
		/// <param name="_name">
		///   field name to search for
		/// </param>
		/// <returns>
		///   field value
		/// </returns>
		[return: Elrevia.Vcl.Variant()]
		public override object sqlQueryGetField([System.Runtime.InteropServices.In] string _name)
		{
			object Result;
			try
			{
				Result = LorlaRel.NDK.Units.GisDefs.ConvertADOFieldCP(adoQuery.Fields[OleVariantHelper.op_Implicit(_name)], FiCodePage, FiOutCodePage);
			}
			catch (System.Exception TObject_E)
			{
				object E = TObject_E is System.Runtime.CompilerServices.RuntimeWrappedException ?
					((System.Runtime.CompilerServices.RuntimeWrappedException)TObject_E).WrappedException :
					TObject_E;
				Elrevia.Delphi.Units.System.baf = E;
				Result = Elrevia.Vcl.Units.Variants.Unassigned();
				Elrevia.Delphi.Units.System.baf = null;
			}
			return Result;
		}

		/// <summary>
		///   Return field value of a given field index.
		/// </summary>
		/// <param name="_id">
		///   field index to search for
		/// </param>
		/// <returns>
		///   field value
		/// </returns>
		[return: Elrevia.Vcl.Variant()]
		public override object sqlQueryGetFieldById([System.Runtime.InteropServices.In] int _id)
		{
			object Result;
			try
			{
				Result = LorlaRel.NDK.Units.GisDefs.ConvertADOFieldCP(adoQuery.Fields[OleVariantHelper.op_Implicit(_id)], FiCodePage, FiOutCodePage);
			}
			catch (System.Exception TObject_E)
			{
				object E = TObject_E is System.Runtime.CompilerServices.RuntimeWrappedException ?
					((System.Runtime.CompilerServices.RuntimeWrappedException)TObject_E).WrappedException :
					TObject_E;
				Elrevia.Delphi.Units.System.baf = E;
				Result = Elrevia.Vcl.Units.Variants.Unassigned();
				Elrevia.Delphi.Units.System.baf = null;
			}
			return Result;
		}

		/// <summary>
		///   Return field value of a given field name.
		/// </summary>
		/// <param name="_id">
		///   recordset index
		/// </param>
		/// <param name="_name">
		///   field name to search for
		/// </param>
		/// <returns>
		///   field value
		/// </returns>
		[return: Elrevia.Vcl.Variant()]
		public override object sqlTableGetField(
			[System.Runtime.InteropServices.In] int _id, [System.Runtime.InteropServices.In] string _name)
		{
			object res;
			Field fieldInfo;
			fieldInfo = adoTables[_id].Fields[OleVariantHelper.op_Implicit(_name)];
			if (fieldInfo.Type_ == 131)
			{
				if (fieldInfo.NumericScale == 0)
				{
					try
					{
						res = VariantHelper.op_Implicit(
							VariantHelper.op_Implicit(
								LorlaRel.NDK.Units.GisDefs.ConvertVar(fieldInfo.Value)
							)
						);
					}
					catch (System.Exception TObject_E) 
					{
						object E = TObject_E is System.Runtime.CompilerServices.RuntimeWrappedException ?
							((System.Runtime.CompilerServices.RuntimeWrappedException)TObject_E).WrappedException :
							TObject_E;
						Elrevia.Delphi.Units.System.baf = E;
						res = VariantHelper.op_Implicit(
							VariantHelper.op_Implicit(
								LorlaRel.NDK.Units.GisDefs.ConvertVar(fieldInfo.Value)
								)
							);
						Elrevia.Delphi.Units.System.baf = null;
					}
				}
				else
					res = VariantHelper.op_Implicit(
						VariantHelper.op_Implicit(
							LorlaRel.NDK.Units.GisDefs.ConvertVar(fieldInfo.Value))
							);
			}
			else
			if (fieldInfo.Type_ == 3)
				res = LorlaRel.NDK.Units.GisDefs.ConvertVar(fieldInfo.Value);
			else
				res = LorlaRel.NDK.Units.GisDefs.ConvertVar(fieldInfo.Value);
			return res;
		}

		/// <summary>
		///   Set value for a given field.
		/// </summary>
		/// <param name="_id">
		///   recordset index
		/// </param>
		/// <param name="_name">
		///   field name
		/// </param>
		/// <param name="_val">
		///   field value
		/// </param>
		/// <param name="_defSize">
		///   maximum text width used for PostgreSQL on recordset 1
		/// </param>
		public override void sqlTableSetField(
			[System.Runtime.InteropServices.In] int _id, [System.Runtime.InteropServices.In] string _name,
			[System.Runtime.InteropServices.In] [Elrevia.Vcl.Variant()] object _val, [System.Runtime.InteropServices.In] int _defSize)
		{
			int width;
			if (Elrevia.Delphi.Units.System.bdb(_name, "") != 0)
			{
				if (IsPostgreSQL)
				{
					width = -1;
					if (_id == 1)
						width = _defSize;
				}
				else
					width = adoTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].DefinedSize;
				switch (Elrevia.Vcl.Units.Variants.VarType(_val))
				{
					case 0:
					case 1:
					{
						try
						{
							if (IsPostgreSQL)
								tableParams[_id].set_Values(_name, cs.akt(""));
							else
								adoTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Value =
									LorlaRel.NDK.Units.GisDefs.ConvertVar(Elrevia.Vcl.Units.Variants.Null());
						}
						catch (System.Exception TObject_E)
						{
							object E = TObject_E is System.Runtime.CompilerServices.RuntimeWrappedException ?
								((System.Runtime.CompilerServices.RuntimeWrappedException)TObject_E).WrappedException :
								TObject_E;
							Elrevia.Delphi.Units.System.baf = E;
							if (IsPostgreSQL)
								tableParams[_id].set_Values(_name, quoteString("", -1));
							else
								adoTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Value =
									LorlaRel.NDK.Units.GisDefs.ConvertVar(VariantHelper.op_Implicit(quoteString("", -1)));
							Elrevia.Delphi.Units.System.baf = null;
						}
					}
					break;
					case 4:
					case 5:
					case 6:
					{
						if (IsPostgreSQL)
							tableParams[_id].set_Values(_name, LorlaRel.NDK.Units.GisDefs.DotFloatToStr(VariantHelper.op_Implicit(_val)));
						else
							adoTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Value =
								LorlaRel.NDK.Units.GisDefs.ConvertVar(VariantHelper.op_Implicit(prepareFloat(this, VariantHelper.op_Implicit(_val))));
					}
					break;
					case 8:
					{
						if (IsPostgreSQL) 
							tableParams[_id].set_Values(_name, quoteString(VariantHelper.op_Implicit(_val), width));
						else 
							adoTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Value =
								LorlaRel.NDK.Units.GisDefs.ConvertVar(VariantHelper.op_Implicit(quoteString(VariantHelper.op_Implicit(_val), width)));
					}
					break;
					case 11:
					{
						if ((!IsPostgreSQL) && (adoTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Type_ == 11))
							adoTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Value = LorlaRel.NDK.Units.GisDefs.ConvertVar(_val);
						else
						if (VariantHelper.op_Implicit(_val))
						{
							if (IsPostgreSQL)
								tableParams[_id].set_Values(_name, quoteString(cs.akt("WQA="), -1));
							else
								adoTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Value =
									LorlaRel.NDK.Units.GisDefs.ConvertVar(VariantHelper.op_Implicit(quoteString(cs.akt("WQA="), -1)));
						}
						else
						if (IsPostgreSQL)
							tableParams[_id].set_Values(_name, quoteString(cs.akt("TgA="), -1));
						else
							adoTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Value =
								LorlaRel.NDK.Units.GisDefs.ConvertVar(VariantHelper.op_Implicit(quoteString(cs.akt("TgA="), -1)));
					}
					break;
					default:
					{
						if (IsPostgreSQL)
							tableParams[_id].set_Values(_name, Elrevia.Vcl.Units.Variants.VarToStr(_val));
						else
							adoTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].Value = LorlaRel.NDK.Units.GisDefs.ConvertVar(_val);
					}
					break;
				} // switch
			}
		}

		/// <summary>
		///   Set value for a given param.
		/// </summary>
		/// <param name="_id">
		///   recordset index
		/// </param>
		/// <param name="_name">
		///   field name
		/// </param>
		/// <param name="_val">
		///   field value
		/// </param>
		/// <param name="_defSize">
		///   size of a newly created parameter
		/// </param>
		public override void sqlQuerySetField(
			[System.Runtime.InteropServices.In] int _id, [System.Runtime.InteropServices.In] string _name,
			[System.Runtime.InteropServices.In] [Elrevia.Vcl.Variant()] object _val, [System.Runtime.InteropServices.In] int _defSize)
		{
			bool found ;
			int i;
			_Parameter param;
			found = false;
			for (i = 0; i <= (adoCommand.Parameters.Count - 1); i++)
			{
				if ((adoCommand.Parameters[OleVariantHelper.op_Implicit(i)] != null) &&
					(Elrevia.Delphi.Units.System.bdb(adoCommand.Parameters[OleVariantHelper.op_Implicit(i)].Name, _name) == 0))
				{
					adoCommand.Parameters[OleVariantHelper.op_Implicit(i)].Value = TOleVarData.FromObject(LorlaRel.NDK.Units.GisDefs.ConvertVar(_val));
					found = true;
					break;
				}
			}
			if (!found)
			{
				switch (Elrevia.Vcl.Units.Variants.VarType(_val))
				{
					case 0:
					case 1:
					{
						param = adoCommand.CreateParameter(_name, 0, 1, _defSize,
							LorlaRel.NDK.Units.GisUtils.EmptyParam);
					}
					break;
					case 3:
					{
						param = adoCommand.CreateParameter(_name, 3, 1, _defSize,
							OleVariantHelper.op_Implicit(_val));
					}
					break;
					case 4:
					case 5:
					case 6:
					{
						param = adoCommand.CreateParameter(_name, 5, 1, _defSize,
							OleVariantHelper.op_Implicit(_val));
					}
					break;
					case 11:
					{
						param = adoCommand.CreateParameter(_name, 11, 1, _defSize,
							OleVariantHelper.op_Implicit(_val));
					}
					break;
					default:
					{
						param = adoCommand.CreateParameter(_name, 204, 1, _defSize,
							OleVariantHelper.op_Implicit(_val));
					}
					break;
				} // switch
				adoCommand.Parameters.Append(param);
			}
		}

		/// <summary>
		///   Return field for a given index. To be used only for binded
		///   fields on recordset.
		/// </summary>
		/// <param name="_field">
		///   field index
		/// </param>
		/// <param name="_rebindFields">
		///   if True all fields will be rebinded (necessary after
		///   requery)
		/// </param>
		/// <returns>
		///   field value
		/// </returns>
		[return: Elrevia.Vcl.Variant()]
		public override object sqlGetBindedField([System.Runtime.InteropServices.In] int _field, [System.Runtime.InteropServices.In] bool _rebindFields)
		{
			object res;
			if (_rebindFields)
				rebindFields(this);
			res = Elrevia.Vcl.Units.Variants.Unassigned();
			if ((_field >= 0) && (_field <= ((bindedFields == null ? 0 : bindedFields.Length) - 1)))
			{
				if (bindedFields[_field].FieldInfo != null)
					res = LorlaRel.NDK.Units.GisDefs.ConvertADOFieldCP(bindedFields[_field].FieldInfo, FiCodePage, FiOutCodePage);
			}
			return res;
		}

		/// <summary>
		///   Read a query structure and put is to the layer.
		/// </summary>
		/// <param name="_uidname">
		///   unique numeric ID that will be put as a first attribute
		/// </param>
		/// <param name="_OnAddField">
		///   event callback procedure
		/// </param>
		public override void sqlQueryStructure(
			[System.Runtime.InteropServices.In] string _uidname,
			[System.Runtime.InteropServices.In] TGIS_OnLayerAddField _OnAddField)
		{
			int fieldno;
			string name = null;
			uint type;
			for (fieldno = 0; fieldno <= (adoQuery.Fields.Count - 1); fieldno++)
			{
				name = adoQuery.Fields[OleVariantHelper.op_Implicit(fieldno)].Name;
				type = adoQuery.Fields[OleVariantHelper.op_Implicit(fieldno)].Type_;
				switch (type)
				{
					case 16:
					case 17:
					{
						_OnAddField(_uidname, name, TGIS_FieldType.Number, 3, 0, true, 0);
					}
					break;
					case 2:
					case 18:
					{
						_OnAddField(_uidname, name, TGIS_FieldType.Number, 5, 0, true, 0);
					}
					break;
					case 3:
					case 19:
					{
						_OnAddField(_uidname, name, TGIS_FieldType.Number, 10, 0, true, 0);
					}
					break;
					case 20:
					case 21:
					{
						_OnAddField(_uidname, name, TGIS_FieldType.Number, 20, 0, true, 0);
					}
					break;
					case 4:
					case 5:
					case 131:
					{
						_OnAddField(_uidname, name, TGIS_FieldType.Float, 0, 0, true, 0);
					}
					break;
					case 11:
					{
						_OnAddField(_uidname, name, TGIS_FieldType.Boolean, 0, 0, true, 0);
					}
					break;
					case 7:
					case 133:
					case 134:
					case 135:
					{
						_OnAddField(_uidname, name, TGIS_FieldType.Date, 0, 0, true, 0);
					}
					break;
					case 129:
					case 130:
					case 200:
					case 202:
					{
						_OnAddField(_uidname, name, TGIS_FieldType.String, adoQuery.Fields[OleVariantHelper.op_Implicit(fieldno)].DefinedSize, 0, true, 0);
					}
					break;
					case 201:
					case 203:
					{
						_OnAddField(_uidname, name, TGIS_FieldType.String, 1999, 0, true, 0);
					}
					break;
					default:
					{
					}
					break;
				} // case
			}
		}

		/// <summary>
		///   Check and return Name and Type from Layer. Use GeomType to
		///   determine name,Type_ pair.
		/// </summary>
		/// <param name="_field">
		///   geometry field index
		/// </param>
		/// <param name="_fieldEx">
		///   default geometry field index
		/// </param>
		/// <returns>
		///   0 if geometry field index, 1 if default geometry field
		///   index; otherwise exception
		/// </returns>
		public override int sqlQueryNameGEOUID([System.Runtime.InteropServices.In] string _field, [System.Runtime.InteropServices.In] string _fieldEx)
		{
			int geomIndex, fieldno;
			Field fldInfo = default(Field);
			try
			{
				fldInfo = null;
				for (fieldno = 0; fieldno <= (adoQuery.Fields.Count - 1); fieldno++)
				{
					if (Elrevia.Vcl.Units.SysUtils.CompareText(adoQuery.Fields[OleVariantHelper.op_Implicit(fieldno)].Name, _field) == 0)
					{
						fldInfo = adoQuery.Fields[OleVariantHelper.op_Implicit(fieldno)];
						break;
					}
				}
				if (fldInfo == null)
					Elrevia.Vcl.Units.SysUtils.Abort();
				geomIndex = 0;
			}
			catch (System.Exception TObject_E)
			{
				object E = TObject_E is System.Runtime.CompilerServices.RuntimeWrappedException ?
					((System.Runtime.CompilerServices.RuntimeWrappedException)TObject_E).WrappedException :
					TObject_E;
				Elrevia.Delphi.Units.System.baf = E;
				fldInfo = adoQuery.Fields[OleVariantHelper.op_Implicit(_fieldEx)];
				geomIndex = 1;
				Elrevia.Delphi.Units.System.baf = null;
			}
			return geomIndex;
		}

		/// <summary>
		///   Return field value of a given field name. Must be numeric.
		/// </summary>
		/// <param name="_field">
		///   name of field
		/// </param>
		/// <returns>
		///   field value
		/// </returns>
		[return: Elrevia.Vcl.Variant()]
		public override object sqlQueryGetGEOUID([System.Runtime.InteropServices.In] string _field)
		{
			object Result;
			try
			{
				if (fldGeoUid == null)
					fldGeoUid = adoQuery.Fields[OleVariantHelper.op_Implicit(_field)];
				Result = LorlaRel.NDK.Units.GisDefs.ConvertADOFieldCP(fldGeoUid, FiCodePage, FiOutCodePage);
			}
			catch (System.Exception TObject_E)
			{
				object E = TObject_E is System.Runtime.CompilerServices.RuntimeWrappedException ?
					((System.Runtime.CompilerServices.RuntimeWrappedException)TObject_E).WrappedException :
					TObject_E;
				Elrevia.Delphi.Units.System.baf = E;
				Result = VariantHelper.op_Implicit((sbyte)(-1));
				Elrevia.Delphi.Units.System.baf = null;
			}
			return Result;
		}

		/// <summary>
		///   Return field value of a given field name. Must be numeric.
		/// </summary>
		/// <param name="_field">
		///   name of field
		/// </param>
		/// <returns>
		///   field value
		/// </returns>
		[return: Elrevia.Vcl.Variant()]
		public override object sqlQueryGetSHAPETYPE([System.Runtime.InteropServices.In] string _field)
		{
			if (fldShapeType == null)
				fldShapeType = adoQuery.Fields[OleVariantHelper.op_Implicit(_field)];
			object Result = LorlaRel.NDK.Units.GisDefs.ConvertVar(fldShapeType.Value);
			return Result;
		}

		/// <summary>
		///   Return field value of a given field name. Must be numeric.
		/// </summary>
		/// <param name="_field">
		///   name of field
		/// </param>
		/// <returns>
		///   field value
		/// </returns>
		[return: Elrevia.Vcl.Variant()]
		public override object sqlQueryGetXMIN([System.Runtime.InteropServices.In] string _field)
		{
			if (fldXMin == null)
				fldXMin = adoQuery.Fields[OleVariantHelper.op_Implicit(_field)];
			object Result = LorlaRel.NDK.Units.GisDefs.ConvertVar(fldXMin.Value);
			return Result;
		}

		/// <summary>
		///   Return field value of a given field name. Must be numeric.
		/// </summary>
		/// <param name="_field">
		///   name of field
		/// </param>
		/// <returns>
		///   field value
		/// </returns>
		[return: Elrevia.Vcl.Variant()]
		public override object sqlQueryGetYMIN([System.Runtime.InteropServices.In] string _field)
		{
			if (fldYMin == null)
				fldYMin = adoQuery.Fields[OleVariantHelper.op_Implicit(_field)];
			object Result = LorlaRel.NDK.Units.GisDefs.ConvertVar(fldYMin.Value);
			return Result;
		}

		/// <summary>
		///   Return BLOB of a given field and return its value as a
		///   VARIANT.
		/// </summary>
		/// <param name="_field">
		///   name of field to use if geometry is not found after
		///   sqlQueryNameGEOUID
		/// </param>
		/// <param name="_fieldEx">
		///   name of field to use if geometry is found after
		///   sqlQueryNameGEOUID
		/// </param>
		/// <param name="_forceValue">
		///   if True, read the whole field value instead of a chunk
		/// </param>
		/// <returns>
		///   VARIANT array containing all bytes of BLOB
		/// </returns>
		[return: Elrevia.Vcl.OleVariant()]
		public override object sqlQueryGetGeomVAR(
			[System.Runtime.InteropServices.In] string _field, [System.Runtime.InteropServices.In] string _fieldEx,
			[System.Runtime.InteropServices.In] [System.Runtime.InteropServices.DefaultParameterValue(false)] bool _forceValue)
		{
			int fieldno;
			int recSize;
			if (fldGeometry == null)
			{
				if (Elrevia.Delphi.Units.System.bdb(_fieldEx, "") == 0)
					fldGeometry = adoQuery.Fields[OleVariantHelper.op_Implicit(_field)];
				else
				{
					try
					{
						for (fieldno = 0; fieldno <= (adoQuery.Fields.Count - 1); fieldno++)
						{
							if (Elrevia.Vcl.Units.SysUtils.CompareText(adoQuery.Fields[OleVariantHelper.op_Implicit(fieldno)].Name, _field) == 0)
							{
								fldGeometry = adoQuery.Fields[OleVariantHelper.op_Implicit(fieldno)];
								break;
							}
						}
						if (fldGeometry == null)
							Elrevia.Vcl.Units.SysUtils.Abort();
					}
					catch (System.Exception TObject_E)
					{
						object E = TObject_E is System.Runtime.CompilerServices.RuntimeWrappedException ?
							((System.Runtime.CompilerServices.RuntimeWrappedException)TObject_E).WrappedException :
							TObject_E;
						Elrevia.Delphi.Units.System.baf = E;
						fldGeometry = adoQuery.Fields[OleVariantHelper.op_Implicit(_fieldEx)];
						Elrevia.Delphi.Units.System.baf = null;
					}
				}
			}
			if (IsMySql | _forceValue)
			{
				blobGeometry = OleVariantHelper.op_Implicit(LorlaRel.NDK.Units.GisDefs.ConvertVar(fldGeometry.Value));
			}
			else
			{
				recSize = fldGeometry.ActualSize;
				if (recSize > 0)
					blobGeometry = fldGeometry.GetChunk(recSize);
				else
					blobGeometry = OleVariantHelper.op_Implicit(Elrevia.Vcl.Units.Variants.Null());
			}
			object Result = blobGeometry;
			return Result;
		}

		/// <summary>
		///   Return BLOB of a given field into PByte pointer.
		/// </summary>
		/// <param name="_field">
		///   name of field to use if geometry is not found after
		///   sqlQueryNameGEOUID
		/// </param>
		/// <param name="_fieldEx">
		///   name of field to use if geometry is found after
		///   sqlQueryNameGEOUID
		/// </param>
		/// <returns>
		///   pointer to byte stream
		/// </returns>
		public override TGIS_Bytes sqlQueryGetGeomPtr([System.Runtime.InteropServices.In] string _field, [System.Runtime.InteropServices.In] string _fieldEx)
		{
			TGIS_Bytes Result = null;
			sqlQueryGetGeomVAR(_field, _fieldEx, false);
			if (!Elrevia.Vcl.Units.Variants.VarIsNull(OleVariantHelper.op_Implicit(blobGeometry)))
			{
				var paGeom = blobGeometry as byte[];
				blobBytes = new TGIS_Bytes(paGeom, 0);
				Result = blobBytes;
			}
			return Result;
		}

		/// <summary>
		///   Set BLOB field chunk value.
		/// </summary>
		/// <param name="_id">
		///   recordset index,
		/// </param>
		/// <param name="_name">
		///   BLOB field name
		/// </param>
		/// <param name="_data">
		///   variant array containing all bytes of BLOB
		/// </param>
		/// <param name="_blob">
		///   blob input buffer
		/// </param>
		public override void sqlTableSetGeometry(
			[System.Runtime.InteropServices.In] int _id, [System.Runtime.InteropServices.In] string _name,
			[System.Runtime.InteropServices.In] [Elrevia.Vcl.OleVariant()] object _data,
			[System.Runtime.InteropServices.In] [System.Runtime.InteropServices.DefaultParameterValue(null)] TMemoryStream _blob)
		{
			if (IsPostgreSQL)
				tableParams[_id].set_Values(_name, OleVariantHelper.op_Implicit(_data));
			else
				adoTables[_id].Fields[OleVariantHelper.op_Implicit(_name)].AppendChunk(_data);
		}

		/// <summary>
		///   Set prepared query BLOB field chunk value.
		/// </summary>
		/// <param name="_name">
		///   BLOB field name
		/// </param>
		/// <param name="_data">
		///   variant array containing all bytes of BLOB
		/// </param>
		public override void sqlQuerySetGeometry(
			[System.Runtime.InteropServices.In] string _name,
			[System.Runtime.InteropServices.In] [Elrevia.Vcl.OleVariant()] object _data)
		{
			sqlQuerySetField(0, _name, OleVariantHelper.op_Implicit(_data), -1);
		}

		/// <summary>
		///   Unprepare of the sqlQueryGetGeomPtr method.
		/// </summary>
		public override void sqlQueryUnPrepareGetGeom()
		{
			blobBytes.Reset();
			{
				object _temp_object = blobBytes;
				LorlaRel.NDK.Units.GisDefs.FreeObject(ref _temp_object);
				blobBytes = _temp_object as TGIS_Bytes;
			}
		}

		/// <summary>
		///   Find and return the binded field index.
		/// </summary>
		/// <param name="_field">
		///   field to be found
		/// </param>
		/// <returns>
		///   index of fieldInfo (negative if not found);
		/// </returns>
		public override int sqlBindField([System.Runtime.InteropServices.In] string _field)
		{
			int i = 0;
			int fieldIndex = -1;
			// search for field index
			for (i = 0; i <= (adoQuery.Fields.Count - 1); i++)
				if (Elrevia.Vcl.Units.SysUtils.CompareText(adoQuery.Fields[OleVariantHelper.op_Implicit(i)].Name, _field) == 0)
				{
					fieldIndex = i;
					break;
				}
			Field fldInfo;
			// try to get table field
			if (fieldIndex >= 0)
				fldInfo = adoQuery.Fields[OleVariantHelper.op_Implicit(_field)];
			else
				fldInfo = null;
			if (fldInfo != null)
			{
				if (((bindedFields == null ? 0 : bindedFields.Length) - 1) < (fieldIndex + 1))
					System.Array.Resize(ref bindedFields, fieldIndex + 1);
				bindedFields[fieldIndex].FieldInfo = fldInfo;
				bindedFields[fieldIndex].FieldName = fldInfo.Name;
			}
			return fieldIndex;
		}

		/// <summary>
		///   Create a new database.
		/// </summary>
		/// <param name="_path">
		///   file name of dataset (full path)
		/// </param>
		/// <param name="_extent">
		///   file extent
		/// </param>
		/// <param name="_type">
		///   supported shape type
		/// </param>
		/// <param name="_storage">
		///   type of storage
		/// </param>
		/// <param name="_layerName">
		///   layer name related with SQL driver designed for non file
		///   based storage
		/// </param>
		public override void sqlBuild(
			[System.Runtime.InteropServices.In] string _path, [System.Runtime.InteropServices.In] TGIS_Extent _extent,
			[System.Runtime.InteropServices.In] TGIS_ShapeType _type, [System.Runtime.InteropServices.In] string _storage,
			[System.Runtime.InteropServices.In] string _layerName)
		{
			string tab = null;
			string layer;
			string absPath;
			string file;
			TGIS_Ini ini;
			if ((LorlaRel.NDK.Units.GisDefs.GetSQLParamFromPath(_path, cs.akt(""), ref tab) == 1) && Elrevia.Delphi.Units.System.bdb(tab, "") == 0)
			{
				layer = _layerName;
				if (Elrevia.Delphi.Units.System.bdb(layer, "") == 0)
					layer = LorlaRel.NDK.Units.GisDefs.GetFileName(LorlaRel.NDK.Units.GisDefs.GetPathNoExt(_path));
				layer = LorlaRel.NDK.Units.GisDefs.CanonicalSQLName(layer, cs.akt("TgBBAE0ARQA=") );
				absPath = LorlaRel.NDK.Units.GisDefs.GetPathAbsolute("", _path);
				if (!System.IO.File.Exists(absPath))
				{
					file = LorlaRel.NDK.Units.GisDefs.CreateMSJET(LorlaRel.NDK.Units.GisDefs.GetFilePath(absPath) + cs.akt("XAA=") + cs.akt("") );
					ini = new TGIS_Ini(null, _path);
					try
					{
						ini.Section = cs.akt("VABhAHQAdQBrAEcASQBTACAATABhAHkAZQByAA==");
						ini.WriteString(cs.akt(""), _storage);
						ini.WriteString(cs.akt(""), layer);
						ini.WriteString(cs.akt("RABpAGEAbABlAGMAdAA="), cs.akt("TQBTAEoARQBUAA=="));
						ini.WriteString(cs.akt("QQBEAE8A"), file);
					}
					finally
					{
						ini.Save();
						{
							object _temp_object = ini;
							LorlaRel.NDK.Units.GisDefs.FreeObject(ref _temp_object);
							ini = _temp_object as TGIS_Ini;
						}
					}
				}
			}
		}

		/// <summary>
		///   Start updating a table.
		/// </summary>
		/// <param name="_table">
		///   original table name
		/// </param>
		/// <param name="_tableEx">
		///   extended table name with UID
		/// </param>
		public override void sqlUpdateStart(
			[System.Runtime.InteropServices.In] string _table, [System.Runtime.InteropServices.In] string _tableEx)
		{
		}

		/// <summary>
		///   Returns handle to strings set with values which should be
		///   used for updating.
		/// </summary>
		/// <param name="_idx">
		///   recordset index (0 to 2)
		/// </param>
		/// <returns>
		///   handle to StringList; null for an index out of range
		/// </returns>
		public override TStringList sqlGetParams([System.Runtime.InteropServices.In] int _idx)
		{
			if ((_idx<0) || (_idx>2))
				return null;
			else
				return tableParams[_idx];
		}

		/// <summary>
		///   Return True if geometry is text, false otherwise.
		/// </summary>
		/// <returns>
		///   True if geometry is text, false otherwise
		/// </returns>
		public override bool sqlQueryGeometryIsText()
		{
			bool Result;
			if (fldGeometry != null)
			{
				if ((fldGeometry.Type_ == 202) || (fldGeometry.Type_ == 203) ||
					(fldGeometry.Type_ == 200) ||
					(fldGeometry.Type_ == 201))
					Result = true;
				else
					Result = false;
			}
			else
				Result = false;
			return Result;
		}

		/// <summary>
		///   Free the instance. Should not be called from user code.
		///   Use Free instead.
		/// </summary>
		public override void Dispose()
		{
			int i;
			if (!Disposed_)
			{
				sqlDisconnect();
				for (i = 0; i < 3; i++)
				{
					{
						object _temp_object = tableParams[i];
						LorlaRel.NDK.Units.GisDefs.FreeObject(ref _temp_object);
						tableParams[i] = _temp_object as TStringList;
					}
				}
				base.Dispose();
				Disposed_ = true;
			}
		}

		private static double prepareFloat([System.Runtime.InteropServices.In] TGIS_DbAdo _dbAdo, double _val)
		{
			double Result;
			if (_dbAdo.IsMySql)
				Result = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(Elrevia.Vcl.Units.SysUtils.Format(cs.akt("JQAuADEANABnAA=="), new object[] {_val}));
			else
				Result = _val;
			return Result;
		}

		private static void rebindFields([System.Runtime.InteropServices.In] TGIS_DbAdo _dbAdo)
		{
			int fieldno;
			for (fieldno = 0; fieldno <= ((_dbAdo.bindedFields == null ? 0 : _dbAdo.bindedFields.Length) - 1); fieldno++)
			{
				if (Elrevia.Delphi.Units.System.bdb(_dbAdo.bindedFields[fieldno].FieldName, "") != 0)
					_dbAdo.bindedFields[fieldno].FieldInfo = _dbAdo.adoQuery.Fields[OleVariantHelper.op_Implicit(_dbAdo.bindedFields[fieldno].FieldName)];
			}
		}

		[System.Runtime.InteropServices.ComVisible(false)]
		[System.CLSCompliant(false)]
		public class TGIS_DbAdoClass : TGIS_DbAbstract.zl
		{
			/// <summary>
			///   CLASS instance.
			/// </summary>
			public static TGIS_DbAdoClass Instance;
			
			public TGIS_DbAdoClass() : base()
			{
				FInstanceTypeHandle = typeof(TGIS_DbAdo).TypeHandle;
				FClassParent = TGIS_DbAbstract.zl.dqw;
			}

			static TGIS_DbAdoClass()
			{
				Instance = new LorlaRel.NDK.TGIS_DbAdo.TGIS_DbAdoClass();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_DbAdo).TypeHandle);
			}

			public override object akz()
			{
				object Result = new LorlaRel.NDK.TGIS_DbAdo() ;
				return Result;
			}
		}

		/// <summary>
		///   Binded fields record.
		/// </summary>
		[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
		internal struct BindedField
		{
			/// <summary>
			///   Recordset field.
			/// </summary>
			public Field FieldInfo;

			/// <summary>
			///   Field name. Placeholder for initial binding.
			/// </summary>
			public string FieldName;

			static BindedField()
			{
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisDbADO).TypeHandle);
			}
		}
	}
} // end unit
