namespace LorlaRel.NDK
{
  using System;
  using System.Reflection;
  using System.Runtime.InteropServices;
  using Elrevia.Delphi;
  using Elrevia.Delphi.System;
  using Elrevia.Delphi.Classes;
  using Elrevia.Vcl;
  using static Elrevia.Vcl.Units.SysUtils;
  using LorlaRel.NDK.Units;

  /// <summary>
  ///   Structure for PMap objects supporting overlaps parametrization.
  /// </summary>
  [TUnitName("LorlaRel.NDK.GisLabelsArea")]
  public class TGIS_LabelsArea : System.IDisposable
  {
  #region protected

  internal object viewer;
  internal TStringList labelNames;
  internal TList allocatedExtents;

  protected internal bool Disposed_;

  #endregion protected

  /// <summary>
  /// Allocate casts the viewer to TGIS_Viewer. Any other object makes the cast yield null, and
  /// Allocate then throws.
  /// </summary>
  public TGIS_LabelsArea(
         [In] object _viewer
         )
  {
      viewer = _viewer;
      labelNames = new TStringList();
      // Find does a binary search, so the list must stay sorted. dupIgnore drops a repeated Add
      // instead of raising an error.
      labelNames.Sorted = true;
      labelNames.Duplicates = TDuplicates.dupIgnore;
  }

  public virtual void Dispose()
  {
      // Repeated calls are harmless; the lists are freed only once.
      if ( !Disposed_ )
      {
          labelNames.Free();
          if ( allocatedExtents != null )
              allocatedExtents.Free();

          Disposed_ = true;
      }
  }

  /// <summary>
  ///   Clear all allocations.
  /// </summary>
  public void Reset(
    )
  {
      labelNames.Clear();
      if ( allocatedExtents != null ) 
          allocatedExtents.Clear();
  }

  /// <summary>
  ///   Verify if given label is already duplicated.
  /// </summary>
  /// <param name="_label">
  ///   label text to be verified
  /// </param>
  /// <returns>
  ///   true if label is already allocated, otherwise false
  /// </returns>
  public bool IsDuplicated(
        [In] String _label
      )
    {
      bool

          Result = false ;

{
          int _index = default( int ) ;
          Result =
          labelNames.Find( _label, ref  _index );
        }
      return Result ;
  }

  /// <summary>
  ///   Add label to duplicates.
  /// </summary>
  /// <param name="_label">
  ///   label text to be added
  /// </param>
  public void AddDuplicated(
        [In] String _label
      )
    {
{
          int _index = default( int ) ;
                // Duplicates are ignored on Add anyway. Checking first avoids a second lookup
                // inside Add.
                if ( !labelNames.Find( _label, ref  _index ) )
                  labelNames.Add( _label );
        }
  }

  /// <summary>
  ///   Verify if given area is free. If so lock it.
  /// </summary>
  /// <param name="_rect">
  ///   area to allocate
  /// </param>
  /// <returns>
  ///   true if area is free and it is locked, otherwise false
  /// </returns>
  public bool Allocate(
        [In] TGIS_Extent _rect
      )
    {
      bool

          Result = false ;

{
          double m = 0 ;
          int p = 0 ;
          int q = 0 ;
          int I = 0 ;
          TGIS_Extent R = new TGIS_Extent() ;
          // A label that extends past the visible extent is refused only during a full,
          // non-incremental paint. Otherwise partly off-screen labels may still be placed.
          if ( ( viewer as TGIS_Viewer ).FullPaint &&
               !( viewer as TGIS_Viewer ).InIncrementalPaint &&
               !GisDefs.GisIsContainExtent( _rect, ( viewer as TGIS_Viewer ).VisibleExtent ) )
            {
              Result = false ;
              return Result ;
            }
          // The list is created on first use. Reset and Dispose therefore test it for null.
          if ( allocatedExtents == null )
            allocatedExtents = new TList();
          Result = true ;
          if ( allocatedExtents.Count > 0 )
            {
              p = 0; q = allocatedExtents.Count-1; I = p;
              if ( q >= I )
                do {
                     R = (TGIS_Extent)allocatedExtents[I];
                     // The comparisons are strict, so a rectangle that only touches an allocated
                     // one on an edge still counts as overlapping.
                     if ( _rect.XMax < R.XMin || _rect.XMin > R.XMax || _rect.YMax < R.YMin || _rect.YMin > R.YMax )
                       continue;
                     // The tolerance is half a screen pixel in map units. For example, Zoom 2
                     // gives m = 0.25.
                     m = 0.5 / ( (viewer as TGIS_Viewer) ).Zoom;
                     // A rectangle equal to an allocated one within the tolerance on all four
                     // edges is accepted without being stored again. This lets the same label be
                     // placed twice without refusing itself. Result is still true at this point.
                     if ( Math.Abs( _rect.XMin - R.XMin ) <= m && Math.Abs( _rect.XMax - R.XMax ) <= m && Math.Abs( _rect.YMin - R.YMin ) <= m && Math.Abs( _rect.YMax - R.YMax ) <= m ) return Result ;

                       // Any other intersection rejects the label. The remaining extents need not
                       // be checked.
                       Result = false ;
                       break;
                   }
                while ( ++I <= q );
          }
        if ( Result == true )
            {
              R.XMin =  _rect.XMin ;
              R.YMin =  _rect.YMin ;
              R.XMax =  _rect.XMax ;
              R.YMax =  _rect.YMax ;
              allocatedExtents.Add( R );
            }
        }
      return Result ;
  }

