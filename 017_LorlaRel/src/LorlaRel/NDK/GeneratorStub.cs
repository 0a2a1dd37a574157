using System;
using System.ComponentModel;
using System.Runtime.InteropServices;

using Elrevia.Delphi;
using LorlaRel.NDK;


namespace LorlaRel.NDK {

#region TGIS_Line

[StructLayout(LayoutKind.Auto)]
public partial struct TGIS_Line
 {
    public TGIS_Point Start;
    public TGIS_Point End;
   static TGIS_Line(  ) {System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(LorlaRel.NDK.Units.GisDefs).TypeHandle );}
 }


#endregion /*TGIS_Line*/

 #region TGIS_LinkCostEventArgs


/// <summary>
///   Argument event for ShortestPath.OnLinkCost.
/// </summary>
[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisShortestPath")]
public partial class TGIS_LinkCostEventArgs : System.EventArgs
{
    internal TGIS_ShapeArc linkShape;
    internal double linkCost;
    internal double revLinkCost;

    /// <summary>
    ///   Creates an instance of argument event.
    /// </summary>
    /// <param name="_shape">
    ///   shape on which Cost is changed
    /// </param>
    /// <param name="_cost">
    ///   Cost [0..1], where 0 is the lowest cost - direct link, 1 is the
    ///   highest one - no route gives
    /// </param>
    /// <param name="_rev_cost">
    ///   Cost [0..1], where 0 is the lowest cost - direct link, 1 is the
    ///   highest one - no route gives
    /// </param>
    public TGIS_LinkCostEventArgs( [In] TGIS_ShapeArc _shape, [In] double _cost, [In] double _rev_cost ) : base(  ) {
        {
            linkShape = _shape;
            linkCost = _cost;
            revLinkCost = _rev_cost;
            ;
        };
    }
   static TGIS_LinkCostEventArgs(  ) {System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(LorlaRel.NDK.Units.GisShortestPath).TypeHandle );}


    #region wraper
        /// <summary>
        ///   Factory of argument events for ShortestPath.OnLinkCost.
        /// </summary>
        [System.CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class LinkCostEventArgsFactory
        :
            #if !COMPACT_FRAMEWORK
            Elrevia.Delphi.ClassRef
            #else
            System.Object
            #endif
        {
            /// <summary>
            ///   Access to instance's public class component. Static part for <see cref="TGIS_LinkCostEventArgs"/>.
            /// </summary>
            public static TGIS_LinkCostEventArgs.LinkCostEventArgsFactory Instance = new TGIS_LinkCostEventArgs.LinkCostEventArgsFactory() ;
            #region .ctor
                /// <summary>
                ///   Creates an instance of the factory.
                /// </summary>
                public LinkCostEventArgsFactory() {
                    #if !COMPACT_FRAMEWORK
                    FInstanceTypeHandle = typeof(TGIS_LinkCostEventArgs).TypeHandle ;
                    #endif
                }
                static LinkCostEventArgsFactory() {
                  System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(TGIS_LinkCostEventArgs).TypeHandle );
                }

            #endregion /* .ctor */

            #region public methods
                /// <summary>
                ///   Creates an instance of argument event.
                /// </summary>
                /// <param name="_shape">
                ///   shape on which Cost is changed
                /// </param>
                /// <param name="_cost">
                ///   Cost [0..1], where 0 is the lowest cost - direct link, 1
                ///   is the highest one - no route gives
                /// </param>
                /// <param name="_rev_cost">
                ///   Cost [0..1], where 0 is the lowest cost - direct link, 1
                ///   is the highest one - no route gives
                /// </param>
                public virtual System.Object CreateEventArgs
                ( [In] TGIS_ShapeArc _shape ,
                  [In] double _cost ,
                  [In] double _rev_cost )
                { System.Object result = new LorlaRel.NDK.TGIS_LinkCostEventArgs( _shape , _cost , _rev_cost ) ;
                    return result;}


            #endregion /* public methods */


        }
        #endregion /* LinkCostEventArgsFactory */



  ///<summary>
  ///   Shape for event.
  ///</summary>
  [Browsable( false)]
  public TGIS_ShapeArc Shape {
      get { TGIS_ShapeArc Result = linkShape ; return Result ; }
  }



  ///<summary>
  ///   Cost [0..1], where 0 is the lowest cost - direct link, 1 is the highest
  ///   one - no route gives
  ///</summary>
  [Browsable( false)]
  public double Cost {
      get { double Result = linkCost ; return Result ; }
      set { linkCost = value ; }
  }



  ///<summary>
  ///   Cost [0..1], where 0 is the lowest cost - direct link, 1 is the highest
  ///   one - no route gives
  ///</summary>
  [Browsable( false)]
  public double RevCost {
      get { double Result = revLinkCost ; return Result ; }
      set { revLinkCost = value ; }
  }





}
#endregion TGIS_LinkCostEventArgs

 #region TGIS_LinkEventArgs

