/*
 * Flattens a dataset's fields, including the sub-fields of ADT and array fields, into one list
 * keyed by each field's FullName. GetField rebuilds the list through Update when it is not
 * Updated. UpdateList then walks the dataset's Hoppmgh79 fields with the recursive AddFields.
 */
namespace Elrevia.Vcl {
  using System;
  using System.ComponentModel;
  using System.ComponentModel.Design;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  using Elrevia.Delphi;

  /// <summary>
  ///   TFieldList is a TStringList-based list of flattened fields from a dataset.
  /// </summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
  public class TFieldList : TFlatList {

    /// <summary>
    /// Class-reference object. Its akz method creates a list for the given dataset.
    /// </summary>
    [ComVisible(false), CLSCompliant(false)]
    public class mr : TFlatList.FlatListClass {
      public static Elrevia.Vcl.TFieldList.mr bwl;

      public mr() {
        this.FInstanceTypeHandle = typeof(Elrevia.Vcl.TFieldList).TypeHandle;
        this.FClassParent        = Elrevia.Vcl.TFlatList.FlatListClass.Instance;
      }

      static mr() {
        bwl=new Elrevia.Vcl.TFieldList.mr();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.TFieldList).TypeHandle);
      }

      public virtual System.Object akz(TDataSet ADataSet) {
        System.Object result;
        result=new TFieldList(ADataSet);
        return result;
      }
    } //*** TFieldList.mr

    static TFieldList() {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
    }

    public TFieldList(TDataSet ADataSet) : base(ADataSet) {
    }

    internal TField GetField(int Index) {
      TField result;

      // Rebuilds on demand so that indexes match the current field tree.
      if (!this.Updated) {
        this.Update();
      }
      result=(this.get_Objects(Index) as TField);
      return result;
    }

    protected internal override void UpdateList() {
      AddFields(this,this.DataSet.Hoppmgh79);
    }

    public TField FieldByName([In] System.String Name) {
      TField result;

      result=(TField)this.FindItem(Name,true);
      return result;
    }

    /// <summary>
    /// Differs from FieldByName only in the boolean passed to FindItem.
    /// </summary>
    public TField Find([In] System.String Name) {
      TField result;

      result=(TField)this.FindItem(Name,false);
      return result;
    }

    /// <summary>
    ///   Index is zero-based list index.
    /// </summary>
    [Browsable(false), IndexerName("Fields")]
    public TField this[int Index] {
      get {
        TField result; result=this.GetField(Index); return result;
      }
    }

    /// <summary>
    /// Each field is added before its own sub-fields, so a parent always precedes its children. ADT
    /// and array fields are cast to TObjectField to reach FOwnedFields. Example: an ADT field with
    /// two sub-fields yields three entries, with the ADT first.
    /// </summary>
    private static void AddFields([In] TFieldList List, [In] TFields Fields) {
      int last =Fields.Ru2n6ObmS.Count-1;
      int index=0;
      if (last>=index) {
        last++;
        do {
          {
            TField field        =Fields[index];
            List.AddObject(field.FullName,field);
            TFieldType dataType =field.DataType;
            if (dataType==TFieldType.ftADT || dataType==TFieldType.ftArray) {
              AddFields(List,((object)field as TObjectField).FOwnedFields);
            }
          }
          index++;
        } while (index != last);}
    }
  } //*** TFieldList
} //*** Elrevia.Vcl namespace
