/*
 * Private static helpers for shapes: they position a layer's join cursor, build label text from
 * field values, draw point markers and placed labels on the viewer canvas, recompute a shape's
 * bounding extent, and do small angle and vector math. Most helpers take a shape plus a ref record
 * and write results back into that record or onto the shape's layer or viewer. DrawLabel ties
 * several together: it computes a screen rectangle, lets the layer's label-position event move it,
 * reserves the area in the viewer's label register, then paints the frame and text.
 */
namespace LorlaRel.NDK {
	using System;

	using RunTimeSystem = Elrevia.Delphi.Units.System;
	using RunTimeSysUtils = Elrevia.Vcl.Units.SysUtils;
	using RunTimeMath = System.Math;

	using LorlaRel.NDK.Units;

	using VariantType=System.Object;

	using PointType=TGIS_Point;

	/// <summary>
	///   Shape abstract class.
	/// </summary>	
	public abstract partial class TGIS_Shape : TGIS_ShapeAbstract {

		#region Internal

		/// <summary>
		/// Does its work only while state.Position is zero or less, bumping Position so later calls
		/// return false without touching the cursor. It decides whether the join recordset must be
		/// rewound. When readForeign is set and the recordset is not at EOF, the current foreign
		/// value (converted between the join and output code pages) is compared with state.Key. If
		/// that value is less than or equal to the key, the cursor stays put.
		/// </summary>
		private static bool TryAdvanceJoin(TGIS_Shape shape, ref DataReader.State.ReaderState state, bool readForeign)
		{
			
			bool result = false;

			if (state.Position<=0) {
				state.Position = state.Position+1;
				result = true;
				
				TGIS_LayerVector layer = shape.Layer;

				// Rewinding is the default; the foreign-value check below is the only way to clear
				// it before the rewind step runs.
				layer.JoinCursor.Rewind = true;
				if (readForeign) {
					layer.JoinCursor.ForeignField = layer.JoinADO.Fields[   layer.JoinForeign ];
					if(layer.JoinADO.EOF == false){
						state.HasRows = false;
						state.Current = GisDefs.ConvertADOFieldCP(
							layer.JoinCursor.ForeignField,
							layer.JoinCodePage,
							layer.OutCodePage
						);
						object current = state.Current;
						object key = state.Key;
						// The three-way relationship is folded into -1/0/1 so that a single "order
						// <= 0" test covers both less-than and equal.
						Elrevia.Vcl.TVariantRelationship relation = Elrevia.Vcl.Units.Variants.VarCompareValue(current, key);
						int order;
						if(relation == Elrevia.Vcl.TVariantRelationship.vrLessThan){
							order = -1;
						}
						else if(relation == Elrevia.Vcl.TVariantRelationship.vrGreaterThan){
							order = 1;
						}
						else{
							order = 0;
						}
						if(   order <= 0 )
							layer.JoinCursor.Rewind = false;
					}
				}
			
				// A rewind moves to the first row, re-fetches the foreign field object for the new
				// position and resets LastValue to Unassigned, so no comparison carries over from
				// before the rewind.
				if(layer.JoinCursor.Rewind){
					
					layer.JoinADO.MoveFirst();
					layer.JoinCursor.ForeignField = layer.JoinADO.Fields[   layer.JoinForeign  ];
					layer.JoinCursor.Rewind = false;
					layer.JoinCursor.LastValue = Elrevia.Vcl.Units.Variants.Unassigned();
				}
			}
			return result;
		}
		
		/// <summary>
		/// This helper and the two below each append one character, to Text, Format and Buffer of
		/// the format state respectively.
		/// </summary>
		private static void AddCharWidthToX(ref FormatState state, char ch){
			state.Text = state.Text + ch;
		}
		
		private static void  AddCharWidthToY(ref FormatState state, char ch){
			state.Format = state.Format + ch;
		}

		private static void  AddCharWidthToAdvance(ref FormatState state, char ch){
			state.Buffer = state.Buffer + ch;
		}
		
