/*
 * Holds no state or drawing logic of its own. Loading the class forces the class constructors of
 * the listed units, including GisPrinters, GisViewer, GisControlLegend and GisControlScale, to run
 * in a fixed order, and then calls Initialize, whose body is empty.
 */
#pragma warning disable 108
#pragma warning disable 162
namespace LorlaRel.NDK.Units
{
  #region ~Encrypted Section
  using System;

  using Elrevia.Delphi;
  using Elrevia.Vcl;

  using LorlaRel.NDK;
  using Collections;
  using App.Geometry;

  #endregion
  /// <summary>
  /// Sealed holder with no fields; all of its effect comes from the static constructor.
  /// </summary>
  public sealed class GisTemplatePrint
  {
    #region Properties

    #endregion Properties
	  #region Fields

	  #endregion Fields

    #region Constructors

    /// <summary>
    /// Runs once, on first use of the class. Each RunClassConstructor call makes sure the named
    /// type's static constructor has run before the next line, so dependency initialization follows
    /// the listed order.
    /// </summary>
    static GisTemplatePrint() 
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
        typeof( LorlaRel.NDK.Units.GisTemplatePrint ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( Elrevia.Delphi.Units.System ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( Elrevia.Vcl.Units.Graphics ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( Elrevia.Vcl.Units.IniFiles ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( GdiInterop.GdiNative ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( Elrevia.Vcl.Units.SysUtils ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( Elrevia.Vcl.Units.Math ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( Elrevia.Vcl.Units.Classes ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( Elrevia.Vcl.Units.Types ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( GisDefs ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( GisGDI ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( GisResource ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( GisParams ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( GisIniFiles ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( GisPrinters ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( GisViewer ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( GisControlLegend ).TypeHandle 
      );
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
         typeof( GisControlScale ).TypeHandle 
      );
      // Called after every listed unit has been initialized; its body is empty, so the call has no
      // further effect.
      Initialize() ;
    }

    #endregion Constructors

    #region Methods

    #region Delphi

    #endregion Delphi

    #region Java
    /// <summary>
    /// Unit initialization section
    /// </summary>
    public static void Initialize(
    
    )
    {
    }
    #endregion Java

    #endregion Methods
  }
}
#pragma warning restore 108
#pragma warning restore 162
