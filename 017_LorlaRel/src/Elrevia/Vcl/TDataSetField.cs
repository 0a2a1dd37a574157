/*
 * Models a field whose value is a whole nested data set. The nested data set is created lazily
 * through the owning data set's CreateNestedDataSet and cached in nestedDataSetCache. It is
 * replaced through SetNestedDataSet, which keeps the owner's NestedDataSets list and this field's
 * FFields in step with the cache. Bind opens or closes the nested set together with the field, and
 * Assign copies rows from another such field record by record. Dispose detaches the nested set and
 * frees storedDataSet.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.ComponentModel;
using Elrevia.Delphi;

#pragma warning disable 1591

namespace Elrevia.Vcl
{
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
	public class TDataSetField : Elrevia.Vcl.TObjectField
	{
		#region Locals

        internal Elrevia.Vcl.TDataSet storedDataSet;

        /// <summary>
        /// Null until EnsureNestedDataSet or SetNestedDataSet fills it. Bind and
        /// SetIncludeObjectField read it directly, so they never trigger creation.
        /// </summary>
        internal Elrevia.Vcl.TDataSet nestedDataSetCache;

        internal bool includeObjectFlag;

		#endregion Locals

		#region Constructor

		public TDataSetField( System.ComponentModel.Component AOwner
		) : base( AOwner )
		{
			SetDataType( Elrevia.Vcl.TFieldType.ftDataSet ) ;
		}
		
		static TDataSetField() 
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
		}

		#endregion Constructor

		#region Methods

		internal Elrevia.Vcl.TDataSet EnsureNestedDataSet(
		)
		{
			// Creation is skipped while the owning data set has csReading in its component state.
			// During loading the result can therefore be null, and creation is tried again on the
			// next call.
			if (nestedDataSetCache == null && (TComponentHelper.get_ComponentState(DataSet) & Elrevia.Vcl.TComponentState.csReading) == 0)
			{
				nestedDataSetCache = DataSet.CreateNestedDataSet( this ) ;
			}
			Elrevia.Vcl.TDataSet Result = nestedDataSetCache;
			return Result;
		}
		
		internal void SetNestedDataSet( Elrevia.Vcl.TDataSet newDataSet )
		{
			// The old nested set is closed and unlinked, with its bAJ8vbDSK cleared and its entry
			// removed from the owner's NestedDataSets, before any replacement is attached.
			if (nestedDataSetCache != null)
			{
				nestedDataSetCache.Close(  ) ;
				nestedDataSetCache.bAJ8vbDSK = null;
				if (DataSet != null)
				{
					DataSet.NestedDataSets.Remove( nestedDataSetCache ) ;
				}
			}
			if (newDataSet != null)
			{
				// DataSet is dereferenced here without a check, so attaching a non-null data set
				// requires this field to belong to a data set.
				DataSet.NestedDataSets.Add( newDataSet ) ;
				FFields = newDataSet.Fields;
			}
			else
			{
				// Passing null sets FFields back to FOwnedFields rather than to a nested Fields
				// collection.
				FFields = FOwnedFields;
			}
			nestedDataSetCache = newDataSet;
		}
		
		internal void SetIncludeObjectField( bool value )
		{
			// CheckInactive runs before the flag is stored, so if it throws the flag keeps its old
			// value. With no nested set yet, the flag changes without any check.
			if (nestedDataSetCache != null)
			{
				nestedDataSetCache.CheckInactive(  ) ;
			}
			includeObjectFlag = value;
		}
		
		protected internal override void Bind( bool Binding
		)
		{
			base.Bind( Binding ) ;
			// Uses the cache rather than NestedDataSet, so binding never creates the nested set.
			// Binding opens it only when it is dsInactive, and unbinding always closes it.
			if (nestedDataSetCache != null)
			{
				if (Binding)
				{
					if (nestedDataSetCache.State == Elrevia.Vcl.TDataSetState.dsInactive)
					{
						nestedDataSetCache.Open(  ) ;
					}
				}
				else
				{
					nestedDataSetCache.Close(  ) ;
				}
			}
		}
		
		protected internal override bool GetCanModify()
		{
            int canModify;
            // Reading NestedDataSet may create the nested set as a side effect. The field counts
            // as modifiable only when base allows it and the nested set exists and is active.
            // Example: base returns true but the nested set is closed, so canModify is 0 and the
            // result is false.
            if (!base.GetCanModify() || (NestedDataSet == null) || !nestedDataSetCache.Active)
            {
                canModify = 0;
            }
            else
            {
                canModify = 1;
            }
            bool Result = canModify != 0;
			return Result ;
		}
		
		protected internal override string GetClassDesc()
		{
            string upperDesc;
            // The format string comes from an encoded literal and is filled with FieldTypeNames
            // looked up by this field's DataType.
            string format = TextHelpers.DecodeBase64Unicode("KAAlAHMAKQA=");
            object[] args = new object[1];
            args[0] = Elrevia.Vcl.Units.Db.FieldTypeNames[(int) DataType];
            string desc = Elrevia.Vcl.Units.SysUtils.Format(format, args);
            // For a non-null field, the text is upper-cased when bdb(desc, null) returns nonzero
            // and replaced by an empty string otherwise. For a null field, the formatted text is
            // returned unchanged.
            if (!IsNull)
            {
                if (Elrevia.Delphi.Units.System.bdb(desc, null) != 0)
                {
                    upperDesc = desc.ToUpper();
                }
                else
                {
                    upperDesc = "";
                }
                desc = upperDesc;
            }
            return desc;
		}
		
		protected internal override Elrevia.Vcl.TFields GetFields(
		)
		{
			// Makes sure the nested set is created, when possible, before base.GetFields supplies
			// the collection.
			if (nestedDataSetCache == null)
			{
				EnsureNestedDataSet(  ) ;
			}
			Elrevia.Vcl.TFields Result = base.GetFields() ;
			return Result;
		}
		
		public override void Dispose(
		)
		{
			if ( !Disposed_ )
			{
                // Detaching first closes the nested set, removes it from the owner's list and
                // points FFields back at FOwnedFields, all before the base class disposes.
                SetNestedDataSet( null );
                object storedObject = this.storedDataSet;
				// FreeAndNil takes an object by reference, so the field goes through a local of
				// type object and is written back afterwards.
				Elrevia.Vcl.Units.SysUtils.FreeAndNil( ref storedObject );
                this.storedDataSet = storedObject as Elrevia.Vcl.TDataSet;
                base.Dispose();
                Disposed_ = true ;
			}
		}
		
		public override void Assign(
			System.MarshalByRefObject Source
		)
		{
            int i;
			base.Assign( Source ) ;
			if ( Source is Elrevia.Vcl.TDataSetField )
			{
                Elrevia.Vcl.TDataSet nestedDataSet = ((Elrevia.Vcl.TDataSetField) Source).NestedDataSet;
                // Rows are copied only when both nested sets exist. Otherwise only base.Assign has
                // any effect.
                if ((nestedDataSet != null) && (NestedDataSet != null))
                {
                    // Walks the source from its first record to Eof, appending and posting one
                    // record in this field's nested set per source record. The source cursor is
                    // left at Eof.
                    nestedDataSet.First();
                    while (!nestedDataSet.Eof)
                    {
                        NestedDataSet.Append();
                        int firstIndex = 0;
                        int lastIndex = NestedDataSet.Fields.Count - 1;
                        for (i = firstIndex; i <= lastIndex; i++)
                        {
                            // Fields are matched by name, so column order may differ, and a target
                            // field with no match keeps what the appended record gave it. Example:
                            // target fields ID and Name, source with only ID, so each appended
                            // record gets ID copied and Name untouched.
                            Elrevia.Vcl.TField field = nestedDataSet.FieldByName(NestedDataSet.Fields[i].FieldName);
                            if (field != null)
                            {
                                NestedDataSet.Fields[i].Assign(field);
                            }
                        }
                        NestedDataSet.Post();
                        nestedDataSet.Next();
                    }
                }
			}
			else
			{
				base.Assign( Source ) ;
			}
		}
		
		#endregion Methods

		#region Properties

		[System.ComponentModel.Browsable(false)]
        public Elrevia.Vcl.TDataSet NestedDataSet
		{
			get
			{
                Elrevia.Vcl.TDataSet Result = EnsureNestedDataSet();
				return Result;
			}
		}
		
		[System.ComponentModel.DefaultValue((short)0),
			System.ComponentModel.Browsable(true)]
		public bool IncludeObjectField
		{
			get
			{
                bool Result = includeObjectFlag;
				return Result;
			}
			set
			{
				SetIncludeObjectField( value ) ;
			}
		}

		#endregion Properties

		[CLSCompliant(false), ComVisible(false)]
		public class DataSetFieldMetaclass : Elrevia.Vcl.TObjectField.ou
		{
			public static DataSetFieldMetaclass Instance;
			
			public DataSetFieldMetaclass(
			): base(
			)
			{
				FInstanceTypeHandle = typeof( Elrevia.Vcl.TDataSetField ).TypeHandle;
				FClassParent = Elrevia.Vcl.TObjectField.ou.bze;
			}
			
			static DataSetFieldMetaclass() 
			{
				Instance = new Elrevia.Vcl.TDataSetField.DataSetFieldMetaclass(  ) ;
				RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.TDataSetField).TypeHandle);
			}
			
			public override object CreateInstance( System.ComponentModel.Component AOwner )
			{
				object Result = new Elrevia.Vcl.TDataSetField( AOwner ) ;
				return Result;
			}
		}
	}
}
