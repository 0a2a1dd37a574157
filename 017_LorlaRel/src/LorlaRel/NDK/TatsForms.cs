using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Vcl;
using Elrevia.Delphi;

using LorlaRel.NDK.Units;

namespace LorlaRel.NDK
{
  /// <summary>
  ///   A single R-Tree item.
  /// </summary>
  public struct TGIS_RTreeItem
  {
    /// <summary>
    ///   Extent of the item.
    /// </summary>
    public TGIS_Extent Extent;

    /// <summary>
    ///   Uid of the item.
    /// </summary>
    public Int32 Uid;

    static TGIS_RTreeItem()
    {
      // This forces the GisRTree unit's class constructor to run before this type is first used.
      RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisRTree ).TypeHandle );
    }

    /// <summary>
    ///   Size of the structure.
    /// </summary>
    /// <returns>
    ///   size
    /// </returns>
    public static Int32 SizeOf()
    {
      // Four doubles plus one Int32: 4 * 8 + 4 = 36 bytes per item, both in memory buffers and on
      // the stream.
      return
      System.Runtime.InteropServices.Marshal.SizeOf(typeof(Double)) * 4 +
      System.Runtime.InteropServices.Marshal.SizeOf(typeof(Int32));
    }

    /// <summary>
    ///   Convert bytes to structure.
    /// </summary>
    /// <param name="_bytes">
    ///   bytes
    /// </param>
    public void BytesToStructure( Byte[] _bytes )
    {
      // _bytes must hold at least 36 bytes. Fields sit at offsets 0, 8, 16, 24 (XMin, YMin, XMax,
      // YMax) and 32 (Uid).
      int offset;
      // This scratch buffer is reused for every field. For Uid only 4 bytes are copied and only
      // res[0..3] are read, so the leftover bytes 4..7 don't matter.
      Byte[] res = new Byte[8];
      // Extent.XMin;
      offset = 0;
      Buffer.BlockCopy( _bytes, offset, res, 0, 8 );
      Extent.XMin = BitConverter.ToDouble( res, 0 );
      // Extent.YMin;
      offset = 8;
      Buffer.BlockCopy( _bytes, offset, res, 0, 8 );
      Extent.YMin = BitConverter.ToDouble( res, 0 );
      // Extent.XMax;
      offset += 8;
      Buffer.BlockCopy( _bytes, offset, res, 0, 8 );
      Extent.XMax = BitConverter.ToDouble( res, 0 );
      // Extent.YMax;
      offset += 8;
      Buffer.BlockCopy( _bytes, offset, res, 0, 8 );
      Extent.YMax = BitConverter.ToDouble( res, 0 );
      // Uid;
      offset += 8;
      Buffer.BlockCopy( _bytes, offset, res, 0, 4 );
      // Uid is assembled low byte first, independent of platform, while the doubles follow
      // BitConverter's machine byte order. StructureToBytes must keep the same layout.
      Uid         =
        res[0] |
        res[1] << 8  |
        res[2] << 16 |
        res[3] << 24;
    }

    /// <summary>
    ///   Convert structure to bytes.
    /// </summary>
    /// <returns>
    ///   result bytes
    /// </returns>
    public Byte[] StructureToBytes()
    {
      int offset;
      Byte[] result  = new Byte[SizeOf()];
      Byte[] res     = new Byte[8];
      // Extent.XMin;
      Array.Copy( BitConverter.GetBytes( Extent.XMin ), res, 8 );
      offset = 0;
      Buffer.BlockCopy( res, 0, result, offset, 8 );
      // Extent.YMin;
      offset = 8;
      Array.Copy( BitConverter.GetBytes( Extent.YMin ), res, 8 );
      Buffer.BlockCopy( res, 0, result, offset, 8 );
      // Extent.XMax;
      offset += 8;
      Array.Copy( BitConverter.GetBytes( Extent.XMax ), res, 8 );
      Buffer.BlockCopy( res, 0, result, offset, 8 );
      // Extent.YMax;
      offset += 8;
      Array.Copy( BitConverter.GetBytes( Extent.YMax ), res, 8 );
      Buffer.BlockCopy( res, 0, result, offset, 8 );
      // Uid;
      offset += 8;
      // The Uid is written low byte first to match BytesToStructure. The & 0xFF masks the sign
      // bits that >> copies in for negative values.
      result[offset + 0] = (Byte)( Uid & 0xFF );
      result[offset + 1] = (Byte)( Uid >> 8  & 0xFF );
      result[offset + 2] = (Byte)( Uid >> 16 & 0xFF );
      result[offset + 3] = (Byte)( Uid >> 24 & 0xFF );

      return result;
    }
  }

  /// <summary>
  ///   A single R-Tree page.
  /// </summary>
  [TUnitName("LorlaRel.NDK.GisRTree")]
  public class TGIS_RTreePage : IDisposable
  {
    /// <summary>
    ///   Class reference of the R-Tree page.
    /// </summary>
    [ComVisible(false)]
    [CLSCompliant(false)]
    public class PageClassRef : ClassRef
    {
      static public PageClassRef Instance = new PageClassRef();

      /// <summary>
      ///   Create new class reference of the R-Tree page.
      /// </summary>
      public PageClassRef()
      {
        this.FInstanceTypeHandle = typeof( global::LorlaRel.NDK.TGIS_RTreePage ).TypeHandle;
      }

      static PageClassRef()
      {
        RuntimeHelpers.RunClassConstructor( typeof( TGIS_RTreePage ).TypeHandle );
      }

      /// <summary>
      ///   Create new instance of the R-Tree page.
      /// </summary>
      /// <returns>
      ///   new page
      /// </returns>
      public virtual object CreateInstance()
      {
        return new TGIS_RTreePage();
      }
    }

    /// <summary>
    ///   Page data.
    /// </summary>
    public TGIS_RTreePageData Data;

    /// <summary>
    ///   Page number.
    /// </summary>
    public Int32 PageNo;

    /// <summary>
    ///   Stack of page numbers.
    /// </summary>
    public TGIS_StackInteger Stack;

    /// <summary>
    ///   True if the object was disposed.
    /// </summary>
    protected internal Boolean Disposed_;

    // Getter for Count property.
    protected internal Int32 getCount()
    {
      return Data.Count;
    }
    // Setter for Count property.
    protected internal void setCount( [In] Int32 _val )
    {
      Data.Count = _val;
    }

    // Getter for Uid property.
    protected internal Int32 getUid( Int32 _idx )
    {
      return Data.Entries[_idx].Uid;
    }

    // Getter for Extent property.
    protected internal TGIS_Extent getExtent( Int32 _idx )
    {
      return Data.Entries[_idx].Extent;
    }
    // Getter for Item property.
    protected internal TGIS_RTreeItem getItem( Int32 _idx )
    {
      // Data and its items are structs, so the item returned is a copy. Changes must go back
      // through set_Item.
      return Data.Entries[_idx];
    }
    // Setter for Item property.
    protected internal void setItem( Int32 _idx, [In] TGIS_RTreeItem _val )
    {
      Data.Entries[_idx] = _val;
    }

    // Getter for IsLeaf property.
    protected internal Boolean getIsLeaf()
    {
      // Page type 2 marks a leaf. The constructor sets it, so every new page starts as a leaf.
      Boolean retval = Data.PageType == 2;
      return retval;
    }
    // Getter for IsRoot property.
    protected internal Boolean getIsRoot()
    {
      // A page counts as root exactly when its Stack holds no page numbers.
      Boolean retval = ( Stack.Count < 1 );
      return retval;
    }
    // Getter for IsFull property.
    protected internal Boolean getIsFull()
    {
      // 14 is the length of Entries, so no further Insert is possible at this count.
      Boolean retval =
        Count == 14;
      return retval;
    }
    // Getter for IsHalfFull property.
    protected internal Boolean getIsHalfFull()
    {
      // True for counts 0 to 6, that is, below half of the 14 slots.
      Boolean retval =
        Count < 7;
      return retval;
    }

    internal Double ExtentEnlargement( [In] Int32       _idx,
                                       [In] TGIS_Extent _ext
                                     )
    {
      Double result;
      TGIS_Extent t;

      t = get_Extent( _idx );
      // The growth in area needed for entry _idx to cover _ext. Example: an entry of area 4 whose
      // combined extent has area 9 gives 5. The result is 0 when the entry already covers _ext.
      result =
        ( GisDefs.GisExtentArea( GisDefs.GisMaxExtent(
                                  t,
                                  _ext
                                  )
                               ) -
          GisDefs.GisExtentArea( t )
        );

      return result;
    }

    /// <summary>
    ///   Main constructor.
    /// </summary>
    public TGIS_RTreePage() : base()
    {
      // Entries must be allocated before any item access, Read or Write.
      Data.__Initialize__();

      Stack = new TGIS_StackInteger();
      Data.PageType = 2;
    }
    static TGIS_RTreePage()
    {
      RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisRTree ).TypeHandle );
    }

    /// <inheritdoc/>
    public virtual void Dispose()
    {
      // This guard keeps a second Dispose from disposing Stack again.
      if( !Disposed_ )
      {
        Stack.Dispose();

        Disposed_ = true;
      }
    }

    /// <summary>
    ///   Write item according to its order.
    /// </summary>
    /// <param name="_item">
    ///   item to be written
    /// </param>
    public void Insert( [In] TGIS_RTreeItem _item )
    {
      int idx;

      // find position for item
      for( idx = 0; idx <= Count-1; idx++ )
      {
        // The new item goes before the first entry for which GisIsContainExtent(item, entry)
        // holds. If none matches, idx ends equal to Count and the item is appended. The page must
        // not be full: slot 14 does not exist.
        if( GisDefs.GisIsContainExtent( _item.Extent, this.get_Extent( idx ) ) )
        {
          break;
        }
      }

      // make place for new item
      for( int i = Count -1 ; i >= idx; --i )
      {
        this.set_Item( i + 1, this.get_Item( i ) );
      }

      // finally insert
      this.set_Item( idx, _item );

      Count += 1;
    }

    /// <summary>
    ///   Write item according to its order.
    /// </summary>
    /// <param name="_item">
    ///   item to be written
    /// </param>
    /// <param name="_pos">
    ///   position to be inserted
    /// </param>
    public void InsertOnPos( [In] TGIS_RTreeItem _item,
                             [In] int  _pos
                           )
    {
      // make place for new item
      for( int i = Count -1 ; i >= _pos; --i )
      {
        // _pos must lie in 0..Count and Count must be below 14. Otherwise the write lands outside
        // the array or leaves an unfilled gap.
        this.set_Item( i + 1, this.get_Item( i ) );
      }

      // finally insert
      this.set_Item( _pos, _item );

      Count += 1;
    }

    /// <summary>
    ///   Delete item according to its order.
    /// </summary>
    /// <param name="_item">
    ///   item to be removed
    /// </param>
    public void Delete( [In] TGIS_RTreeItem _item )
    {
      int i, idx;
      Boolean found;

      found = false;
      for( idx = 0; idx <= Count-1; idx++ )
      {
        // Both Uid and extent must match. Only the first match is removed, and nothing happens if
        // none matches.
        if(
            ( _item.Uid == this[idx] ) &&
            GisDefs.GisIsSameExtent( _item.Extent, this.get_Extent( idx ) )
          )
        {
          found = true;
          break;
        }
      }

      if( found )
      {
        for( i = idx ; i <= Count - 2; ++i )
        {
          this.set_Item( i, this.get_Item( i + 1 ) );
        }
        Count -= 1;
      }
    }

    /// <summary>
    ///   Delete item on specified position.
    /// </summary>
    /// <param name="_pos">
    ///   poistion to be removed
    /// </param>
    public void DeleteOnPos( [In] Int32 _pos )
    {
      int i;

      // _pos must lie in 0..Count-1. On an empty page Count would drop to -1.
      for( i = _pos; i <= Count - 2; ++i )
      {
        this.set_Item( i, this.get_Item( i + 1 ) );
      }
      Count -= 1;
    }

    /// <summary>
    ///   Locate extent that is a part of the given one.
    /// </summary>
    /// <param name="_ext">
    ///   extent for a searching
    /// </param>
    /// <returns>
    ///   located index or -1
    /// </returns>
    public Int32 Find( [In] TGIS_Extent _ext )
    {
      Int32 i;
      Int32 retval;

      retval = -1;
      // This returns the first index for which GisIsCommonExtent holds, not the best one. It
      // returns -1 on an empty page.
      for( i = 0; i <= Count - 1; ++i )
      {
        if( GisDefs.GisIsCommonExtent( _ext, this.get_Extent( i ) ) )
        {
          retval = i;
          break;
        }
      }
      return retval;
    }

    /// <summary>
    ///   Calculate insert point as the item requiring the least area
    ///   enlargement.
    /// </summary>
    /// <param name="_item">
    ///   check item
    /// </param>
    /// <returns>
    ///   calculated index
    /// </returns>
    public Int32 FindInsertPoint( [In] TGIS_RTreeItem _item )
    {
      int i, idx;
      double d, l;

      // This starts just under Double.MaxValue so the first real enlargement wins. The strict <
      // keeps the earliest index on ties, and an empty page yields 0.
      l = 1.7E308;
      idx = 0;

      for( i = 0; i <= Count - 1; ++i )
      {
        d = ExtentEnlargement( i, _item.Extent );

        if( d < l )
        {
          idx = i;
          l = d;
        }
      }

      return idx;
    }

    /// <summary>
    ///   Locate uid inside of the page.
    /// </summary>
    /// <param name="_item">
    ///   checked item
    /// </param>
    /// <returns>
    ///   located index or -1
    /// </returns>
    public Int32 FindUid( [In] TGIS_RTreeItem _item )
    {
      int i;
      Int32 retval = -1;

      for( i = 0; i <= Count - 1; ++i )
      {
        // Only the Uid is compared. The extent of _item is ignored.
        if( this[i] == _item.Uid )
        {
          retval = i;
          break;
        }
      }

      return retval;
    }

    /// <summary>
    ///   Find a MBR of the R-Tree.
    /// </summary>
    /// <returns>
    ///   MBR of the R-Tree.
    /// </returns>
    public TGIS_Extent MaxExtent()
    {
      int i;
      TGIS_Extent ext;

      // The fold starts from GisNoWorld, so an empty page returns GisNoWorld unchanged.
      ext = GisDefs.GisNoWorld();

      for( i = 0; i <= Count - 1; ++i )
      {
        ext = GisDefs.GisMaxExtent( ext, this.get_Extent( i ) );
      }

      return ext;
    }

    /// <summary>
    ///   Devide page into two pages. First page will be the same, second
    ///   one will be on the right side.
    /// </summary>
    /// <param name="_right">
    ///   right page to be populated
    /// </param>
    public void Split( [In] TGIS_RTreePage _right )
    {
      int i;

      for( i = 0; i <= Count - 1; ++i )
      {
        // Count is not changed inside the loop, so the split point stays fixed. With 14 entries
        // the left page keeps 0..6 and the right gets 7..13. With 13, left keeps 6 and right gets
        // 7.
        if( i >= Count / 2 )
        {
          // Entries are appended after anything already on _right, so _right needs room:
          // _right.Count + (Count - Count / 2) must not exceed 14.
          _right.set_Item( _right.Count , this.get_Item( i ) );
          _right.Count = _right.Count + 1;
        }
      }

      // Moved entries stay in this page's slots above the new Count. Only Count marks them as
      // gone.
      Count /= 2;
    }

    // ======================================================================
    // properties implemenentaion
    // ======================================================================

    /// <summary>
    ///   Count of items.
    /// </summary>
    [Browsable(false)]
    public Int32 Count
    {
      get
      {
        return
          getCount();
      }
      [param: In]
      set
      {
        setCount( value );
      }
    }

    /// <summary>
    ///   Get Unique ID of the item.
    /// </summary>
    /// <param name="_idx">
    ///   item no.
    /// </param>
    /// <value>
    ///   UID
    /// </value>
    [System.Runtime.CompilerServices.IndexerName("Uid")]
    [Browsable(false)]
    public Int32 this[Int32 _idx]
    {
      get
      {
        return
          getUid( _idx );
      }
    }

    /// <summary>
    ///   Get Extent of the item.
    /// </summary>
    /// <param name="_idx">
    ///   item no.
    /// </param>
    /// <value>
    ///   Extent
    /// </value>
    [SpecialName]
    public TGIS_Extent get_Extent(Int32 _idx)
    {
      return
        getExtent( _idx );
    }

    /// <summary>
    ///   Get item according to its number.
    /// </summary>
    /// <param name="_idx">
    ///   given number
    /// </param>
    /// <value>
    ///   item
    /// </value>
    [SpecialName]
    public TGIS_RTreeItem get_Item(Int32 _idx)
    {
      return
        getItem( _idx );
    }

    /// <summary>
    ///   Set the item.
    /// </summary>
    /// <param name="_idx">
    ///   give number
    /// </param>
    /// <param name="_val">
    ///   item value
    /// </param>
    [SpecialName]
    public void set_Item(Int32 _idx, [In] TGIS_RTreeItem _val)
    {
      setItem( _idx, _val );
    }

    /// <summary>
    ///   Check if page is LEAF type.
    /// </summary>
    /// <value>
    ///   true if page is leaf type.
    /// </value>
    [Browsable(false)]
    public Boolean IsLeaf
    {
      get
      {
        return
          getIsLeaf();
      }
    }
    /// <summary>
    ///   Check if page is a root page.
    /// </summary>
    /// <value>
    ///   true if page is root page.
    /// </value>
    [Browsable(false)]
    public Boolean IsRoot
    {
      get
      {
        return
          getIsRoot();
      }
    }
    /// <summary>
    ///   Check if page is full.
    /// </summary>
    /// <value>
    ///   true if page is full.
    /// </value>
    [Browsable(false)]
    public Boolean IsFull
    {
      get
      {
        return
          getIsFull();
      }
    }
    /// <summary>
    ///   Check if page is half full.
    /// </summary>
    /// <value>
    ///   true if page is half full.
    /// </value>
    [Browsable(false)]
    public Boolean IsHalfFull
    {
      get
      {
        return
          getIsHalfFull();
      }
    }

    /// <summary>
    ///   Free the object.
    /// </summary>
    public void Free()
    {
      TObjectHelper.Free( this );
    }

    /// <summary>
    ///   Class reference of the object.
    /// </summary>
    [return: TAliasType(typeof(ClassRef))]
    public ClassRef ClassType()
    {
      return
        TObjectHelper.ClassType( this );
    }

    /// <summary>
    ///   Name of the class.
    /// </summary>
    [TMethod(4u)]
    public static String ClassName( PageClassRef Self )
    {
      return
        TObjectHelper.ClassName( Self );
    }

    /// <summary>
    ///   Check name of the class.
    /// </summary>
    [TMethod(4u)]
    public static Boolean ClassNameIs( PageClassRef Self, [In]String Name )
    {
      return
        TObjectHelper.ClassNameIs( Self, Name );
    }

    /// <summary>
    ///   Class reference of the parent class.
    /// </summary>
    [TMethod(4u)]
    [return: TAliasType(typeof(ClassRef))]
    public static ClassRef ClassParent( PageClassRef Self )
    {
      return
        TObjectHelper.ClassParent( Self );
    }

    /// <summary>
    ///   Type information of the class.
    /// </summary>
    [TMethod(4u)]
    public static System.Type ClassInfo( PageClassRef Self )
    {
      return
        TObjectHelper.ClassInfo( Self );
    }

    /// <summary>
    ///   Check if the class inherits from the given one.
    /// </summary>
    [TMethod(4u)]
    public static Boolean InheritsFrom( PageClassRef Self, ClassRef AClass )
    {
      return
        TObjectHelper.InheritsFrom( Self, AClass );
    }

    /// <summary>
    ///   Locate method by name.
    /// </summary>
    [TMethod(4u)]
    public static System.Reflection.MemberInfo MethodAddress( PageClassRef Self, [In]String AName )
    {
      return
        TObjectHelper.MethodAddress( Self, AName );
    }

    /// <summary>
    ///   Name of the method.
    /// </summary>
    [TMethod(4u)]
    public static String MethodName( PageClassRef Self, System.Reflection.MemberInfo ACode )
    {
      return
        TObjectHelper.MethodName( Self, ACode );
    }

    /// <summary>
    ///   Locate field by name.
    /// </summary>
    public System.Object FieldAddress([In]String AName)
    {
      return
        TObjectHelper.FieldAddress( this, AName );
    }

    /// <summary>
    ///   Dispatch a message.
    /// </summary>
    public void Dispatch(ref System.Object Message)
    {
      TObjectHelper.Dispatch( this, ref Message );
    }
  }

  /// <summary>
  ///   Data of a single R-Tree page.
  /// </summary>
  public struct TGIS_RTreePageData
  {
    /// <summary>
    ///   Define kind of a page.
    /// </summary>
    public Int32 PageType;

    /// <summary>
    ///   Numbert of items on a page.
    /// </summary>
    public Int32 Count;

    /// <summary>
    ///   Entries on a page.
    /// </summary>
    public TGIS_RTreeItem[] Entries;

    static TGIS_RTreePageData()
    {
      RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisRTree ).TypeHandle );
    }

    /// <summary>
    ///   Read data from a disk.
    /// </summary>
    /// <param name="_stream">
    ///   stream to be read
    /// </param>
    /// <returns>
    ///   size of read data
    /// </returns>
    public int Read( TStream _stream )
    {
      int        i, step;
      Byte[]     buf;

      int retval =
        _stream.Read( ref PageType ) +
        _stream.Read( ref Count );

      step =
        TGIS_RTreeItem.SizeOf();
      buf  = new Byte[step];

      i = 0;
      // Every page holds exactly 14 entry slots on disk, whatever Count says. A page is 4 + 4 + 14
      // * 36 = 512 bytes, so pages can be addressed by fixed offsets. Entries must already be
      // allocated by __Initialize__.
      while( i <= 14 - 1 )
      {
        retval += _stream.Read( ref buf, step );
        // This calls on the array element itself, so the element is updated in place. Calling
        // through a local copy of the struct would leave the page unchanged.
        Entries[i].BytesToStructure( buf );
        i += 1;
      }

      return
        retval;
    }

    /// <summary>
    ///   Write data to a disk.
    /// </summary>
    /// <param name="_stream">
    ///   stream to be written
    /// </param>
    /// <returns>
    ///   size of written data
    /// </returns>
    public int Write( TStream _stream )
    {
      int        i;

      int retval =
        _stream.Write( PageType ) +
        _stream.Write( Count );

      i = 0;
      // Unused slots above Count are written too, keeping the page size the same as the one Read
      // expects.
      while( i <= 14 - 1 )
      {
        retval +=
          _stream.Write(
            Entries[i].StructureToBytes(),
            TGIS_RTreeItem.SizeOf()
          );
        i += 1;
      }

      return
        retval;
    }

    /// <summary>
    ///   Initialize entries of the page.
    /// </summary>
    public void __Initialize__()
    {
      Entries = new TGIS_RTreeItem[14];
    }

    /// <summary>
    ///   Make own copy of the entries.
    /// </summary>
    public void CloneEntries()
    {
      // A copy of TGIS_RTreePageData shares the Entries array with its source. This gives the copy
      // its own array holding copies of the item values.
      Entries = (TGIS_RTreeItem[])Entries.Clone();
    }
  }
}