		/// <summary>
		/// Appends one field's value to state.Text. With no Format, the value is converted via
		/// VarAsType with type code 8 (the code the switch labels varOleStr) and appended as is.
		/// With a Format, the variant type code picks a conversion: numbers, currency, decimal,
		/// strings and chars go through Format with a fixed prefix joined to state.Format, dates go
		/// through DateTimeToString, and booleans use the plain string conversion.
		/// </summary>
		private static void AppendFieldText(ref FormatState state, TGIS_Shape shape,string caption,string fieldName){
			string dateTimeText="",dateText="";
			VariantType value = shape.GetField(fieldName);
			// Any exception from reading, converting or formatting is caught and dropped, so a bad
			// value leaves state.Text as it was before the failing append.
			try{
			if(String.IsNullOrEmpty(state.Format))
			 state.Text=state.Text+Convert.ToString(Elrevia.Vcl.Units.Variants.VarAsType(value, 8));
			else
			 switch (Elrevia.Vcl.Units.Variants.VarType(value))				   
				{
					// Empty, null, dispatch, error, variant, unknown, code 15 and unlisted type
					// codes append nothing.
					case 0	: // varEmpty
					case 1	: // varNull
						break;
					case 2	: // varSmallint
					case 3	: // varInteger
					case 16	: // varShortInt
						state.Text=state.Text+RunTimeSysUtils.Format(TextHelpers.DecodeBase64Unicode("JQA=")+state.Format,new object[]{Convert.ToInt32(value)});
						break;
					case 4	: // varSingle
					case 5	: // varDouble
						state.Text=state.Text+RunTimeSysUtils.Format(TextHelpers.DecodeBase64Unicode("JQA=")+state.Format,new object[]{Convert.ToDouble(value)});
						break;
					case 6	: // varCurrency
						state.Text=state.Text+RunTimeSysUtils.Format(TextHelpers.DecodeBase64Unicode("JQA=")+state.Format,new object[]{(Elrevia.Delphi.Currency)value});
						break;
					case 7	: // varDate
						RunTimeSysUtils.DateTimeToString(ref dateText,state.Format,Elrevia.Vcl.Units.Variants.VarToDateTime(value));
						state.Text=state.Text+dateText;
						break;
					case 8	: // varOleStr
						state.Text=state.Text+RunTimeSysUtils.Format(TextHelpers.DecodeBase64Unicode("JQA=")+state.Format,new object[]{Convert.ToString(value)});
						break;
					case 9	: // varDispatch
					case 10	: // varError
						break;
					case 11	: // varBoolean
						state.Text=state.Text+Convert.ToString(Elrevia.Vcl.Units.Variants.VarAsType(value, 8));
						break;
					case 12	: // varVariant
					case 13	: // varUnknown
						break;
					case 14	: // varDecimal
						state.Text=state.Text+RunTimeSysUtils.Format(TextHelpers.DecodeBase64Unicode("JQA=")+state.Format,new object[]{(decimal)value});
						break;
					case 15	:
						break;
					case 17	: // varByte
					case 18	: // varWord
					case 19	: // varLongWord
						state.Text=state.Text+RunTimeSysUtils.Format(TextHelpers.DecodeBase64Unicode("JQA=")+state.Format,new object[]{Convert.ToInt64(value)});
						break;
					case 20	: // varInt64
						// Codes 17 to 20 are all widened to a 64-bit integer, and code 21 is read
						// as an unsigned 64-bit value so large values keep their range.
						long number=Convert.ToInt64(value);
						state.Text=state.Text+RunTimeSysUtils.Format(TextHelpers.DecodeBase64Unicode("JQA=")+state.Format,new object[]{number});
						break;
					case 21	:
						state.Text=state.Text+RunTimeSysUtils.Format(TextHelpers.DecodeBase64Unicode("JQA=")+state.Format,new object[]{Convert.ToUInt64(value)});
						break;
					case 22	:
						state.Text=state.Text+RunTimeSysUtils.Format(TextHelpers.DecodeBase64Unicode("JQA=")+state.Format,new object[]{Convert.ToChar(value)});
						break;
					case 23	:
						RunTimeSysUtils.DateTimeToString(ref dateTimeText,state.Format,Elrevia.Vcl.Units.Variants.VarToDateTime(value));
						state.Text=state.Text+dateTimeText;
						break;
					default:
						break;
				}

			}
			catch(Exception){
			}
		}

