/*
 * Holds a pair of 32-bit integer coordinates in byte-packed sequential layout, so X is followed
 * directly by Y with no padding. Create builds a value from both parts, and Empty returns (0, 0).
 * The test methods compare both fields and are false as soon as either field differs.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

using Elrevia.Delphi ;
using Elrevia.Delphi.System ;
using LorlaRel.NDK ;



namespace Elrevia.Vcl
{
	[StructLayout(LayoutKind.Sequential, Pack = 1)]
	public struct TPoint
	{
		public System.Int32 X;
		public System.Int32 Y;
		/// <summary>
		/// Running the Types unit class constructor here makes its static setup happen before any
		/// TPoint static member is used.
		/// </summary>
		static TPoint() {RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Types).TypeHandle);}
		public static TPoint Create([In] System.Int32 AX, [In] System.Int32 AY)
		{
			TPoint _rec;
			_rec.X = AX;
			_rec.Y = AY;
			return _rec;
		}
		
		public static Elrevia.Vcl.TPoint Empty()
		{
			TPoint _result;
			_result = TPoint.Create(0, 0);
			return _result;
		}
		
		public override string ToString()
		{
			string _result;
			// For example X = 3, Y = -4 gives "(3, -4)".
			_result = "(" + this.X.ToString() + ", " + this.Y.ToString() + ")";
			return _result;
		}
		
		public Int32 Left()
		{
			Int32 _result;
			_result = this.X;
			return _result;
		}
		
		public Int32 Top()
		{
			Int32 _result;
			_result = this.Y;
			return _result;
		}
		
		public bool IsEmpty()
		{
			bool _result;
			int _tmp1;
			if (this.X != 0 || this.Y != 0)
				_tmp1 = 0;
			else
				_tmp1 = 1;
			_result = (_tmp1 != 0);
			return _result;
		}
		
		public bool IsInvalid()
		{
			bool _result;
			int _tmp1;
			// Only (-1, -1) counts; a point such as (-1, 0) is neither invalid nor empty.
			if (this.X != -1 || this.Y != -1)
				_tmp1 = 0;
			else
				_tmp1 = 1;
			_result = (_tmp1 != 0);
			return _result;
		}
		
		public bool Equals([In] Int32 AX, [In] System.Int32 AY)
		{
			bool _result;
			int _tmp1;
			if (this.X != AX || this.Y != AY)
				_tmp1 = 0;
			else
				_tmp1 = 1;
			_result = (_tmp1 != 0);
			return _result;
		}
		
		public bool Equals([In] Elrevia.Vcl.TPoint Value)
		{
			bool _result;
			int _tmp1;
			if (this.X != Value.X || this.Y != Value.Y)
				_tmp1 = 0;
			else
				_tmp1 = 1;
			_result = (_tmp1 != 0);
			return _result;
		}
		
	}

}
