/*
 * Represents a map point as two BaseNumber coordinates behind the IPoint interface, created only
 * from within the assembly. One constructor stores given BaseNumber values; the other wraps plain
 * doubles in the unit registered under the "arcdeg" key. The X and Y setters and SetXY each hand a
 * new InvalidOperationException to ExceptionManager.Throw.
 */
using System;
using RallaRia.GISGeneral.Interfaces;
using RallaRia.GISGeneral;
using RallaRia.UnitSystem;
using RallaRia.Exceptions;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    public class GisPoint : IPoint
    {
        private BaseNumber _x;
        private BaseNumber _y;

        internal GisPoint(BaseNumber x, BaseNumber y)
        {
            this._x = x;
            this._y = y;
        }
        internal GisPoint(double x, double y)
        {
            // Looked up once, so both coordinates share the same unit object.
            UnitOfMeasure arcdegUOM = UnitSystemManager.Instance.UnitOfMeasures["arcdeg"];
            this._x = new BaseNumber(x,arcdegUOM);
            this._y = new BaseNumber(y, arcdegUOM);
        }
        public BaseNumber X
        {
            get
            {
                return _x;
            }
            set
            {
                ExceptionManager.Throw(new InvalidOperationException());
                _x = value;
            }
        }

        public BaseNumber Y
        {
            get
            {
                return _y;
            }
            set
            {
                ExceptionManager.Throw(new InvalidOperationException());
                _y = value;
            }
        }

        public void SetXY(double x, double y)
        {
            ExceptionManager.Throw(new InvalidOperationException());
        }
    }
}