		/// <summary>
		/// Offsets the X coordinate by Size/divisor using integer division, where a zero divisor
		/// means no offset. Example: X=100, Size=10, divisor -2 gives 100 + (-5) = 95, while
		/// divisor 2 gives 105.
		/// </summary>
		private static int ComputeMarkerX(ref PointRecords.PointRecord marker,int divisor){

			if(divisor!=0)
				return marker.Location.X+marker.Size/divisor;
			else
				return marker.Location.X;
		}
		
		private static int ComputeMarkerY(ref PointRecords.PointRecord marker,int divisor){

			if(divisor!=0)
				return marker.Location.Y+marker.Size/divisor;
			else
				return marker.Location.Y;
			
		}

		/// <summary>
		/// Like ComputeMarkerX/ComputeMarkerY, except that the Y offset is subtracted. Example:
		/// Location (100,50), Size 16, divisors (-8,8) gives x = 100-2 = 98 and y = 50-2 = 48. A
		/// zero divisor leaves that axis at the marker location.
		/// </summary>
		private static Elrevia.Vcl.TPoint MarkerPoint(ref PointRecords.PointRecord marker,int divisorX,int divisorY){

			int x;
			if(divisorX!=0)
				x=marker.Location.X+marker.Size/divisorX;
			else
				x=marker.Location.X;

			int y;
			if(divisorY!=0)
				y=marker.Location.Y-marker.Size/divisorY;
			else
				y=marker.Location.Y;

			Elrevia.Vcl.TPoint point = Elrevia.Vcl.Units.Types.Point( x, y);
			return point;
		}
		
