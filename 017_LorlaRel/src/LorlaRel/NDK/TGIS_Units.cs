/*
 * Holds a measurement unit as a pair of a unit type and a numeric conversion factor. Linear
 * factors are in meters and angular factors in radians, since meter and radian both map to 1.0.
 * Setting the Units property looks the factor up from a fixed table. SetUp and the constructor's
 * Linear or Angular branch store a caller-supplied factor instead. Assign copies both fields from
 * another instance through SetUp, so the copied factor is kept even when it differs from the
 * table.
 */
namespace LorlaRel.NDK {
  using System;
  using System.Windows.Forms;
  using System.Drawing.Drawing2D;
  using System.Runtime.InteropServices;

  using Elrevia.Delphi;

  using LorlaRel.NDK;
  using LorlaRel.NDK.Units;

  /// <summary>
  ///   Constants and enumeration connected with measurement units.
  /// </summary>
  /// <remarks>
  ///   Since v1.10
  /// </remarks>
  public class TGIS_Units {

    #region Private

      /// <summary>
      ///   Units coded like system constants.
      /// </summary>
      internal TGIS_UnitsType unitsType ;

      /// <summary>
      ///   Value of units.
      /// </summary>
      internal double conversionFactor = 0;


      /// <summary>
      /// Derives conversionFactor from the unit type, then records the type.
      /// </summary>
      protected internal void setUnits(
        TGIS_UnitsType _val
      ) {
        // The switch has no default, so a value not listed keeps the previous factor, or 0 on a
        // fresh instance, while unitsType is still overwritten.
        switch ( _val )
        {
          // Undefined and generic Linear fall back to 1.0, the same as meter. For example,
          // kilometer gives 1000.0 because one kilometer is 1000 meters.
          case TGIS_UnitsType.gisUnitsTypeUndefined     : conversionFactor = 1.0 ; break ;
          case TGIS_UnitsType.gisUnitsTypeLinear        : conversionFactor = 1.0 ; break ;
          case TGIS_UnitsType.gisUnitsTypeMeter         : conversionFactor = 1.0 ; break ;
          case TGIS_UnitsType.gisUnitsTypeKilometer     : conversionFactor = 1000.0 ; break ;
          case TGIS_UnitsType.gisUnitsTypeFoot          : conversionFactor = 0.3048 ; break ;
          case TGIS_UnitsType.gisUnitsTypeFootUS        : conversionFactor = 0.3048006096012192 ; break ;
          case TGIS_UnitsType.gisUnitsTypeFootModifiedAmerican
                                                        : conversionFactor = 0.304812252984506 ; break ;
          case TGIS_UnitsType.gisUnitsTypeFootClarkes   : conversionFactor = 0.3047972651150996 ; break ;
          case TGIS_UnitsType.gisUnitsTypeFootIndian    : conversionFactor = 0.30479951799004223 ; break ;
          case TGIS_UnitsType.gisUnitsTypeLink          : conversionFactor = 0.20116619497596572 ; break ;
          case TGIS_UnitsType.gisUnitsTypeLinkBenoit    : conversionFactor = 0.20116782494375873 ; break ;
          case TGIS_UnitsType.gisUnitsTypeLinkSears     : conversionFactor = 0.20116765121552632 ; break ;
          case TGIS_UnitsType.gisUnitsTypeChainBenoit   : conversionFactor = 20.116782494375872 ; break ;
          case TGIS_UnitsType.gisUnitsTypeChainSears    : conversionFactor = 20.116765121552632 ; break ;
          case TGIS_UnitsType.gisUnitsTypeYardIndian    : conversionFactor = 0.9143985539701267 ; break ;
          case TGIS_UnitsType.gisUnitsTypeYardSears     : conversionFactor = 0.9143984146160288 ; break ;
          case TGIS_UnitsType.gisUnitsTypeFathom        : conversionFactor = 1.8288 ; break ;
          case TGIS_UnitsType.gisUnitsTypeMileNautical  : conversionFactor = 1852.0 ; break ;
          // Generic Angular and radian share 1.0, so every angular factor is the size of that unit
          // in radians. For example, a degree is pi/180.
          case TGIS_UnitsType.gisUnitsTypeAngular       : conversionFactor = 1.0 ; break ;
          case TGIS_UnitsType.gisUnitsTypeRadian        : conversionFactor = 1.0 ; break ;
          case TGIS_UnitsType.gisUnitsTypeDegreeDecimal : conversionFactor = 0.017453292519943295 ; break ;
          case TGIS_UnitsType.gisUnitsTypeMinuteDecimal : conversionFactor = 0.0002908882086657216 ; break ;
          case TGIS_UnitsType.gisUnitsTypeSecondDecimal : conversionFactor = 0.00000484813681109536 ; break ;
          // Gon and Grad are the same unit, so both get pi/200.
          case TGIS_UnitsType.gisUnitsTypeGon           : conversionFactor = 0.015707963267948967 ; break ;
          case TGIS_UnitsType.gisUnitsTypeGrad          : conversionFactor = 0.015707963267948967 ; break ;
        }
        unitsType = _val;
      }

    #endregion Private
    
    #region Public

    /// <param name="_units"> units type. </param>
    /// <param name="_value"> units value. </param>
    public TGIS_Units(
      [DefaultParameterValueAttribute( TGIS_UnitsType.gisUnitsTypeUndefined )] TGIS_UnitsType _units,
      [Extended()] double _value
    ) {
      // Only the generic Linear and Angular types take _value as their factor, because the table
      // gives them just a placeholder 1.0.
      if (( _units == TGIS_UnitsType.gisUnitsTypeLinear ) || 
          ( _units == TGIS_UnitsType.gisUnitsTypeAngular ) ) {
        this.SetUp( _units, _value) ;
      }
      else {
        // For every other type _value is ignored and the Units setter supplies the tabulated
        // factor.
        this.Units = _units ; 
      }
    }
    /// <summary>
    ///   Copy all fields from other object.
    /// </summary>
    /// <param name="_val">
    ///   other object
    /// </param>
    /// <remarks>
    ///   Since v3.1
    /// </remarks>
    public void Assign(TGIS_Units _val) {
      // Uses SetUp rather than the Units setter, so a custom factor carried by a Linear or Angular
      // source is preserved.
      SetUp(
        _val.Units,
        _val.Value
      );
    }

    /// <summary>
    ///   Set up unievrsal units values.
    /// </summary>
    /// <param name="_type">
    ///   type of considered units of value <paramref name="_val"/>
    /// </param>
    /// <param name="_val">
    ///   universal value of unity of last unit type 
    /// </param>
    public void SetUp( TGIS_UnitsType _type, [Extended()] double _val ) {
      // Stores both fields without validation or table lookup, so any factor, including 0 or
      // negative, is accepted as given.
      unitsType = _type;
      conversionFactor = _val;
    }
        /// <summary>
        ///   Type of units.
        /// </summary>
        [ System.ComponentModel.Browsable(false) ]
        public TGIS_UnitsType Units
        {
          get
          {
            return unitsType;
          }
          set
          {
            // Assigning a type here always replaces the factor with the tabulated one. This
            // discards a factor previously set through SetUp.
            setUnits(  value ) ;
          }
        }

        /// <summary>
        ///   Value of units.
        /// </summary>
        [ System.ComponentModel.Browsable(false) ]
        [Extended()]
        public double Value 
        {
          // Value is read-only; a factor can be set directly only through SetUp, Assign or the
          // constructor.
          get
          {
            return (double)conversionFactor;
          }
        }

    #endregion Public
  } // TGIS_Units
}
