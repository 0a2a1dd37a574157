using System;
using System.Collections.Generic;
using System.Linq;

using Elrevia.Delphi;
using Elrevia.Delphi.Units;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;

namespace Elrevia.Vcl {
  /// <summary>
  ///   Custom ownership, hashed, list implementation.
  /// </summary>
  /// <remarks>
  ///   Any object can be added to the list as it will never be owned by the
  ///   list. The buckets are custom lists that keep both the added object and
  ///   some associated data. This class can be used to implement lists which
  ///   use objects as indexes.
  /// </remarks>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Contnrs")]
  public abstract partial class TCustomBucketList : IDisposable {
    /// <summary>
    ///   List of list buckets.
    /// </summary>
    internal TBucket[] FBuckets;
    /// <summary>
    ///   Number of buckets in the list.
    /// </summary>
    internal int FBucketCount;
    /// <summary>
    ///   Flag indicating if the list is locked.
    /// </summary>
    internal bool FListLocked;
    /// <summary>
    ///   Flag indicating the the list is deleting all its entries.
    /// </summary>
    internal bool FClearing;
    /// <summary>
    ///   Object disposed flag.
    /// </summary>
    internal protected bool Disposed_;
    /// <summary>
    ///   Bucket to which belongs the given object.
    /// </summary>
    /// <param name="AItem">
    ///   Item to locate.
    /// </param>
    /// <returns>
    ///   Bucket number the list should reside.
    /// </returns>
    internal protected abstract int BucketFor( object AItem );
    static TCustomBucketList (){ System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Contnrs).TypeHandle); }
    /// <summary>
    ///   Class constructor.
    /// </summary>
    public TCustomBucketList (){}

    /// <summary>
    ///   Resizes an array keeping its leading elements.
    /// </summary>
    /// <param name="ASource">
    ///   Array to resize.
    /// </param>
    /// <param name="ALength">
    ///   New length; negative values give an empty array.
    /// </param>
    /// <returns>
    ///   New array.
    /// </returns>
    private static T[] SetArrayLength<T>( T[] ASource, int ALength ){
      T[] result = new T[ALength < 0 ? 0 : ALength];
      if( ALength > 0 && ASource != null ) {
        int count = ASource.Length;
        if( count > ALength ) {
          count = ALength;
        }
        if( count > 0 ) {
          Array.Copy(ASource, result, count);
        }
      }
      return result;
    }

    /// <summary>
    ///   Returns the data associated with the item.
    /// </summary>
    /// <param name="AItem">
    ///   Item for which to obtain the data.
    /// </param>
    /// <returns>
    ///   Data associated with the item.
    /// </returns>
    /// <exception cref="EListError">
    ///   List error exception.
    /// </exception>
    internal object GetData( object AItem ){
      object result = default(object);
      int bucket;
      int index;
      if( FindItem(AItem, out bucket, out index) == false  ) {
        throw EListError.CreateFmt( EListError.ic.bhx,Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.RTLConsts),cs.akt("")),new object[]{SysUtils.HexDisplayPrefix, AItem.GetHashCode()} );
      }
      result = Buckets[bucket].Items[index].Data;
    return result;
    }

    /// <summary>
    ///   Sets the data for the given item.
    /// </summary>
    /// <param name="AItem">
    ///   Item for which to set the data.
    /// </param>
    /// <param name="AData">
    ///   Data to set.
    /// </param>
    /// <exception cref="EListError">
    ///   List error exception.
    /// </exception>
    internal void SetData( object AItem, [System.Runtime.InteropServices.In] object AData ){
      int bucket;
      int index;
      if( FindItem(AItem, out bucket, out index) == false  ) {
        throw EListError.CreateFmt( EListError.ic.bhx,Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.RTLConsts),cs.akt("")),new object[]{SysUtils.HexDisplayPrefix, AItem.GetHashCode()} );
      }
      Buckets[bucket].Items[index].Data = AData;
    }

    /// <summary>
    ///   Allocates space for more buckets.
    /// </summary>
    /// <param name="AValue">
    ///   New number of buckets.
    /// </param>
    internal void SetBucketCount( [System.Runtime.InteropServices.In] int AValue ){
      if( AValue != FBucketCount  ) {
        FBucketCount = AValue;
      	this.FBuckets = SetArrayLength(this.FBuckets,FBucketCount);
      }
    }

    /// <summary>
    ///   Array of buckets.
    /// </summary>
    internal protected TBucket[] Buckets {
      get {
        TBucket[] result = FBuckets;
        return result;
      }
    }
    /// <summary>
    ///   Number of buckets in the list.
    /// </summary>
    internal protected int BucketCount {
      get {
        int result = FBucketCount;
        return result;
      }
      [param: System.Runtime.InteropServices.In]
      set {
        SetBucketCount(value);
      }
    }
    /// <summary>
    ///   Finds the bucket and the index in the bucket of the requested item (if
    ///   any).
    /// </summary>
    /// <param name="AItem">
    ///   Item to locate.
    /// </param>
    /// <param name="ABucket">
    ///   Out: bucket where located the item.
    /// </param>
    /// <param name="AIndex">
    ///   Out: index within the bucket where located the item.
    /// </param>
    /// <returns>
    ///   bool.
    /// </returns>
    internal protected virtual bool FindItem( object AItem, out int ABucket, out int AIndex ){
      bool result = default(bool);
      int last;
      int index;
      AIndex = -1;
      ABucket = BucketFor(AItem);
      ref TBucket bucket = ref FBuckets[ABucket];
      index = 0;
      last = (bucket.Count - 1);
      if( index <= last ){
        last++;
        do{
          if( object.Equals(bucket.Items[index].Item, AItem) == true  ) {
            AIndex = index;
            result = true;
            break;
          }
          index++;
        } while( index != last );
      }
    return result;
    }

    /// <summary>
    ///   Adds the given item to the bucket and its associated data.
    /// </summary>
    /// <param name="ABucket">
    ///   Bucket number where to add the item.
    /// </param>
    /// <param name="AItem">
    ///   Item to add.
    /// </param>
    /// <param name="AData">
    ///   Item associated data.
    /// </param>
    /// <returns>
    ///   Data associated with the new item.
    /// </returns>
    internal protected virtual object AddItem( int ABucket, object AItem, object AData ){
      object result = default(object);
      int capacity;
      int delta;
      ref TBucket bucket = ref Buckets[ABucket];
      capacity = ((bucket.Items!= null)?bucket.Items.Length:0);
      if( bucket.Count == capacity ) {
        if( capacity > 64 ) {
          delta = (capacity / 4);
        }
        else {
          if( capacity > 8 ) {
            delta = 16;
          }
          else {
            delta = 4;
          }
        }
        bucket.Items = SetArrayLength(bucket.Items,(capacity + delta));
      }
      ref TBucketItem item = ref bucket.Items[bucket.Count];
      item.Item = AItem;
      item.Data = AData;
      bucket.Count = (bucket.Count + 1);
      result = AData;
    return result;
    }

    /// <summary>
    ///   Deletes the given item from the bucket.
    /// </summary>
    /// <param name="ABucket">
    ///   Bucket from where delete the item.
    /// </param>
    /// <param name="AIndex">
    ///   Index within the bucket of the item to delete.
    /// </param>
    /// <returns>
    ///   Data associated with the deleted item.
    /// </returns>
    internal protected virtual object DeleteItem( int ABucket, int AIndex ){
      object result = default(object);
      int last;
      int index;
      ref TBucket bucket = ref Buckets[ABucket];
      result = bucket.Items[AIndex].Data;
      if( FClearing == false  ) {
        bucket.Count = (bucket.Count - 1);
        if( bucket.Count == 0 ) {
          bucket.Items = SetArrayLength(bucket.Items,0);
        }
        else {
          index = (AIndex + 1);
          last = bucket.Count;
          if( index <= last ){
            do{
              bucket.Items[(index - 1)] = bucket.Items[index];
              index++;
            } while( index != (last + 1) );
          }
          bucket.Items[bucket.Count].Data = null;
          bucket.Items[bucket.Count].Item = null;
        }
      }
    return result;
    }

    /// <summary>
    ///   Disposes the object instance.
    /// </summary>
    public virtual void Dispose(){
      if( Disposed_ == false  ) {
        Clear();
        Disposed_ = true;
      }
    }

    /// <summary>
    ///   Clears list's contents.
    /// </summary>
    public void Clear(){
      int index;
      int count;
      int bucket;
      if( FListLocked == true  ) {
        throw new EListError(Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.RTLConsts),cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAEIAdQBjAGsAZQB0AEwAaQBzAHQATABvAGMAawBlAGQA")));
      }
      FClearing = true;
      try{
      	bucket = 0;
      	count = BucketCount;
      	if( bucket <= (count - 1) ){
      	  do{
            index = this.Buckets[bucket].Count;
            while( index > 0 ){
              index--;
              DeleteItem(bucket,index);
            }
            Buckets[bucket].Items = SetArrayLength(Buckets[bucket].Items,0);
            this.Buckets[bucket].Count = 0;
      	    bucket++;
      	  } while( bucket != count );
      	}
      } finally {
        FClearing = false;
      }
    }

    /// <summary>
    ///   Adds the item and its associated data to the list.
    /// </summary>
    /// <param name="AItem">
    ///   Item to add.
    /// </param>
    /// <param name="AData">
    ///   Item's associated data.
    /// </param>
    /// <returns>
    ///   Data associated with the added item.
    /// </returns>
    /// <exception cref="EListError">
    ///   List error exception.
    /// </exception>
    public object Add( object AItem, object AData ){
      object result = default(object);
      int bucket;
      int index;
      if( FListLocked == true  ) {
        throw new EListError(Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.RTLConsts),cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAEIAdQBjAGsAZQB0AEwAaQBzAHQATABvAGMAawBlAGQA")));
      }
      if( FindItem(AItem, out bucket, out index) == true  ) {
        throw EListError.CreateFmt( EListError.ic.bhx,Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.RTLConsts),cs.akt("")),new object[]{AItem.GetHashCode()} );
      }
      result = AddItem(bucket,AItem,AData);
    return result;
    }

    /// <summary>
    ///   Removes the given object and its associated data from the list.
    /// </summary>
    /// <param name="AItem">
    ///   Item to remove.
    /// </param>
    /// <returns>
    ///   Removed item data or nil if not found.
    /// </returns>
    /// <exception cref="EListError">
    ///   List error exception.
    /// </exception>
    public object Remove( object AItem ){
      object result = default(object);
      int bucket;
      int index;
      if( FListLocked == true  ) {
        throw new EListError(Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.RTLConsts),cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAEIAdQBjAGsAZQB0AEwAaQBzAHQATABvAGMAawBlAGQA")));
      }
      result = null;
      if( FindItem(AItem, out bucket, out index) == true  ) {
        result = DeleteItem(bucket,index);
      }
    return result;
    }

    /// <summary>
    ///   Assigns a list to another.
    /// </summary>
    /// <param name="AList">
    ///   List to copy from.
    /// </param>
    public void Assign( TCustomBucketList AList ){
      Clear();
      AList.ForEach(new TBucketProc(Elrevia.Vcl.Units.Contnrs.ZDsbIAAH3), this);
    }

    /// <summary>
    ///   Checks if the given item exists in the list.
    /// </summary>
    /// <param name="AItem">
    ///   Item to check for existence.
    /// </param>
    /// <returns>
    ///   bool.
    /// </returns>
    public bool Exists( object AItem ){
      bool result = default(bool);
      int bucket;
      int index;
      result = FindItem(AItem, out bucket, out index);
    return result;
    }

    /// <summary>
    ///   Finds the requested item in the list and provides its associated data.
    /// </summary>
    /// <param name="AItem">
    ///   Item to find.
    /// </param>
    /// <param name="AData">
    ///   Out: data associated with the item, only valid if it was in the list.
    /// </param>
    /// <returns>
    ///   True if it found the item. AData contains its associated data only if
    ///   this parameter is true.
    /// </returns>
    public bool Find( object AItem, out object AData ){
      bool result = default(bool);
      int bucket;
      int index;
      AData = null;
      result = FindItem(AItem, out bucket, out index);
      if( result == true  ) {
        AData = Buckets[bucket].Items[index].Data;
      }
    return result;
    }

    /// <summary>
    ///   Returns the associated data of the given item.
    /// </summary>
    /// <param name="AItem">
    ///   Item for which to get the data.
    /// </param>
    /// <returns>
    ///   Data associated with the item.
    /// </returns>
    /// <exception cref="EListError">
    ///   List error exception.
    /// </exception>
    [System.Runtime.CompilerServices.IndexerName("Data")]
    [System.ComponentModel.Browsable( false )]
    public object this[ object AItem ] {
      get {
        object result = GetData(AItem);
        return result;
      }
      [param: System.Runtime.InteropServices.In]
      set {
        SetData(AItem, value);
      }
    }

    // ---------------------------------------------------------------------
    // Inherited from class TObject

    /// <summary>
    ///   Frees the object instance.
    /// </summary>
    public void Free(){
      TObjectHelper.Free((object)this);
    }

    /// <summary>
    ///   Retrieves type of the class.
    /// </summary>
    /// <returns>
    ///   System.Type value with class type
    /// </returns>
    [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    public Elrevia.Delphi.ClassRef ClassType(){
      return TObjectHelper.ClassType((object)this);
    }
    // ---------------------------------------------------------------------
    // Inherited from class TObject
    /// <summary>
    ///   Provides class name
    /// </summary>
    /// <returns>
    ///   string with class name.
    /// </returns>
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static string ClassName(TCustomBucketList.MetaClass Self){
      return TObjectHelper.ClassName(Self);
    }

    /// <summary>
    ///   Checks if the name corresponds to the class name.
    /// </summary>
    /// <returns>
    ///   bool, where true means that there is a match.
    /// </returns>
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static bool ClassNameIs( TCustomBucketList.MetaClass Self, [System.Runtime.InteropServices.In] string Name){
      return TObjectHelper.ClassNameIs(Self, Name);
    }

    /// <summary>
    ///   Retrieves type of parent class.
    /// </summary>
    /// <returns>
    ///   System.Type value with parent class type.
    /// </returns>
    [Elrevia.Delphi.TMethodAttribute(4)]
    [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    public static Elrevia.Delphi.ClassRef ClassParent(TCustomBucketList.MetaClass Self){
      return TObjectHelper.ClassParent(Self);
    }

    /// <summary>
    ///   Retrieves type of the current object instance.
    /// </summary>
    /// <returns>
    ///   System.Type value with type.
    /// </returns>
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static System.Type ClassInfo(TCustomBucketList.MetaClass Self){
      return TObjectHelper.ClassInfo(Self);
    }

    /// <summary>
    ///   Checks if the given class is a subclass of the current class.
    /// </summary>
    /// <returns>
    ///   bool.
    /// </returns>
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static bool InheritsFrom( TCustomBucketList.MetaClass Self, Elrevia.Delphi.ClassRef AClass){
      return TObjectHelper.InheritsFrom(Self, AClass);
    }

    /// <summary>
    ///   Provides method MemberInfo.
    /// </summary>
    /// <returns>
    ///   MemberInfo of the required method.
    /// </returns>
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static System.Reflection.MemberInfo MethodAddress( TCustomBucketList.MetaClass Self, [System.Runtime.InteropServices.In] string AName){
      return TObjectHelper.MethodAddress(Self, AName);
    }

    /// <summary>
    ///   Provides method name for the given address.
    /// </summary>
    /// <returns>
    ///   Method name.
    /// </returns>
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static string MethodName( TCustomBucketList.MetaClass Self, System.Reflection.MemberInfo ACode){
      return TObjectHelper.MethodName(Self, ACode);
    }

    /// <summary>
    ///   Retrieves address of field given by name.
    /// </summary>
    /// <returns>
    ///   Pointer to field given by FieldName.
    /// </returns>
    public object FieldAddress( [System.Runtime.InteropServices.In] string AName){
      return TObjectHelper.FieldAddress((object)this, AName);
    }

    /// <summary>
    ///   Dispatches message.
    /// </summary>
    public void Dispatch( ref object Message){
      TObjectHelper.Dispatch((object)this, ref Message);
    }
    /// <summary>
    ///   Defines methods of the class type.
    /// </summary>
    /// <remarks>
    ///   The class type defines implementation of the class TCustomBucketList.
    /// </remarks>
    [System.Runtime.InteropServices.ComVisible( false )]
    [System.CLSCompliant( false )]
    public class MetaClass : ClassRef {

      /// <summary>
      ///   Class type instance.
      /// </summary>
      public static TCustomBucketList.MetaClass Instance;

      /// <summary>
      ///   Class constructor.
      /// </summary>
      public MetaClass (){
      FInstanceTypeHandle = typeof(TCustomBucketList).TypeHandle;
      }
    static MetaClass (){Instance = new TCustomBucketList.MetaClass();System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TCustomBucketList).TypeHandle);}

      /// <summary>
      ///   Creates class instance.
      /// </summary>
      public virtual object CreateInstance( ){
        object result = default(object);
        return result;
      }
    }
  }
}