		/// <summary>
		/// Draws the marker on the viewer canvas in the style set in the shape's marker params,
		/// using coordinates that sit around marker.Location and scale with marker.Size. Styles not
		/// listed here draw nothing.
		/// </summary>
		private static void DrawMarker(ref PointRecords.PointRecord marker,TGIS_Shape shape){
			
			TGIS_Viewer viewer=shape.Viewer;
			TGIS_MarkerStyle style = shape.Params.Marker.Style;
			switch (style)
			{
				case TGIS_MarkerStyle.gisMarkerStyleBox: 
					// Divisors -2 and 2 give a square spanning Location ± Size/2 on both axes. The
					// circle below uses the same bounds for its ellipse.
					viewer.Canvas.Rectangle(ComputeMarkerX(ref marker,-2),ComputeMarkerY(ref marker,-2), ComputeMarkerX(ref marker,2),ComputeMarkerY(ref marker,2));
					break;
	
				case TGIS_MarkerStyle.gisMarkerStyleCircle: 
					viewer.Canvas.Ellipse( ComputeMarkerX(ref marker,-2),ComputeMarkerY(ref marker,-2), ComputeMarkerX(ref marker,2),ComputeMarkerY(ref marker,2));
					break;
	
					
				case TGIS_MarkerStyle.gisMarkerStyleCross:
		
						// Twelve vertices outline a plus sign. The ±8 divisors give a bar
						// half-width of Size/8, and the ±2 divisors give an arm length of Size/2.
						viewer.Canvas.Polygon(new Elrevia.Vcl.TPoint[]{MarkerPoint(ref marker,-8,-2),
																	MarkerPoint(ref marker,-8,-8),
																	MarkerPoint(ref marker,-2,-8),
																	MarkerPoint(ref marker,-2,8),
																	MarkerPoint(ref marker,-8,8),
																	MarkerPoint(ref marker,-8,2),

																	MarkerPoint(ref marker,8,2),
																	MarkerPoint(ref marker,8,8),
																	MarkerPoint(ref marker,2,8),
																	MarkerPoint(ref marker,2,-8),
																	MarkerPoint(ref marker,8,-8),
																	MarkerPoint(ref marker,8,-2)});
					break;
					
				case TGIS_MarkerStyle.gisMarkerStyleDiagCross:
						// Divisor 0 leaves that axis at the marker location. The points at ±Size/4
						// and ±Size/2 trace a twelve-vertex diagonal cross.
						viewer.Canvas.Polygon(new Elrevia.Vcl.TPoint[]{
	
																	MarkerPoint(ref marker,-4,-2),
																	MarkerPoint(ref marker,-2,-4),
																	MarkerPoint(ref marker,-4,0),
																	MarkerPoint(ref marker,-2,4),
																	MarkerPoint(ref marker,-4,2),
																	MarkerPoint(ref marker,0,4),

																	MarkerPoint(ref marker,4,2),
																	MarkerPoint(ref marker,2,4),
																	MarkerPoint(ref marker,4,0),
																	MarkerPoint(ref marker,2,-4),
																	MarkerPoint(ref marker,4,-2),
																	MarkerPoint(ref marker,0,-4)});
					break;
					
				// Because MarkerPoint subtracts the Y offset, divisor 2 moves a point up on
				// screen. The apex here (0,2) is therefore above the base.
				case TGIS_MarkerStyle.gisMarkerStyleTriangleUp:
					viewer.Canvas.Polygon(new Elrevia.Vcl.TPoint[]{MarkerPoint(ref marker,-2,-2),
																 MarkerPoint(ref marker,0,2),
																 MarkerPoint(ref marker,2,-2)});
					break;
					
				case TGIS_MarkerStyle.gisMarkerStyleTriangleDown:
					viewer.Canvas.Polygon(new Elrevia.Vcl.TPoint[]{MarkerPoint(ref marker,0,-2),
																 MarkerPoint(ref marker,-2,2),
																 MarkerPoint(ref marker,2,2)});
					break;

				case TGIS_MarkerStyle.gisMarkerStyleTriangleLeft:
					viewer.Canvas.Polygon(new Elrevia.Vcl.TPoint[]{MarkerPoint(ref marker,-2,0),
																 MarkerPoint(ref marker,2,2),
																 MarkerPoint(ref marker,2,-2)});
					break;

				case TGIS_MarkerStyle.gisMarkerStyleTriangleRight:
					viewer.Canvas.Polygon(new Elrevia.Vcl.TPoint[]{MarkerPoint(ref marker,-2,2),
																 MarkerPoint(ref marker,2,0),
																 MarkerPoint(ref marker,-2,-2)});
					break;
			}
		}