/// <summary>
///   Argument event for ShortestPath.OnLink.
/// </summary>
[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisShortestPath")]
public class TGIS_LinkEventArgs : System.EventArgs
{
    internal TGIS_ShapeArc linkShape;
    internal bool linkReverse;
    internal bool linkCrossEnd;

    /// <summary>
    ///   Creates an instance of argument event.
    /// </summary>
    /// <param name="_shape">
    ///   shape on link
    /// </param>
    /// <param name="_reverse">
    ///   true if TGIS_ShapeArc is crossed in oposite direction
    /// </param>
    /// <param name="_crossend">
    ///   true if TGIS_ShapeArc was reclassified as not dangling
    /// </param>
    public TGIS_LinkEventArgs( [In] TGIS_ShapeArc _shape, [In] bool _reverse, [In] bool _crossend ) : base(  ) {
        {
            linkShape = _shape;
            linkReverse = _reverse;
            linkCrossEnd = _crossend;
            ;
        };
    }
   static TGIS_LinkEventArgs(  ) {System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(LorlaRel.NDK.Units.GisShortestPath).TypeHandle );}


    #region wraper
        /// <summary>
        ///   Factory of argument events for ShortestPath.OnLink.
        /// </summary>
        [System.CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class LinkEventArgsFactory
        :
            #if !COMPACT_FRAMEWORK
            Elrevia.Delphi.ClassRef
            #else
            System.Object
            #endif
        {
            /// <summary>
            ///   Access to instance's public class component. Static part for <see cref="TGIS_LinkEventArgs"/>.
            /// </summary>
            public static TGIS_LinkEventArgs.LinkEventArgsFactory Instance = new TGIS_LinkEventArgs.LinkEventArgsFactory() ;
            #region .ctor
                /// <summary>
                ///   Creates an instance of the factory.
                /// </summary>
                public LinkEventArgsFactory() {
                    #if !COMPACT_FRAMEWORK
                    FInstanceTypeHandle = typeof(TGIS_LinkEventArgs).TypeHandle ;
                    #endif
                }
                static LinkEventArgsFactory() {
                  System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(TGIS_LinkEventArgs).TypeHandle );
                }

            #endregion /* .ctor */

            #region public methods
                /// <summary>
                ///   Creates an instance of argument event.
                /// </summary>
                /// <param name="_shape">
                ///   shape on link
                /// </param>
                /// <param name="_reverse">
                ///   true if TGIS_ShapeArc is crossed in oposite direction
                /// </param>
                /// <param name="_crossend">
                ///   true if TGIS_ShapeArc was reclassified as not dangling
                /// </param>
                public virtual System.Object CreateEventArgs
                ( [In] TGIS_ShapeArc _shape ,
                  [In] bool _reverse ,
                  [In] bool _crossend )
                { System.Object result = new LorlaRel.NDK.TGIS_LinkEventArgs( _shape , _reverse , _crossend ) ;
                    return result;}


            #endregion /* public methods */


        }
        #endregion /* LinkEventArgsFactory */



  ///<summary>
  ///   Shape for event.
  ///</summary>
  [Browsable( false)]
  public TGIS_ShapeArc Shape {
      get { TGIS_ShapeArc Result = linkShape ; return Result ; }
  }



  ///<summary>
  ///   true if TGIS_ShapeArc is crossed in oposite direction
  ///</summary>
  [Browsable( false)]
  public bool Reverse {
      get { bool Result = linkReverse ; return Result ; }
  }



  ///<summary>
  ///   true if TGIS_ShapeArc was reclassified as not dangling
  ///</summary>
  [Browsable( false)]
  public bool CrossEnd {
      get { bool Result = linkCrossEnd ; return Result ; }
  }





}
#endregion TGIS_LinkEventArgs

 #region TGIS_LinkTypeEventArgs