  /// <summary>
  ///   Verify if given area is free. If so lock it.
  /// </summary>
  /// <param name="_ptgA">
  ///   point A
  /// </param>
  /// <param name="_ptgB">
  ///   point B
  /// </param>
  /// <param name="_ptgC">
  ///   point C
  /// </param>
  /// <param name="_ptgD">
  ///   point D
  /// </param>
  /// <returns>
  ///   true if area is free and it is locked, otherwise false
  /// </returns>
  public bool AllocateEx(
        [In] TGIS_Point _ptgA,
        [In] TGIS_Point _ptgB,
        [In] TGIS_Point _ptgC,
        [In] TGIS_Point _ptgD
      )
    {
      bool

          Result = false ;

{
          // The four corners may form a rotated label. Only their axis-aligned bounding box is
          // tested. For example, A(0,0), B(4,1), C(3,5), D(-1,4) give X from -1 to 4 and Y from 0
          // to 5.
          TGIS_Extent R = new TGIS_Extent() ;
          R.XMin = Math.Min( Math.Min( _ptgA.X, _ptgB.X ), Math.Min( _ptgC.X, _ptgD.X ) ) ;
          R.XMax = Math.Max( Math.Max( _ptgA.X, _ptgB.X ), Math.Max( _ptgC.X, _ptgD.X ) ) ;
          R.YMin = Math.Min( Math.Min( _ptgA.Y, _ptgB.Y ), Math.Min( _ptgC.Y, _ptgD.Y ) ) ;
          R.YMax = Math.Max( Math.Max( _ptgA.Y, _ptgB.Y ), Math.Max( _ptgC.Y, _ptgD.Y ) ) ;

          Result = Allocate( R );
      }
      return Result ;
  }

  /// <summary>
  ///   Verify text extent.
  /// </summary>
  /// <param name="_canvas">
  ///   canvas to be calculated
  /// </param>
  /// <param name="_text">
  ///   text to be calculated
  /// </param>
  /// <param name="_rbp">
  ///   rectangle of interest
  /// </param>
  /// <param name="_alignment">
  ///   text alignment
  /// </param>
  /// <returns>
  ///   text extent
  /// </returns>
  public Elrevia.Vcl.TPoint TextExtent(
        [In] TGIS_GDI _canvas,
        [In] String _text,
        [In] Elrevia.Vcl.TPoint _rbp,
        [In] TGIS_LabelAlignment _alignment
      )
    {
      int _cstyle = default( int ) ;
      // This alignment-to-style mapping matches the one in TextOut. Keep the two in step so
      // measured and drawn text agree.
      switch ( _alignment )
          {
            case TGIS_LabelAlignment.gisLabelAlignmentLeftJustify: _cstyle = 1 ; break ;
            case TGIS_LabelAlignment.gisLabelAlignmentCenter: _cstyle = 2 ; break ;
            case TGIS_LabelAlignment.gisLabelAlignmentRightJustify: _cstyle = 3 ; break ;
            default: _cstyle = 0 ; break ;
          }
      Elrevia.Vcl.TPoint Result = new Elrevia.Vcl.TPoint() ;
{
          // The rectangle starts at the origin with the given size. DrawText adjusts it, and the
          // adjusted size is returned. For example, bounds adjusted to Right 120 and Bottom 18
          // give (120, 18).
          Elrevia.Vcl.TRect R = new Elrevia.Vcl.TRect() ;
          R.Left = 0 ;
          R.Right = _rbp.X ;
          R.Top = 0 ;
          R.Bottom = _rbp.Y ;
          // The final false asks DrawText to measure only, with shadow off.
          _canvas.DrawText( _text, ref R, _cstyle, 0, 0, false, false );
          Result.X = ( R.Right - R.Left );
          Result.Y = ( R.Bottom - R.Top );
      }
      return Result ;
  }