		/// <summary>
		/// Walks every point of every part and updates extent.Bounds, mirroring each change as a
		/// double in shape.FParts at offsets 0, 8, 16 and 24 (XMin, YMin, XMax, YMax). A shape with
		/// no parts, or parts with no points, leaves extent and FParts untouched.
		/// </summary>
		private static void UpdatePartExtent(ref ExtentRecords6.ExtentRecord extent,TGIS_Shape shape){
			int firstPart=0;
			int point,part,lastPoint;
			TGIS_Point ptg;
			int lastPart = shape.GetNumParts()-1;
			
			part=firstPart;
			// lastPart and lastPoint are incremented once so that the do-while loops, which stop
			// on inequality, visit indices from 0 through the original last index inclusive.
			if(lastPart>=part){
				lastPart++;
				
				do{
					int firstPoint=0;
					lastPoint = shape.GetPartSize(part)-1;
					
					point=firstPoint;
					if(lastPoint>=point){
						lastPoint++;
						do{
							ptg = shape.GetPoint(part,point);
							// The very first point seeds all four bounds. The comparisons below
							// then only widen them.
							if((part == 0)&&(point==0)){
								extent.Bounds.XMin=ptg.X;
								extent.Bounds.XMax=ptg.X;
								extent.Bounds.YMin=ptg.Y;
								extent.Bounds.YMax=ptg.Y;
 								shape.FParts.WriteDouble(  0,  extent.Bounds.XMin );
 								shape.FParts.WriteDouble(  8,  extent.Bounds.YMin );
 								shape.FParts.WriteDouble( 16,  extent.Bounds.XMax );
 								shape.FParts.WriteDouble( 24,  extent.Bounds.YMax );
							}
							if(ptg.X < extent.Bounds.XMin){
								 extent.Bounds.XMin = ptg.X;
								 shape.FParts.WriteDouble( 0, extent.Bounds.XMin );
							}
							else
								if(ptg.X > extent.Bounds.XMax){
									 extent.Bounds.XMax = ptg.X;
									 shape.FParts.WriteDouble( 16, extent.Bounds.XMax );
								}
							if(ptg.Y < extent.Bounds.YMin){
								 extent.Bounds.YMin = ptg.Y;
								 shape.FParts.WriteDouble( 8, extent.Bounds.YMin );
							}
							else
								if(ptg.Y > extent.Bounds.YMax){
									 extent.Bounds.YMax = ptg.Y;
									 shape.FParts.WriteDouble( 24, extent.Bounds.YMax );
								}
							point++;
						}while(point!=lastPoint);

					}
			
					part++;
				}while(part!=lastPart);

			}
		}

		/// <summary>
		/// Adds or subtracts 2π until the angle is in (-π, π]. Example: 4.0 becomes 4.0 - 2π ≈
		/// -2.283, and -π becomes +π.
		/// </summary>
		private static double NormalizeAngle(double angle){

			do{
				if(angle <= -3.141592653589793)
					angle += 2 * 3.141592653589793;
				if(angle > 3.141592653589793)
					angle -= 2 * 3.141592653589793;
			}while(!((angle > -3.141592653589793) && (angle <= 3.141592653589793)));
			
			double result = angle;
			return result;
		}
		
		/// <summary>
		/// Builds the full-circle angle from an arctangent of |y/x| plus quadrant checks. x = 0
		/// gives π/2 for y &gt;= 0 and -π/2 otherwise. Example: x=-1, y=1 gives angle π/4 and a
		/// result of π - π/4 = 3π/4.
		/// </summary>
		private static double Atan2Angle(double y,double x){
			double result;
			if(x == ((double)(0))){

				if(y >= ((double)(0)))
					result = 3.141592653589793/2;
				else
					result = -(3.141592653589793/2);
			}
			else{
				double angle = RunTimeSystem.ArcTan(RunTimeMath.Abs(y/x));
				if(x > ((double)(0))){
					if(y > ((double)(0)))
						result = angle;
					else
						result = NormalizeAngle(-(angle));
				}
				else{
					// On the negative X axis (y = 0), the else branch gives -π + 0, which
					// NormalizeAngle turns into +π.
					if(y > ((double)(0)))
						result = NormalizeAngle((( ((double)(3.141592653589793)) - angle)));
					else
						result = NormalizeAngle((( -(3.141592653589793) + angle)));
				}
			}
			return result;
		}
		
		/// <summary>
		/// When SmartSizeField is set, the size comes from that field parsed as an integer, and any
		/// read or parse failure yields 0. Otherwise Params.SmartSize is used.
		/// </summary>
		private static int GetSmartSize(TGIS_Shape shape,ref LabelStyles.LabelStyleRecord style){
			int result;

			if (!String.IsNullOrEmpty(style.Params.SmartSizeField))
			{
				try	{
					result = RunTimeSysUtils.StrToInt( Convert.ToString( shape.GetField( style.Params.SmartSizeField ) ) );
				}
				catch (Exception){
					result = 0;
				}
			}
			else
				result = style.Params.SmartSize;

			return result;
		}