/// <summary>
///   Argument event for TGIS_LinkTypeEventArgs.
/// </summary>
[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisShortestPath")]
public partial class TGIS_LinkTypeEventArgs : System.EventArgs
{
    internal TGIS_ShapeArc linkShape;
    internal int linkTypeCode;

    /// <summary>
    ///   Creates an instance of argument event.
    /// </summary>
    /// <param name="_shape">
    ///   shape on link
    /// </param>
    /// <param name="_type">
    ///   type of shape - see LINK_x constants
    /// </param>
    public TGIS_LinkTypeEventArgs( [In] TGIS_ShapeArc _shape, [In] int _type ) : base(  ) {
        {
            linkShape = _shape;
            linkTypeCode = _type;
            ;
        };
    }
   static TGIS_LinkTypeEventArgs(  ) {System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(LorlaRel.NDK.Units.GisShortestPath).TypeHandle );}


    #region wraper
        /// <summary>
        ///   Factory of argument events for TGIS_LinkTypeEventArgs.
        /// </summary>
        [System.CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class LinkTypeEventArgsFactory
        :
            #if !COMPACT_FRAMEWORK
            Elrevia.Delphi.ClassRef
            #else
            System.Object
            #endif
        {
            /// <summary>
            ///   Access to instance's public class component. Static part for <see cref="TGIS_LinkTypeEventArgs"/>.
            /// </summary>
            public static TGIS_LinkTypeEventArgs.LinkTypeEventArgsFactory Instance = new TGIS_LinkTypeEventArgs.LinkTypeEventArgsFactory() ;
            #region .ctor
                /// <summary>
                ///   Creates an instance of the factory.
                /// </summary>
                public LinkTypeEventArgsFactory() {
                    #if !COMPACT_FRAMEWORK
                    FInstanceTypeHandle = typeof(TGIS_LinkTypeEventArgs).TypeHandle ;
                    #endif
                }
                static LinkTypeEventArgsFactory() {
                  System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(TGIS_LinkTypeEventArgs).TypeHandle );
                }

            #endregion /* .ctor */

            #region public methods
                /// <summary>
                ///   Creates an instance of argument event.
                /// </summary>
                /// <param name="_shape">
                ///   shape on link
                /// </param>
                /// <param name="_type">
                ///   type of shape - see LINK_x constants
                /// </param>
                public virtual System.Object CreateEventArgs
                ( [In] TGIS_ShapeArc _shape ,
                  [In] int _type )
                { System.Object result = new LorlaRel.NDK.TGIS_LinkTypeEventArgs( _shape , _type ) ;
                    return result;}


            #endregion /* public methods */


        }
        #endregion /* LinkTypeEventArgsFactory */



  ///<summary>
  ///   Shape for event.
  ///</summary>
  [Browsable( false)]
  public TGIS_ShapeArc Shape {
      get { TGIS_ShapeArc Result = linkShape ; return Result ; }
  }



  ///<summary>
  ///   type of shape - see LINK_x constants
  ///</summary>
  [Browsable( false)]
  public int LinkType {
      get { int Result = linkTypeCode ; return Result ; }
      set { linkTypeCode = value ; }
  }





}
#endregion TGIS_LinkTypeEventArgs

} // LorlaRel.NDK