  /// <summary>
  ///   Draw text.
  /// </summary>
  /// <param name="_canvas">
  ///   canvas to be calculated
  /// </param>
  /// <param name="_text">
  ///   text to be calculated
  /// </param>
  /// <param name="_rect">
  ///   rectangle of interest
  /// </param>
  /// <param name="_shadow">
  ///   if true shadow will be drawn
  /// </param>
  /// <param name="_alignment">
  ///   text alignment
  /// </param>
  /// <returns>
  ///   text rectangle
  /// </returns>
  public Elrevia.Vcl.TRect TextOut(
        [In] TGIS_GDI _canvas,
        [In] String _text,
        [In] Elrevia.Vcl.TRect _rect,
        [In] bool _shadow,
        [In] TGIS_LabelAlignment _alignment
      )
    {

      int _cstyle = default( int ) ;
      switch ( _alignment )
          {
            case TGIS_LabelAlignment.gisLabelAlignmentLeftJustify: _cstyle = 1 ; break ;
            case TGIS_LabelAlignment.gisLabelAlignmentCenter: _cstyle = 2 ; break ;
            case TGIS_LabelAlignment.gisLabelAlignmentRightJustify: _cstyle = 3 ; break ;
            default: _cstyle = 0 ; break ;
          }
        Elrevia.Vcl.TRect Result = new Elrevia.Vcl.TRect();
        Elrevia.Vcl.TRect R = _rect ;
        // The rectangle as DrawText leaves it is returned, so callers get the bounds of the text
        // actually drawn.
        _canvas.DrawText( _text, ref R, _cstyle, 0, 0, _shadow, true );
        Result = R;
      return Result;
  }

    /// <summary>
    ///   Explicit destructor.
    /// </summary>
    public void Free(
    )
    {
      Elrevia.Delphi.TObjectHelper.Free(this);
    }

#region class reference

  [return: TAliasType( typeof( ClassRef ) )]
  public ClassRef ClassType(
  )
  {
    return Elrevia.Delphi.TObjectHelper.ClassType(this);
  }

  [TMethod(4u)]
  public static
  System.String ClassName(
    LabelsAreaClassRef Self
  )
  {
    return Elrevia.Delphi.TObjectHelper.ClassName(Self);
  }

  [TMethod(4u)]
  public static
  System.Boolean ClassNameIs(
    LabelsAreaClassRef Self,
    [In] System.String Name
  )
  {
    return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
  }

  [TMethod(4u)]
  [return: TAliasType( typeof( ClassRef ) )]
  public static
  ClassRef ClassParent(
    LabelsAreaClassRef Self
  )
  {
    return Elrevia.Delphi.TObjectHelper.ClassParent(Self);
  }

  [TMethod(4u)]
  public static
  Type ClassInfo(
    LabelsAreaClassRef Self
  )
  {
    return Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
  }

  [TMethod(4u)]
  public static
  bool InheritsFrom(
    LabelsAreaClassRef Self,
    ClassRef AClass
  )
  {
    return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
  }

  [TMethod(4u)]
  public static
  MemberInfo MethodAddress(
    LabelsAreaClassRef Self,
    [In] System.String AName
  )
  {
    return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
  }

  [TMethod(4u)]
  public static
  System.String MethodName(
    LabelsAreaClassRef Self,
    MemberInfo ACode
  )
  {
    return Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
  }

  public Object FieldAddress(
    [In] System.String AName
  )
  {
    return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
  }

  public void Dispatch(
        ref object Message
  )
  {
    Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
  }

  [CLSCompliant(false), ComVisible(false)]
  public class LabelsAreaClassRef : ClassRef
  {
    static public LabelsAreaClassRef Instance = new LabelsAreaClassRef();

    public LabelsAreaClassRef()
    {
      FInstanceTypeHandle = typeof(TGIS_LabelsArea).TypeHandle;
    }

    public virtual System.Object CreateInstance(
      [In]  System.Object _viewer
    )
    {
      // The class reference can create instances from a viewer without naming the concrete type.
      object Result = (object)new TGIS_LabelsArea(_viewer);
      return Result;
    }
  }
#endregion class reference
  }
}