		/// <summary>
		/// Returns false only when the viewer is doing a full paint with the allocator on and the
		/// label area cannot be reserved; nothing is drawn in that case. Otherwise it draws the
		/// label frame and text and returns true.
		/// </summary>
		private static bool DrawLabel(TGIS_Shape shape,ref LabelStyles.LabelStyleRecord style,TGIS_LabelPositions position){

			double dx,dy;

			int outline,anchorX,anchorY,left=0,top=0;

			// With no Spacing, the label is anchored at (Rows, Columns). With Spacing set, the
			// anchor is the origin, and Rows/Columns are added after rotation further down.
			if( style.Spacing == 0 ){
				anchorX = style.Rows;
				anchorY = style.Columns;
			}
			else{
				anchorX = 0;
				anchorY = 0;
			}
			
			switch (position)
			{
				
				// Each position places the Area-sized box against the anchor, with Margin as the
				// gap. Example: anchor (100,50), Area.Right 40, Area.Bottom 10, Margin 2 gives
				// UpLeft left = 58 and top = 38. Positions not listed keep left = top = 0.
				case TGIS_LabelPositions.gisLabelPositionUpLeft	    :
					left=anchorX-style.Area.Right-style.Margin;
					top=anchorY-style.Area.Bottom-style.Margin;
					break;
			
				case TGIS_LabelPositions.gisLabelPositionUpCenter   :
					left=anchorX-style.Area.Right/2;
					top=anchorY-style.Area.Bottom-style.Margin;

					break;
					
				case TGIS_LabelPositions.gisLabelPositionUpRight    :
					left=anchorX+style.Margin;
					top=anchorY-style.Area.Bottom-style.Margin;

					break;
				case TGIS_LabelPositions.gisLabelPositionMiddleLeft :
					left=anchorX-style.Area.Right-style.Margin;
					top=anchorY-style.Area.Bottom/2;

					break;
				case TGIS_LabelPositions.gisLabelPositionMiddleCenter :
					left=anchorX-style.Area.Right/2;
					top=anchorY-style.Area.Bottom/2;

					break;
					
				case TGIS_LabelPositions.gisLabelPositionMiddleRight :
					left=anchorX+style.Margin;
					top=anchorY-style.Area.Bottom/2;

					break;
					
				case TGIS_LabelPositions.gisLabelPositionDownLeft	 :
					left=anchorX-style.Area.Right-style.Margin;
					top=anchorY+style.Margin;

					break;
					
				case TGIS_LabelPositions.gisLabelPositionDownCenter  :
					left=anchorX-style.Area.Right/2;
					top=anchorY+style.Margin;

					break;
					
				case TGIS_LabelPositions.gisLabelPositionDownRight	 :
					left=anchorX+style.Margin;
					top=anchorY+style.Margin;

					break;
			}
				
			// The layer's label-position event may move the box. The point is read back in finally
			// even if the handler throws, and the args object is freed there.
			TGIS_ShapePosEventArgs args = new TGIS_ShapePosEventArgs(shape,position,new System.Drawing.Point(left,top), 
			                                                       new System.Drawing.Rectangle(
			                                                       style.Area.Left,style.Area.Top,
			                                                       style.Area.Right-style.Area.Left,
			                                                       style.Area.Bottom-style.Area.Top
			                                                       ));
			try
			{
				shape.Layer.FireEventLabelPos(style.Viewer,args);
			}
			finally
			{
				System.Drawing.Point moved = args.Point;
				left = moved.X;
				top = moved.Y;
				Object released = args;
				GisDefs.FreeObject(ref released);
				args = released as TGIS_ShapePosEventArgs;
			}
			int x1=style.Area.Left+left;
			int y1=style.Area.Top+top;
			int x2=style.Area.Right+left;
			int y2=style.Area.Bottom+top;      

			PointType corner1 = new PointType();
			PointType corner2 = new PointType();
			PointType corner3 = new PointType();
			PointType corner4 = new PointType();
			
			// Spacing is used as a rotation angle. Its sine and cosine are stored into
			// style.Rotation and style.Padding, and each corner is rotated about the anchor with
			// the standard 2D rotation formula.
			if(style.Spacing != 0f){
				style.Rotation = RunTimeSystem.Sin(style.Spacing);
				style.Padding = RunTimeSystem.Cos(style.Spacing);

				dx=x1-anchorX;
				dy=y1-anchorY;
				corner1.X = anchorX+(dx*style.Padding-dy*style.Rotation);
				corner1.Y = anchorY+(dx*style.Rotation+dy*style.Padding);

				dx=x1-anchorX;
				dy=y2-anchorY;
				corner2.X = anchorX+(dx*style.Padding-dy*style.Rotation);
				corner2.Y = anchorY+(dx*style.Rotation+dy*style.Padding);
				
				dx=x2-anchorX;
				dy=y1-anchorY;
				corner3.X = anchorX+(dx*style.Padding-dy*style.Rotation);
				corner3.Y = anchorY+(dx*style.Rotation+dy*style.Padding);

				dx=x2-anchorX;
				dy=y2-anchorY;
				corner4.X = anchorX+(dx*style.Padding-dy*style.Rotation);
				corner4.Y = anchorY+(dx*style.Rotation+dy*style.Padding);
				
				// After shifting by Rows/Columns, each corner is converted from screen to map
				// units: X = (x - Priority)/Scale - Opacity, and Y is negated as -(y -
				// Weight)/Scale + OffsetY, because screen Y grows downward.
				dx=corner1.X+style.Rows;
				dy=corner1.Y+style.Columns;
				corner1.X = (dx-style.Priority)/style.Scale-style.Opacity;
				corner1.Y = -(dy-style.Weight)/style.Scale+style.OffsetY;
				
				dx=corner2.X+style.Rows;
				dy=corner2.Y+style.Columns;
				corner2.X = (dx-style.Priority)/style.Scale-style.Opacity;
				corner2.Y = -(dy-style.Weight)/style.Scale+style.OffsetY;
				
				dx=corner3.X+style.Rows;
				dy=corner3.Y+style.Columns;
				corner3.X = (dx-style.Priority)/style.Scale-style.Opacity;
				corner3.Y = -(dy-style.Weight)/style.Scale+style.OffsetY;
                
				dx=corner4.X+style.Rows;
				dy=corner4.Y+style.Columns;
				corner4.X = (dx-style.Priority)/style.Scale-style.Opacity;
				corner4.Y = -(dy-style.Weight)/style.Scale+style.OffsetY;
			}
			else{
				// Without rotation the box stays axis-aligned. Screen y2 (bottom) maps to the
				// lower map Y, and y1 maps to the upper map Y.
				double leftX=(x1-style.Priority)/style.Scale-style.Opacity;
				double rightX=(x2-style.Priority)/style.Scale-style.Opacity;

				double lowerY=-(y2-style.Weight)/style.Scale+style.OffsetY;
				double upperY=-(y1-style.Weight)/style.Scale+style.OffsetY;
				
				corner1.X = leftX;
				corner1.Y = lowerY;
				
				corner2.X = leftX;
				corner2.Y = upperY;
				
				corner3.X = rightX;
				corner3.Y = lowerY;
                
				corner4.X = rightX;
				corner4.Y = upperY;
			}

			// Reservation by four map-unit corners happens only on a full paint with the allocator
			// on. A failed reservation stops the label before anything is drawn.
			if(style.Viewer.FullPaint&&style.Params.Allocator){
				if(!style.Viewer.LabelsReg.AllocateEx(corner1,corner2,corner3,corner4)){
					return false;
				}
			}

            // When labels may not repeat, the text is recorded in the register on a full paint,
            // for later duplicate checks.
            if(style.Viewer.FullPaint)
				if (!shape.Params.Labels.Duplicates)
					style.Viewer.LabelsReg.AddDuplicated(style.Text);
			
			// Half the outline width in pixels widens the frame polygon on every side, beyond the
			// fixed padding of 3 pixels horizontally and 1 vertically.
			outline = style.Viewer.TwipsToPixels(style.Params.OutlineWidth)/2;

			style.Viewer.Canvas.Polygon(new Elrevia.Vcl.TPoint[]{Elrevia.Vcl.Units.Types.Point(x1-3-outline,y1-1-outline),
																Elrevia.Vcl.Units.Types.Point(x2+3+outline,y1-1-outline),
																Elrevia.Vcl.Units.Types.Point(x2+3+outline,y2+1+outline),
																Elrevia.Vcl.Units.Types.Point(x1-3-outline,y2+1+outline)});
				
			// Passes true to TextOut, after setting the pen to the label color, only for a clear
			// pattern with no bitmap whose label color differs from its font color once both pass
			// through GisSafeColor and ColorToRGB. Every other case passes false.
			if(style.Params.Pattern == TGIS_BrushStyle.gisBsClear && style.Params.Bitmap == null && Elrevia.Vcl.Units.Graphics.ColorToRGB(GisDefs.GisSafeColor(style.Params.Color)) != Elrevia.Vcl.Units.Graphics.ColorToRGB(GisDefs.GisSafeColor(style.Params.FontColor)) ){
				style.Viewer.Canvas.Pen.Color = style.Params.Color;

				style.Viewer.LabelsReg.TextOut(style.Viewer.Canvas, style.Text, Elrevia.Vcl.Units.Types.Rect(x1,y1,x2,y2),true,style.Alignment);
					
			}
			else{
				style.Viewer.LabelsReg.TextOut(style.Viewer.Canvas, style.Text, Elrevia.Vcl.Units.Types.Rect(x1,y1,x2,y2),false,style.Alignment);
			}
			
			return true;
		}
		
