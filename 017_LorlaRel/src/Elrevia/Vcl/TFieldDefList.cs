/*
 * Flattens a dataset's field definitions into one list keyed by name, so that nested ADT and array
 * definitions can be found by their qualified names. The list is rebuilt on demand: GetFieldDef
 * calls Update when the list is not Updated. UpdateList refreshes the dataset's FieldDefs when the
 * dataset is active, then walks them with AddFieldDefs. GetUpdated ties the list's validity to the
 * FieldDefs' own Updated flag, so stale definitions force a rebuild.
 */
namespace Elrevia.Vcl {
  using System;
  using System.ComponentModel;
  using System.ComponentModel.Design;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  using Elrevia.Delphi;

  /// <summary>
  ///   TFieldDefList is a TStringList-based list of flattened field definitions from a database.
  /// </summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
  public partial class TFieldDefList : TFlatList {

    /// <summary>
    /// Class-reference object for TFieldDefList. Its akz method constructs a list for the given
    /// dataset.
    /// </summary>
    [ComVisible(false), CLSCompliant(false)]
    public class mp : TFlatList.FlatListClass {
      public static Elrevia.Vcl.TFieldDefList.mp bwj;

      public mp() {
        this.FInstanceTypeHandle = typeof(Elrevia.Vcl.TFieldDefList).TypeHandle;
        this.FClassParent        = Elrevia.Vcl.TFlatList.FlatListClass.Instance;
      }

      static mp() {
        bwj=new Elrevia.Vcl.TFieldDefList.mp();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.TFieldDefList).TypeHandle);
      }

      public virtual System.Object akz(TDataSet ADataSet) {
        System.Object result;
        result=new TFieldDefList(ADataSet);
        return result;
      }
    } //*** TFieldDefList.mp

    static TFieldDefList() {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
    }

    public TFieldDefList(TDataSet ADataSet) : base(ADataSet) {
    }

    internal TFieldDef GetFieldDef(int Index) {
      TFieldDef result;

      // Rebuilds before reading, so that indexes refer to the current flattened contents.
      if (!this.Updated) {
        this.Update();
      }
      result=(this.get_Objects(Index) as TFieldDef);
      return result;
    }

    protected internal override bool GetUpdated() {
      bool result;

      // The list is valid only while both its own JIAPURUZd flag and the dataset's FieldDefs
      // report that they are up to date.
      if (this.JIAPURUZd && this.DataSet.FieldDefs.Updated) {
        result=true;
      } else {
        result=false;
      }
      return result;
    }

    protected internal override void UpdateList() {
      if (this.DataSet.Active) {
        this.DataSet.FieldDefs.Update();
      }
      AddFieldDefs(this,"",this.DataSet.FieldDefs);
    }

    public TFieldDef FieldByName([In] System.String Name) {
      TFieldDef result;

      result=this.FindItem(Name,true) as TFieldDef;
      return result;
    }

    /// <summary>
    /// Find and FieldByName differ only in the boolean they pass to FindItem.
    /// </summary>
    public TFieldDef Find([In] System.String Name) {
      TFieldDef result;

      result=this.FindItem(Name,false) as TFieldDef;
      return result;
    }

    /// <summary>
    ///   Index is zero-based list index.
    /// </summary>
    [Browsable(false), IndexerName("FieldDefs")]
    public TFieldDef this[int Index] {
      get {
        TFieldDef result; result=this.GetFieldDef(Index); return result;
      }
    }

    /// <summary>
    /// Recursive walk that adds each definition under Prefix plus its Name. Children of a named
    /// definition continue with that qualified name plus a separator string. Children of an unnamed
    /// definition are flattened without a prefix. Each array contributes Size entries, all pointing
    /// at its single element definition, ChildDefs[0].
    /// </summary>
    private static void AddFieldDefs([In] TFieldDefList List, [In] string Prefix, [In] TFieldDefs Defs) {
      int last =Defs.Count-1;
      int index=0;
      if (last>=index) {
        last++;
        do {
          {
            TFieldDef fieldDef=Defs[index];
            string name       =Prefix+fieldDef.Name;
            List.AddObject(name,fieldDef);
            if (fieldDef.HasChildDefs()) {
              if (fieldDef.DataType==TFieldType.ftArray) {
                {
                  TFieldDef elementDef=fieldDef.ChildDefs[0];
                  int lastElement     =fieldDef.Size-1;
                  int element         =0;
                  if (lastElement>=element) {
                    lastElement++;
                    do {
                      {
                        // Example: an array of Size 2 adds its own entry plus two element entries,
                        // formatted from its name with indexes 0 and 1. ADT elements are then
                        // expanded under each element name.
                        string elementName=Elrevia.Vcl.Units.SysUtils.Format(cs.akt(""),new System.Object[]{ name,element});
                        List.AddObject(elementName,elementDef);
                        if (elementDef.DataType==TFieldType.ftADT) {
                          {
                            AddFieldDefs(List,elementName+cs.akt("LgA="),elementDef.ChildDefs);
                          }
                        }
                      }
                      element++;
                    } while (element != lastElement);}
                }
              } else {
                if ((fieldDef.Attributes&TFieldAttributes.faUnNamed)!=0) {
                  {
                    // An empty prefix is passed here, not Prefix, so unnamed levels disappear from
                    // the qualified names.
                    AddFieldDefs(List,"",fieldDef.ChildDefs);
                  }
                } else {
                  {
                    AddFieldDefs(List,Prefix+fieldDef.Name+cs.akt("LgA="),fieldDef.ChildDefs);
                  }
                }
              }
            }
          }
          index++;
        } while (index != last);}
    }
  } //*** TFieldDefList
} //*** Elrevia.Vcl namespace
