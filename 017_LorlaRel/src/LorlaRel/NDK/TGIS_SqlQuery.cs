using System;

namespace LorlaRel.NDK
{
    /// <summary>
    /// Gives the value of field _name of the shape with uid _uid.
    /// </summary>
    public delegate object TGIS_SqlQueryFieldFun( int _uid, string _name ) ;

    /// <summary>
    /// Gives the position (field index) that the name _name is bound to; negative when unknown.
    /// </summary>
    public delegate int TGIS_SqlQueryBindFun( string _name ) ;

    /// <summary>
    /// Gives the value at the bound position _position of _shape.
    /// </summary>
    public delegate object TGIS_SqlQueryFieldBindFun( object _shape, int _position ) ;

    /// <summary>
    /// An SQL-like expression (render and chart queries, legend filters): Prepare parses it once,
    /// Evaluate computes it for a shape through the field callbacks.
    /// </summary>
    public class TGIS_SqlQuery : IDisposable
    {
        internal ExpressionEngine.ExpressionParser parser = new ExpressionEngine.ExpressionParser() ;
        internal string query ;

        static TGIS_SqlQuery()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisSqlQuery ).TypeHandle ) ;
        }

        /// <summary>
        /// The text given to the last Prepare.
        /// </summary>
        public string Query => query ;

        /// <summary>
        /// Parses _query; returns -1 when it is valid, else the (1-based) position of the error.
        /// </summary>
        public int Prepare( string _query )
        {
            query = _query ;
            return parser.Parse( _query ) ;
        }

        /// <summary>
        /// Value of the prepared expression for _shape.
        /// </summary>
        public object Evaluate( object _shape, TGIS_SqlQueryFieldFun _onField, TGIS_SqlQueryBindFun _onBind, TGIS_SqlQueryFieldBindFun _onFieldBind )
        {
            return parser.Evaluate( _onField, _onBind, _onFieldBind, _shape ) ;
        }

        public void Free()
        {
            Elrevia.Delphi.TObjectHelper.Free( this ) ;
        }

        public void Dispose()
        {
            parser.Dispose() ;
        }
    }
}