		/// <summary>
		/// Both comparers report equality when CompareText returns 0 for the holder's string and
		/// the given text.
		/// </summary>
		private static bool IsAttributeEqual(ref TextRecords6.TextHolder2 holder, string text){

			bool result = RunTimeSysUtils.CompareText( holder.Text, text)==0;
			
			return result;
		}
		
		private static  bool IsTextEqual(ref Names.NameHolder holder,string text){

			bool result = RunTimeSysUtils.CompareText( holder.Label, text)==0;
			return result;
		}
		
		/// <summary>
		/// Builds a temporary four-vertex polygon from the box corners and asks the topology object
		/// whether it relates to the shape under a fixed relation pattern. Both temporary objects
		/// are freed in finally blocks, even if Relate throws.
		/// </summary>
		private static bool RelatesToEnvelope(TGIS_Shape shape,ref ExtentHolders.ExtentBox box){
			bool result;

			TGIS_Shape envelope = new TGIS_ShapePolygon(null, null, false, -1, null);
			try {
				envelope.AddPart();

				    envelope.AddPoint( GisDefs.GisPoint( box.Bounds.XMin, box.Bounds.YMin ) );
				    envelope.AddPoint( GisDefs.GisPoint( box.Bounds.XMin, box.Bounds.YMax ) );
				    envelope.AddPoint( GisDefs.GisPoint( box.Bounds.XMax, box.Bounds.YMax ) );
				    envelope.AddPoint( GisDefs.GisPoint( box.Bounds.XMax, box.Bounds.YMin ) );
				TGIS_Topology topology = new TGIS_Topology();
				try {
					result = topology.Relate( envelope, shape, TextHelpers.DecodeBase64Unicode("VAA=") );
				}
				finally
				{
					object releasedTopology = topology;
					GisDefs.FreeObject(ref releasedTopology);
					topology = releasedTopology as TGIS_Topology;
				}

			}
			finally
			{
				object releasedShape = envelope;
				GisDefs.FreeObject(ref releasedShape);
				envelope = releasedShape as TGIS_Shape;
			}

			return result;
		}

		/// <summary>
		/// Plain 2D dot product, example (1,2)·(3,4) = 3 + 8 = 11. It is zero for perpendicular
		/// vectors.
		/// </summary>
		private static double DotProduct(PointType first,PointType second){
			double result=first.X*second.X+first.Y*second.Y;
			return result;
		}
		
		#endregion
	}

}
