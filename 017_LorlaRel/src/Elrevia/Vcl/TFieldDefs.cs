/*
 * Collection of TFieldDef items for a dataset or, when owned by a TFieldDef, for that definition's
 * children. Update invalidates the dataset's flattened FieldDefList and repopulates this
 * collection through the dataset's InitFieldDefs. FieldDefUpdate and ChildDefUpdate forward change
 * notices, the latter only when the dataset's root FieldDefs is not in the middle of an update.
 * Add and AddFieldDef create items, and SetItemName generates names for unnamed items in child
 * collections.
 */
namespace Elrevia.Vcl {
  using System;
  using System.ComponentModel;
  using System.ComponentModel.Design;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  using Elrevia.Delphi;

  /// <summary>
  ///   TFieldDefs is a collection of TFieldDef objects that represent the
  ///   field definitions of a table or query.
  /// </summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
  public partial class TFieldDefs : TDefCollection {
    /// <summary>
    /// Class-reference object. Its akz method builds a TFieldDefs for the given owner.
    /// </summary>
    [ComVisible(false), CLSCompliant(false)]
    public class mq : TDefCollection.mf {
      public static Elrevia.Vcl.TFieldDefs.mq bwk;

      public mq() {
        this.FInstanceTypeHandle = typeof(Elrevia.Vcl.TFieldDefs).TypeHandle;
        this.FClassParent        = Elrevia.Vcl.TDefCollection.mf.bvk;
      }

      static mq() {
        bwk=new Elrevia.Vcl.TFieldDefs.mq();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.TFieldDefs).TypeHandle);
      }

      public virtual System.Object akz(System.MarshalByRefObject AOwner) {
        System.Object result;
        result=new TFieldDefs(AOwner);
        return result;
      }
    } //*** TFieldDefs.mq

    internal TFieldDef FParentDef;
    internal bool FHiddenFields;

    static TFieldDefs() {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
    }

    internal TFieldDef GetItem(int Index) {
      TFieldDef result;

      result=((object)base[Index] as TFieldDef);
      return result;
    }

    internal void SetItem(int Index, TFieldDef Value) {
      base[Index]=Value;
    }

    internal void SetHiddenFields(bool Value) {
      this.FHiddenFields=Value;
      // Clearing Updated makes the next update re-read the definitions with the new setting.
      this.Updated=false;
    }

    protected internal void FieldDefUpdate(object Sender) {
      this.DoUpdate(Sender);
      // Every update notice also invalidates the flattened definition list, so that list rebuilds
      // from the current definitions.
      this.DataSet.FieldDefList.Updated=false;
    }

    protected internal void ChildDefUpdate(object Sender) {
      // Child collections stay silent while the root FieldDefs has a nonzero UpdateCount or a
      // nonzero CIlkV3lVi, so no notice fires in the middle of a batch.
      if (this.DataSet.FieldDefs.UpdateCount==0 && ((TDefCollection)this.DataSet.FieldDefs).CIlkV3lVi==0) {
        this.DoUpdate(Sender);
      }
    }

    protected internal override void SetItemName(TCollectionItem AItem) {
      // Top-level items get the base naming. Items of a collection owned by a TFieldDef keep any
      // name they already have.
      if (object.Equals(((TOwnedCollection)this).GetOwner(),((object)this.DataSet))) {
        base.SetItemName(AItem);
      } else {
        TNamedItem item=(object)AItem as TNamedItem;
        if (Elrevia.Delphi.Units.System.bdb(item.Name,"")==0) {
          // The generated name is the parent definition's Name, then the part of the item's class
          // name returned by bdn(…, 2, 5), then ID + 1. For example, the item with ID 0 ends in 1.
          item.Name=(((TOwnedCollection)this).GetOwner() as TFieldDef).Name+Elrevia.Delphi.Units.System.bdn(TCollectionItem.ClassName(((Elrevia.Delphi.Units.System.bbt(item)) as TNamedItem.oq)),2,5)+Convert.ToString(item.ID+1);
        }
      }
    }

    public TFieldDef AddFieldDef() {
      TFieldDef result;

      result=(Add() as TFieldDef);
      return result;
    }

    public TFieldDef Find([In] System.String Name) {
      TFieldDef result;

      // Unlike the base Find, a missing name is reported as a database error formatted with Name,
      // passing the dataset.
      if (((result=((object)base.Find(Name) as TFieldDef))==null)) {
        string message=Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBGAGkAZQBsAGQATgBvAHQARgBvAHUAbgBkAA=="));
        Elrevia.Vcl.Units.Db.DatabaseErrorFmt(message,new System.Object[]{ Name},DataSet);
      }
      return result;
    }


    public void Update() {
      // The flattened list is invalidated first, so it rebuilds after InitFieldDefs repopulates
      // this collection.
      this.DataSet.FieldDefList.Updated=false;
      this.UpdateDefs(new TDefUpdateMethod(this.DataSet.InitFieldDefs));
    }

    public void Add([In] System.String Name, TFieldType DataType, [DefaultParameterValue(0)] int Size, 
                    [DefaultParameterValue(false)] bool Required) {
      // The name check runs before any item is added.
      if (Elrevia.Delphi.Units.System.bdb(Name,"")==0) {
        Elrevia.Vcl.Units.Db.DatabaseError(Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), cs.akt("")),this.DataSet);
      }
      BeginUpdate();
      try {
        // If setting a property fails, the partly built definition is freed before the exception
        // is rethrown, and the finally block ends the update in either case. DataType is set
        // before Size because setting DataType overwrites Size.
        TFieldDef fieldDef=AddFieldDef();
        try {
          fieldDef.Name    =Name;
          fieldDef.DataType=DataType;
          fieldDef.Size    =Size;
          fieldDef.Required=Required;
        } catch (System.Exception Exception) {
          object E=Exception is System.Runtime.CompilerServices.RuntimeWrappedException?(Exception as System.Runtime.CompilerServices.RuntimeWrappedException).WrappedException:(Exception);
          Elrevia.Delphi.Units.System.baf=E;
          fieldDef.Free();
          throw;
        }

      } finally {
        this.EndUpdate();
      }
    }

    [
      Browsable       (false)
    ]
    public bool HiddenFields {
      get {
        bool result; result=this.FHiddenFields; return result;
      }
      set {
        this.SetHiddenFields(value);
      }
    }

    /// <summary>
    ///   Index zero-based item in the array.
    /// </summary>
    [
      Browsable(false),
      IndexerName("Items")
    ]
    public TFieldDef this[int Index] {
      get {
        TFieldDef result; result=this.GetItem(Index); return result;
      }
      set {
        this.SetItem(Index,value);
      }
    }

    /// <summary>
    ///   ParentDef points to the parent field definition (TFieldDef) of a
    ///   nested data set.
    /// </summary>
    [
      Browsable       (false)
    ]
    public TFieldDef ParentDef {
      get {
        TFieldDef result; result=this.FParentDef; return result;
      }
    }

  } //*** TFieldDefs
} //*** Elrevia.Vcl namespace
