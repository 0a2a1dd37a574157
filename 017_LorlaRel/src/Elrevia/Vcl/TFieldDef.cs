/*
 * Holds one field's definition (name, type, size, precision, attribute flags and optional nested
 * definitions) and turns it into a live TField. CreateField calls CreateFieldComponent, which asks
 * the owning TFieldDefs' dataset for the field class that matches DataType, builds the field and
 * copies these settings onto it. CreateField then recurses into ChildDefs so that ADT and array
 * fields receive their sub-fields. Child definitions live in a TFieldDefs collection that is
 * created on first ChildDefs access, while HasChildDefs inspects it without creating it. Setting
 * DataType resets Size and Precision, so code that copies a definition sets DataType first.
 */
namespace Elrevia.Vcl {
  using System;
  using System.ComponentModel;
  using System.ComponentModel.Design;
  using System.Runtime.InteropServices;

  using Elrevia.Delphi;

  /// <summary>
  ///   TFieldDef describes and controls the layout of a TField.
  /// </summary>
  /// <remarks>
  ///   TFieldDef describes the layout of a TField, including the
  ///   field's name, type and size, and if it is a required field.
  ///   The FieldClass defines the kind of TField object created when
  ///   the TFieldDef is turned into a real TField via the CreateField method.
  /// </remarks>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
  public partial class TFieldDef : TNamedItem {
    /// <summary>
    /// Class-reference object for TFieldDef: bwi holds its instance, and both akz overloads
    /// construct TFieldDef objects.
    /// </summary>
    [ComVisible(false), CLSCompliant(false)]
    public class mo : TNamedItem.oq {
      public static  Elrevia.Vcl.TFieldDef.mo bwi;

      public mo() {
        this.FInstanceTypeHandle = typeof(Elrevia.Vcl.TFieldDef).TypeHandle;
        this.FClassParent        = Elrevia.Vcl.TNamedItem.oq.bza;
      }

      static mo() {
        bwi=new Elrevia.Vcl.TFieldDef.mo();
        // Creating bwi and then forcing TFieldDef's static constructor makes the outer type's
        // initialization run before this class reference is used.
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.TFieldDef).TypeHandle);
      }

      /// <summary>
      /// Builds a fully specified definition from the owner, name, type, size, required flag and
      /// field number.
      /// </summary>
      public virtual System.Object akz(Elrevia.Vcl.TFieldDefs Owner, [In] string Name, TFieldType DataType, int Size, bool Required, 
                                       int FieldNo) {
        System.Object result;
        result=new Elrevia.Vcl.TFieldDef(Owner,Name,DataType,Size,Required,FieldNo);
        return result;
      }

      public override System.Object akz(Elrevia.Vcl.TCollection Collection) {
        System.Object result;
        result=new Elrevia.Vcl.TFieldDef(Collection);
        return result;
      }
    } //*** TFieldDef.mo

    /// <summary>
    /// Null until ChildDefs is first read. HasChildDefs and GetSize test this field directly, so
    /// merely asking about children never allocates a collection.
    /// </summary>
    internal TFieldDefs FChildDefs;

    internal int  FPrecision;

    /// <summary>
    /// Explicit field number. Zero or a negative value means it is not set, and GetFieldNo then
    /// falls back to the position.
    /// </summary>
    internal int  FFieldNo;
    /// <summary>
    /// Raw stored size. GetSize may report a derived value instead.
    /// </summary>
    internal int  FSize;

    internal bool FInternalCalcField;

    internal TFieldType FDataType;

    internal TFieldAttributes FAttributes;

    /// <summary>
    /// Forces the Db unit's static initialization to run before any TFieldDef is used.
    /// </summary>
    static TFieldDef() {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
    }

    public TFieldDef(TCollection Collection) : base(Collection) {
    }

    /// <summary>
    /// Builds the single TField for this definition, without children. Owner becomes the component
    /// owner. A non-null ParentField nests the field under that object field; otherwise the field
    /// is attached to the dataset directly.
    /// </summary>
    internal TField CreateFieldComponent(System.ComponentModel.Component Owner, [DefaultParameterValue(null)] TObjectField ParentField, [DefaultParameterValue("")] string FieldName) {
      TField           result;
      TField.mn        fieldClass;
      System.Reflection.MemberInfo propInfo;

      fieldClass=this.GetFieldClass();
      // A null class arises when the collection is not a TFieldDefs or the dataset maps DataType
      // to no class. In that case a database error formatted with Name is reported.
      if (fieldClass==null) {
        {
          string message=Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBVAG4AawBuAG8AdwBuAEYAaQBlAGwAZABUAHkAcABlAA=="));
          Elrevia.Vcl.Units.Db.DatabaseErrorFmt(message,new System.Object[]{ Name},null);
        }
      }
      result=fieldClass.akz(Owner) as TField;
      try {
        // Uses GetSize, so an ADT whose stored size is zero gets the number of its child
        // definitions.
        result.Size=this.GetSize();
        // The FieldName argument is used when the bdb comparison with the empty string is nonzero.
        // With the default empty argument, the definition's Name is used.
        if (Elrevia.Delphi.Units.System.bdb(FieldName,"")!=0) {
          result.FieldName=FieldName;
        } else {
          result.FieldName=Name;
        }
        result.Required=(this.FAttributes&TFieldAttributes.faRequired)!=0;
        result.ReadOnly=(this.FAttributes&TFieldAttributes.faReadonly)!=0;
        result.SetFieldType(this.FDataType);
        if (this.FPrecision!=0) {
          // Precision is applied only when it is set and only if the created field class exposes
          // the property looked up here. Classes without that property are left unchanged.
          propInfo=Elrevia.Vcl.Units.TypInfo.GetPropInfo(result,cs.akt("UAByAGUAYwBpAHMAaQBvAG4A"),default(TTypeKinds));
          if (propInfo!=null) {
            Elrevia.Vcl.Units.TypInfo.SetOrdProp(result,propInfo,this.FPrecision);
          }
        }
        if (ParentField!=null) {
          result.ParentField=ParentField;
        } else {
          // Top-level fields are bound to the dataset of the owning TFieldDefs and numbered by
          // GetFieldNo. This cast assumes that Collection is a TFieldDefs.
          result.DataSet=(((object)this.Collection as TFieldDefs).DataSet as TDataSet);
          (result as TField).bvx=this.GetFieldNo();
        }
        // Either the faFixed flag or the fixed-char type marks the field as fixed-length, but the
        // setting exists only on string fields.
        if ((this.FAttributes&TFieldAttributes.faFixed)!=0 || this.FDataType==TFieldType.ftFixedChar) {
          if ((object)result is TStringField) {
            ((object)result as TStringField).FixedChar=true;
          }
        }
        if (this.FInternalCalcField) {
          result.FieldKind=TFieldKind.fkInternalCalc;
        }
        if ((this.FAttributes&TFieldAttributes.faUnNamed)!=0) {
          if ((object)result is TObjectField) {
            ((object)result as TObjectField).SetUnNamed(true);
          }
        }
      } catch (System.Exception Exception) {
        // A non-Exception throw is unwrapped before it is stored. The partly configured field is
        // then freed, and the original exception is rethrown.
        object E=Exception is System.Runtime.CompilerServices.RuntimeWrappedException?(Exception as System.Runtime.CompilerServices.RuntimeWrappedException).WrappedException:(Exception);
        Elrevia.Delphi.Units.System.baf=E;
        result.Free();
        throw;
      }

      return result;
    }

    /// <summary>
    /// Creates the child collection, owned by this definition, on first use, so reading ChildDefs
    /// always yields a collection.
    /// </summary>
    internal TFieldDefs GetChildDefs() {
      TFieldDefs result;

      if (this.FChildDefs==null) {
        this.FChildDefs=new TFieldDefs(this);
      }
      result=this.FChildDefs;
      return result;
    }

    [return: TAliasType(typeof(TField.mn))]
    internal TField.mn GetFieldClass() {
      TField.mn result;

      // Outside a TFieldDefs there is no dataset to ask, so the result is null.
      if ((object)this.Collection is TFieldDefs) {
        result=((TFieldDefs)this.Collection).DataSet.GetFieldClass(this.FDataType);
      } else {
        result=null;
      }
      return result;
    }

    internal int GetFieldNo() {
      int result;

      // Example: an unset number at Index 4 gives 5, while an explicit FieldNo of 9 gives 9.
      if (this.FFieldNo>0) {
        result=this.FFieldNo;
      } else {
        result=this.Index+1;
      }
      return result;
    }

    internal TFieldDef GetParentDef() {
      TFieldDef result;

      result=((object)this.Collection as TFieldDefs).ParentDef;
      return result;
    }

    internal bool GetRequired() {
      bool result;

      result=(this.FAttributes&TFieldAttributes.faRequired)!=0;
      return result;
    }

    internal int GetSize() {
      int result;

      // Example: an ADT with three child definitions and a stored size of 0 reports 3. Any nonzero
      // stored size is returned as it is.
      if (this.HasChildDefs() && this.FSize==0) {
        result=this.FChildDefs.Count;
      } else {
        result=this.FSize;
      }
      return result;
    }

    /// <summary>
    /// Reads a streamed boolean and routes it through SetRequired, so the value lands in the
    /// faRequired bit of Attributes.
    /// </summary>
    internal void ReadRequired(TReader Reader) {
      this.SetRequired(Reader.ReadBoolean());
    }

    /// <summary>
    /// Every change to the attributes notifies the collection through Changed(false).
    /// </summary>
    internal void SetAttributes(TFieldAttributes Value) {
      this.FAttributes=Value;
      this.Changed(false);
    }

    internal void SetChildDefs(TFieldDefs Value) {
      // Copies the items of Value into this definition's own child collection, creating it if
      // needed, instead of replacing the reference.
      this.ChildDefs.Assign(Value);
    }

    internal void SetDataType(TFieldType Value) {
      // This overwrites FSize and FPrecision. Size comes from the per-type table entry for Value
      // and Precision goes back to 0, so any Size or Precision has to be assigned after DataType.
      this.FDataType     =Value;
      this.FPrecision    =0;
      this.FSize         =Elrevia.Vcl.Units.Db.UShortTable[(int)Value];
      this.Changed(false);
    }

    internal void SetPrecision(int Value) {
      this.FPrecision=Value;
      this.Changed(false);
    }

    internal void SetRequired(bool Value) {
      // Goes through the Attributes property so that the change notification fires.
      if (Value) {
        this.Attributes|=TFieldAttributes.faRequired;
      } else {
        this.Attributes&=~TFieldAttributes.faRequired;
      }
    }

    internal void SetSize(int Value) {
      // A definition with children derives its size from them, so a new value is ignored unless
      // the definition is an array, which keeps an explicit element count.
      if (!this.HasChildDefs() || this.FDataType==TFieldType.ftArray) {
        this.FSize=Value;
        this.Changed(false);
        {
          TField.mn fieldClass=this.FieldClass;
          // After the value is stored, the field class checks the resulting size. The check is
          // skipped when there is no class or the size is zero.
          if (fieldClass!=null && this.Size!=0) {
            fieldClass.CheckTypeSize(this.Size);
          }
        }
      }
    }

    protected internal override void DefineProperties(TFiler Filer) {
      base.DefineProperties(Filer);
      // Registers a streamed property that is only read. ReadRequired handles it on load, and with
      // no writer and HasData false, nothing is written back.
      Filer.DefineProperty(cs.akt(""),new TReaderProc(this.ReadRequired),null,false);
    }

    public override void Dispose() {
      // The Disposed_ guard makes repeated calls do nothing. The child collection is released
      // after the base disposal.
      if (!this.Disposed_) {
        {
          System.Object childDefs;

          base.Dispose();
          // The field passes through an object local because the call takes its argument by ref.
          // Whatever the call leaves in the local is written back.
          childDefs=this.FChildDefs;
          Elrevia.Vcl.Units.SysUtils.FreeAndNil(ref childDefs);
          this.FChildDefs=childDefs as TFieldDefs;
          this.Disposed_=true;
        }
      }
    }

    /// <summary>
    /// Adds a blank definition to ChildDefs, creating that collection if needed.
    /// </summary>
    public TFieldDef AddChild() {
      TFieldDef result;

      result=(this.ChildDefs.AddFieldDef());
      return result;
    }

    public override void Assign(System.MarshalByRefObject Source) {
      // Copying from another TFieldDef is wrapped in BeginUpdate/EndUpdate when this item belongs
      // to a collection, so the collection sees one batched change. Any other source goes to the
      // base class.
      if ((object)Source is TFieldDef) {
        {
          if (this.Collection!=null) {
            this.Collection.BeginUpdate();
          }
          try {
            {
              TFieldDef source      =((object)Source as TFieldDef);

              this.Name          =source.Name;
              // DataType must be set before Size and Precision because SetDataType resets both.
              this.DataType      =source.DataType;
              this.Size          =source.Size;
              this.Precision     =source.Precision;
              this.Attributes    =source.Attributes;
              this.InternalCalcField=source.InternalCalcField;
              // Existing children are cleared first. Each source child is then copied into a
              // freshly added definition through Assign, which recurses for deeper levels.
              if (this.HasChildDefs()) {
                {
                  this.ChildDefs.Clear();
                }
              }
              if (source.HasChildDefs()) {
                int index;
                int last;

                // Loop idiom used throughout: last becomes the count, and the body runs for
                // indexes 0 to count-1. A count of zero skips the body. Example: two children give
                // last 1, then 2, so indexes 0 and 1 are visited.
                last =source.ChildDefs.Count-1;
                index=0;
                if (last>=index) {
                  last++;
                  do {
                    {
                      TFieldDef child=this.AddChild();
                      child.Assign(source.ChildDefs[index]);

                      index++;
                    }
                  } while (index != last);}
              }
            }
          } finally {
            if (this.Collection!=null) {
              this.Collection.EndUpdate();
            }
          }
        }
      } else {
        base.Assign(Source);
      }
    }

    /// <summary>
    /// Creates this definition's field. When CreateChildren is true, it also creates the sub-fields
    /// of its children, each nested under the new field with a null owner.
    /// </summary>
    public TField CreateField(System.ComponentModel.Component Owner, [DefaultParameterValue(null)] TObjectField ParentField, 
                              [In] [DefaultParameterValue("")] string FieldName, [DefaultParameterValue(true)] bool CreateChildren) {
      int index;
      TField result;

      result=this.CreateFieldComponent(Owner,ParentField,FieldName);
      if (CreateChildren && this.HasChildDefs()) {
        int last;

        // An array holds one element definition in ChildDefs[0], and every element field is
        // created from it.
        if (this.FDataType==TFieldType.ftArray) {
          {
            int count;

            // With SparseArrays only one element field is made; otherwise Size elements are made.
            // Example: Size 3 without sparse arrays creates elements 0, 1 and 2, each named from
            // the array's FieldName and its index.
            if (((TFieldDefs)this.Collection).DataSet.SparseArrays) {
              count=1;
            } else {
              count=this.Size;
            }
            last =count-1;
            index=0;
            if (last>=index) {
              last++;
              do {
                {
                  string elementName=Elrevia.Vcl.Units.SysUtils.Format(cs.akt(""),new System.Object[]{ result.FieldName,index});
                  this.ChildDefs[0].CreateField(null,result as TObjectField,elementName,true);
                }
                index++;
              } while (index != last);}
          }
        } else {
          {
            last =this.ChildDefs.Count-1;
            index=0;
            if (last >= index) {
              last++;
              do {
                {
                  // Passing an empty FieldName makes each child field take its own definition's
                  // Name.
                  this.ChildDefs[index].CreateField(null,result as TObjectField,"",true);
                }
                index++;
              } while (index != last);}
          }
        }
      }

      return result;
    }

    /// <summary>
    /// Checks the backing field rather than ChildDefs, so calling this never creates the
    /// collection.
    /// </summary>
    public bool HasChildDefs() {
      bool result;

      if (this.FChildDefs!=null && this.FChildDefs.Count>0) {
        {
          result=true;
        }
      } else {
        {
          result=false;
        }
      }
      return result;
    }

    /// <summary>
    ///   FieldClass returns the field component's class.
    /// </summary>
    [Browsable(false), TAliasType(typeof(TField.mn))]
    public TField.mn FieldClass {
      [return: TAliasType(typeof(TField.mn))]
      get {
        TField.mn result; result=this.GetFieldClass(); return result;
      }
    }

    /// <summary>
    ///   FieldNo is the number of the field; unless set, it is the index
    ///   of the current TFieldDef plus one.
    /// </summary>
    [Browsable(false)]
    public int FieldNo {
      get {
        int result; result=this.GetFieldNo(); return result;
      }
      set {
        this.FFieldNo=value;
      }
    }

    /// <summary>
    /// Always false, so FieldNo is never streamed.
    /// </summary>
    public bool stored_FieldNo() {
      bool result;

      result=false;
      return result;
    }

    /// <summary>
    ///   If InternalCalcField is true, the TField component is an internal
    ///   calculated field.
    /// </summary>
    [Browsable(false)]
    public bool InternalCalcField {
      get {
        bool result; result=this.FInternalCalcField; return result;
      }
      set {
        this.FInternalCalcField=value;
      }
    }

    /// <summary>
    ///   ParentDef points to the parent field definition (TFieldDef) for the
    ///   current field, if any.
    /// </summary>
    [Browsable(false)]
    public TFieldDef ParentDef {
      get {
        TFieldDef result; result=this.GetParentDef(); return result;
      }
    }

    /// <summary>
    ///   Required is only true if the faRequired bit is set in Attributes.
    /// </summary>
    [Browsable(false)]
    public bool Required {
      get {
        bool result; result=this.GetRequired(); return result;
      }
      set {
        this.SetRequired(value);
      }
    }

    /// <summary>
    ///   Attributes is a set of values that describe if a field can accept
    ///   nulls (faRequired), is read-only (faReadonly), or is a fixed length
    ///   (faFixed).
    /// </summary>
    [Browsable(true), DefaultValue((short)0)]
    public TFieldAttributes Attributes {
      get {
        TFieldAttributes result; result=this.FAttributes; return result;
      }
      set {
        this.SetAttributes(value);
      }
    }

    /// <summary>
    ///   ChildDefs is a collection of TFieldDef objects that describe the
    ///   individual components of an ADT.
    /// </summary>
    [Browsable(true)]
    public TFieldDefs ChildDefs {
      get {
        TFieldDefs result; result=this.GetChildDefs(); return result;
      }
      set {
        this.SetChildDefs(value);
      }
    }

    /// <summary>
    /// Child definitions are streamed only when at least one exists.
    /// </summary>
    public bool stored_ChildDefs() {
      bool result;

      result=this.HasChildDefs();
      return result;
    }

    /// <summary>
    ///   DataType describes the field type of the field. See Field Types for
    ///   a list of possible values. 
    /// </summary>
    [Browsable(true), DefaultValue((short)0)]
    public TFieldType DataType {
      get {
        TFieldType result; result=this.FDataType; return result;
      }
      set {
        this.SetDataType(value);
      }
    }

    /// <summary>
    ///   Precision specifies the number of significant digits in a number field.
    /// </summary>
    [Browsable(true), DefaultValue(0)]
    public int Precision {
      get {
        int result; result=this.FPrecision; return result;
      }
      set {
        this.SetPrecision(value);
      }
    }

    /// <summary>
    ///   Size specifies the size of a field.
    /// </summary>
    [Browsable(true), DefaultValue(0)]
    public int Size {
      get {
        int result; result=this.GetSize(); return result;
      }
      set {
        this.SetSize(value);
      }
    }

  } //*** TFieldDef

} //*** Elrevia.Vcl namespace
