/*
 * Builds and draws one layer's entry in a legend control: a header with optional expand and active
 * icons plus the layer caption, then one renderer row per listed style or zone. The constructor
 * calls Rebuild, which fills Rows from the layer's vector parameter sections or from a grid
 * image's altitude zones. Rebuild then measures HeaderHeight and ExpandedHeight on the legend's
 * shared canvas. Paint and HitTest both use those heights, together with whether the layer is
 * still in the viewer and collapsed, so Rebuild must run again whenever the caption or styling
 * changes. The item owns its renderers and frees them in ClearRows and Dispose.
 */
using System;
using System.Linq;
using System.Threading;
using System.ComponentModel;
using System.Drawing;
using LorlaRel.NDK;
using Elrevia.Vcl;
using LorlaRel.NDK.Units;
using Elrevia.Delphi.Units;
namespace GisLegendControls {
/// <summary>
/// One legend entry bound to a single layer; Rows keeps the rows in drawing order, and Paint lays
/// them out top to bottom in that order.
/// </summary>
internal class LegendLayerItem : System.IDisposable{
/// <summary>
/// Sentinel for size and width properties; a match sets byRender, which makes the section's Render
/// zones be listed instead of a single row.
/// </summary>
private const int RenderValue = -268435455;
/// <summary>
/// Colour counterpart of RenderValue, compared against the Win32 value from
/// ColorTranslator.ToWin32.
/// </summary>
private const int RenderColor = 16382457;
static LegendLayerItem() { 
	// Forces GisControlLegend's static constructor to run before any item is built.
	System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(LorlaRel.NDK.Units.GisControlLegend).TypeHandle );
}
/// <summary>
/// Rebuild runs at once, so _layer must not be null (its Caption is read) and the parent's canvas,
/// fonts and image list must already exist.
/// </summary>
public LegendLayerItem( [System.Runtime.InteropServices.InAttribute()] LorlaRel.NDK.TGIS_ControlLegend _parent, [System.Runtime.InteropServices.InAttribute()] LorlaRel.NDK.TGIS_LayerAbstract _layer ){
	Legend = _parent;
	Layer = _layer;
	Rows = new Elrevia.Vcl.TList(  );
	Rebuild(  );
}
internal LorlaRel.NDK.TGIS_ControlLegend Legend;
internal LorlaRel.NDK.TGIS_LayerAbstract Layer;
/// <summary>
/// Caption row height: the larger of image height and caption text height, plus 1.
/// </summary>
internal int HeaderHeight;
/// <summary>
/// HeaderHeight plus every row's Height plus 4; used only while the layer is expanded.
/// </summary>
internal int ExpandedHeight;
/// <summary>
/// Holds LegendModel.LegendRenderer instances that this item frees.
/// </summary>
internal Elrevia.Vcl.TList Rows;
internal string CaptionText;
protected internal bool IsDisposed;
[System.ComponentModel.BrowsableAttribute( false )]
public LorlaRel.NDK.TGIS_LayerAbstract LegendLayer {
	get {
		// Null whenever Layer is no longer among FViewer.Items. Paint and HitTest then treat the
		// item as collapsed and not active.
		LorlaRel.NDK.TGIS_LayerAbstract result= FindLayerInLegend(  );
		return result;
	}
}
/// <summary>
/// Linear scan with object.Equals over the viewer's items; null if Layer, Legend or FViewer is null
/// or the layer is not found.
/// </summary>
protected internal LorlaRel.NDK.TGIS_LayerAbstract FindLayerInLegend(  ) {
	int i;
	LorlaRel.NDK.TGIS_LayerAbstract result= default( LorlaRel.NDK.TGIS_LayerAbstract );
	result = null;
	if( ( Layer != null ) && ( ( Legend != null ) && ( Legend.FViewer != null ) ) ) {
		int stop = Legend.FViewer.Items.Count - 1; 
		i = 0;
		if( stop >= i ) {
			stop++;
			do {
				if( object.Equals( Legend.FViewer.Items[ i ], Layer ) ) {
					result = Layer;
					break;
				}
				i++;
			} while( i != stop );
		}
	}
	return result;
}
[System.ComponentModel.BrowsableAttribute( false )]
public int CollapsedHeight {
	get {
		int result= HeaderHeight;
		return result;
	}
}
[System.ComponentModel.BrowsableAttribute( false )]
public int ExpandedHeightValue {
	get {
		int result= ExpandedHeight;
		return result;
	}
}
/// <summary>
/// Each renderer is freed before the list is emptied, because Clear only drops the references.
/// </summary>
protected internal void ClearRows(  ) {
	int index;
	int stop = Rows.Count - 1; 
	index = 0;
	if( stop >= index ) {
		stop++;
		do {
			( (LegendModel.LegendRenderer)(Rows[ index ] ) ).FreeInstance(  );
			index++;
		} while( index != stop );
	}
	Rows.Clear(  );
}
/// <summary>
/// Guarded by IsDisposed, so a second call does nothing. Rows goes through an object local because
/// a ref argument must match FreeObject's parameter type exactly; the result is assigned back.
/// </summary>
public virtual void Dispose(  ) {
	if( !IsDisposed ) {
		ClearRows(  );
		object list = Rows;
		LorlaRel.NDK.Units.GisDefs.FreeObject( ref list );
		Rows = (Elrevia.Vcl.TList) (list);
		IsDisposed = true;
	}
}
public void DestroyObject(  ) {
	Elrevia.Delphi.TObjectHelper.Free( this );
}
[return: Elrevia.Delphi.TAliasType( typeof(Elrevia.Delphi.ClassRef) )]
public Elrevia.Delphi.ClassRef GetClassType(  ) {
	Elrevia.Delphi.ClassRef result= Elrevia.Delphi.TObjectHelper.ClassType(this);
	return result;
}
/// <summary>
/// These class-level helpers, like GetClassType above, only forward to TObjectHelper with the class
/// reference and add no logic.
/// </summary>
[Elrevia.Delphi.TMethodAttribute( 4u )]
public static string GetClassName( LegendLayerItem.LegendLayerItemClass classRef ) {
	string result= Elrevia.Delphi.TObjectHelper.ClassName(classRef);
	return result;
}
[Elrevia.Delphi.TMethodAttribute( 4u )]
public static bool IsClassNamed( LegendLayerItem.LegendLayerItemClass classRef, [System.Runtime.InteropServices.In()]string name ) {
	bool result= Elrevia.Delphi.TObjectHelper.ClassNameIs(classRef, name);
	return result;
}
[Elrevia.Delphi.TMethodAttribute( 4u )]
[return: Elrevia.Delphi.TAliasType( typeof(Elrevia.Delphi.ClassRef) )]
public static Elrevia.Delphi.ClassRef GetClassParent( LegendLayerItem.LegendLayerItemClass classRef ) {
	Elrevia.Delphi.ClassRef result= Elrevia.Delphi.TObjectHelper.ClassParent(classRef);
	return result;
}
[Elrevia.Delphi.TMethodAttribute( 4u )]
public static System.Type GetClassInfo( LegendLayerItem.LegendLayerItemClass classRef ) {
	System.Type result= Elrevia.Delphi.TObjectHelper.ClassInfo(classRef);
	return result;
}
[Elrevia.Delphi.TMethodAttribute( 4u )]
public static bool DerivesFrom( LegendLayerItem.LegendLayerItemClass classRef, Elrevia.Delphi.ClassRef parent ) {
	bool result= Elrevia.Delphi.TObjectHelper.InheritsFrom(classRef, parent);
	return result;
}
[Elrevia.Delphi.TMethodAttribute( 4u )]
public static System.Reflection.MemberInfo FindMethodAddress( LegendLayerItem.LegendLayerItemClass classRef, [System.Runtime.InteropServices.In()]string name ) {
	System.Reflection.MemberInfo result= Elrevia.Delphi.TObjectHelper.MethodAddress(classRef, name);
	return result;
}
[Elrevia.Delphi.TMethodAttribute( 4u )]
public static string GetMethodName( LegendLayerItem.LegendLayerItemClass classRef, System.Reflection.MemberInfo method ) {
	string result= Elrevia.Delphi.TObjectHelper.MethodName(classRef, method);
	return result;
}
public object GetFieldAddress( [System.Runtime.InteropServices.InAttribute()]string name ) {
	object result= Elrevia.Delphi.TObjectHelper.FieldAddress(this, name);
	return result;
}
public void DispatchMessage( ref object message ) {
	Elrevia.Delphi.TObjectHelper.Dispatch( this, ref message );
}
/// <summary>
/// Returns whether point lies in the item, which spans the full legend width from top down by
/// ExpandedHeight or HeaderHeight. expandHit and activeHit are set only inside the item, and
/// activeHit is tested only when expandHit is false. Example: ImageSize 16x16, HeaderHeight 20, top
/// 100 give an expand box x 1..17, y 101..117 and an active box x 18..34, y 102..118.
/// </summary>
public bool HitTest( [System.Runtime.InteropServices.InAttribute()]int top, [System.Runtime.InteropServices.InAttribute()]Elrevia.Vcl.TPoint point, ref bool expandHit, ref bool activeHit ) {
	Geometry.PointRect hit = default( Geometry.PointRect );
	hit.Origin = point;
	expandHit = false;
	activeHit = false;
	LorlaRel.NDK.TGIS_ControlLegend legend = Legend;
	hit.UinnsNh0Z.Left = 0;
	hit.UinnsNh0Z.Right = legend.Width;
	hit.UinnsNh0Z.Top = top;
	if( ( LegendLayer != null ) && !LegendLayer.Collapsed ) {
		hit.UinnsNh0Z.Bottom = hit.UinnsNh0Z.Top + ExpandedHeight;
	}
	else {
		hit.UinnsNh0Z.Bottom = hit.UinnsNh0Z.Top + HeaderHeight;
	}
	bool result = PointInRect( ref hit );
	if( result ) {
		// Option bit 4 gates the expand icon, which Paint draws one pixel below the item top,
		// matching this box.
		if( ( 4 & ( ( byte )(legend.Options) ) ) == 4 ) {
			hit.UinnsNh0Z.Left = 1;
			hit.UinnsNh0Z.Right = hit.UinnsNh0Z.Left + legend.FImages.ImageSize.Width;
			hit.UinnsNh0Z.Top = top + 1;
			hit.UinnsNh0Z.Bottom = hit.UinnsNh0Z.Top + legend.FImages.ImageSize.Height;
			expandHit = PointInRect( ref hit );
		}
		else {
			// Without the expand icon, Right becomes 0 so the active box starts at x 1.
			hit.UinnsNh0Z.Right = 0;
			expandHit = false;
		}
		if( !expandHit ) {
			if( ( 2 & ( ( byte )(legend.Options) ) ) == 2 ) {
				hit.UinnsNh0Z.Left = hit.UinnsNh0Z.Right + 1;
				hit.UinnsNh0Z.Right = hit.UinnsNh0Z.Left + legend.FImages.ImageSize.Width;
				// Vertically centres the icon box in the header, the same formula Paint uses.
				hit.UinnsNh0Z.Top = top + ( ( HeaderHeight - legend.FImages.ImageSize.Height ) / 2 );
				hit.UinnsNh0Z.Bottom = hit.UinnsNh0Z.Top + legend.FImages.ImageSize.Height;
				activeHit = PointInRect( ref hit );
			}
			else {
				activeHit = false;
			}
		}
	}
	return result;
}
/// <summary>
/// Vector layers get rows for each visible vector section by feature kind. Marker, line and area
/// rows need the matching shape type in SupportedShapes, while chart and label rows need only
/// ShowLegend. Grid pixel layers get one row per usable altitude zone. Any other layer gets only a
/// header.
/// </summary>
public void Rebuild(  ) {
	ClearRows(  );
	CaptionText = Layer.Caption;
	// Carries the current vector section and is passed by ref to AddChartRows.
	LegendStateTypes.ParamsHolder holder = default( LegendStateTypes.ParamsHolder );
	int index;
	LorlaRel.NDK.TGIS_ControlLegend legend;
	LorlaRel.NDK.TGIS_ParamsSection section;
	LorlaRel.NDK.TGIS_ShapeSet shapes;
	LorlaRel.NDK.TGIS_Tokenizer tokenizer;
	bool ownCanvas;
	if( Layer is LorlaRel.NDK.TGIS_LayerVector ) {
		int stop = Layer.ParamsList.Count - 1; 
		index = 0;
		if( stop >= index ) {
			stop++;
			do {
				section = Layer.ParamsList[ index ];
				if( section is LorlaRel.NDK.TGIS_ParamsSectionVector ) {
					holder.Sections = (LorlaRel.NDK.TGIS_ParamsSectionVector)(section);
					if( holder.Sections.Visible ) {
						shapes = ( (LorlaRel.NDK.TGIS_LayerVector)(Layer) ).SupportedShapes;
						if( ( ( shapes & LorlaRel.NDK.TGIS_ShapeSet.gisShapeTypePoint ) != 0 ) || ( ( shapes & 
							LorlaRel.NDK.TGIS_ShapeSet.gisShapeTypeMultiPoint ) != 0 ) ) {
							if( holder.Sections.Marker.ShowLegend ) {
								AddMarkerRows( this, index, holder.Sections);
							}
						}
						if( ( ( shapes & LorlaRel.NDK.TGIS_ShapeSet.gisShapeTypeArc ) != 0 ) && holder.Sections.Line.ShowLegend ) {
							AddLineRows( this, index, holder.Sections);
						}
						if( ( ( shapes & LorlaRel.NDK.TGIS_ShapeSet.gisShapeTypePolygon ) != 0 ) && holder.Sections.Area.ShowLegend ) {
							AddAreaRows( this, index, holder.Sections);
						}
						if( holder.Sections.Chart.ShowLegend ) {
							AddChartRows( this, ref holder, index, holder.Sections);
						}
						if( holder.Sections.Labels.ShowLegend ) {
							AddLabelRows( this, index, holder.Sections);
						}
					}
				}
				else {
					// A section that is not a vector section still gets one row, with zone,
					// sub-index and style all 0.
					Rows.Add( new LegendModel.LegendRenderer( this, index, 0, 0, 0) );
				}
				index++;
			} while( index != stop );
		}
	}
	else if( ( Layer is LorlaRel.NDK.TGIS_LayerPixel ) && ( ( (LorlaRel.NDK.TGIS_LayerPixel)(Layer) ).IsGridImage ) ) {
		section = ( (LorlaRel.NDK.TGIS_LayerPixel)(Layer) ).Params;
		if( section.Visible ) {
			LorlaRel.NDK.TGIS_ParamsPixel pixel = ((LorlaRel.NDK.TGIS_ParamsSectionPixel)(section)).Pixel;
			tokenizer = new LorlaRel.NDK.TGIS_Tokenizer(  );
			try {
				int stop = pixel.AltitudeMapZones.Count - 1; 
				index = 0;
				if( stop >= index ) {
					stop++;
					do {
						// Each zone string is split on ',' with '"' as quote; strings with fewer
						// than four tokens are skipped. The row keeps the zone's list index, so
						// "a,b,c" at index 2 adds nothing and index 3 stays 3.
						tokenizer.ExecuteEx( pixel.AltitudeMapZones.get_Strings(index), ',', '"' );
						if( tokenizer.Result.Count >= 4 ) {
							Rows.Add( new LegendModel.LegendRenderer( this, index, 0, 0, 0) );
						}
						index++;
					} while( index != stop );
				}
			}
			finally {
				tokenizer.Free(  );
			}
		}
	}
	legend = Legend;
	// Uses the same title font that Paint assigns, so the measured height matches the drawn
	// caption.
	legend.FCanvas.Font.Assign( legend.FontTitle );
	legend.FCanvas.Font.Color = legend.FontTitleColor;
	if( LegendLayer != null ) {
		legend.FCanvas.Font.GdiCharset = LegendLayer.GdiCharset;
	}
	ownCanvas = false;
	// With no canvas attached, a temporary Graphics is attached only for measuring, then detached
	// in finally even if measuring throws.
	if( !legend.FCanvas.AssignedCanvas ) {
		legend.FCanvas.Canvas = legend.CreateGraphics(  );
		ownCanvas = true;
	}
	try {
		int imageHeight = legend.FImages.ImageSize.Height;
		int textHeight = legend.FCanvas.TextHeight( CaptionText );
		// Example: image height 16 and text height 14 give 17.
		HeaderHeight = Math.Max( imageHeight, textHeight ) + 1;
	}
	finally {
		if( ownCanvas ) {
			legend.FCanvas.Canvas = null;
		}
	}
	ExpandedHeight = HeaderHeight;
	{
		int stop = Rows.Count - 1; 
		index = 0;
		if( stop >= index ) {
			stop++;
			do {
				ExpandedHeight = ExpandedHeight + ( ( (LegendModel.LegendRenderer)(Rows[ index ] ) ).Height );
				index++;
			} while( index != stop );
		}
	}
	// Example: header 17 and two rows of 18 give 17 + 36 + 4 = 57.
	ExpandedHeight = ExpandedHeight + 4;
}
/// <summary>
/// Draws the item offset pixels below bounds.Top, clipped to bounds. The background is filled with
/// ColorSelected for the legend's selected layer and BackColor otherwise. Icons are skipped when
/// xuwOKbfuV is set. The caption is drawn next, and then rows if the layer is expanded. The finally
/// block repaints the background under FMoveButtons where they overlap this item.
/// </summary>
public void Paint( [System.Runtime.InteropServices.InAttribute()]System.Drawing.Rectangle bounds, [System.Runtime.InteropServices.InAttribute()]int offset, [System.Runtime.InteropServices.InAttribute()][System.Runtime.InteropServices.DefaultParameterValueAttribute(false)]bool transparent ) {
	LorlaRel.NDK.TGIS_ControlLegend legend;
	int left;
	int top;
	int firstTop;
	int iconCount;
	int index;
	LegendModel.LegendRenderer renderer;
	LorlaRel.NDK.TGIS_ControlLegend owner;
	int buttonsLeft;
	int buttonsTop;
	Rectangle itemRect = default( Rectangle );
	try {
		legend = Legend;
		// Clearing the clip first makes the intersection start from the whole canvas, not from a
		// clip left by earlier drawing.
		legend.FCanvas.SelectClipRgn( System.IntPtr.Zero );
		legend.FCanvas.IntersectClipRect( bounds.Left, bounds.Top, bounds.Right, bounds.Bottom );
		if( object.Equals( legend.GIS_Layer, Layer ) ) {
			legend.FCanvas.Brush.Color = (Elrevia.Vcl.TColor) System.Drawing.ColorTranslator.ToWin32( legend.ColorSelected );
		}
		else {
			legend.FCanvas.Brush.Color = (Elrevia.Vcl.TColor) System.Drawing.ColorTranslator.ToWin32( legend.BackColor );
		}
		if( ( LegendLayer != null ) && !LegendLayer.Collapsed ) {
			itemRect = LorlaRel.NDK.Units.GisDefs.ConvertRect( bounds.Left, bounds.Top + offset, bounds.Right, bounds.Top + offset + ExpandedHeight );
		}
		else {
			itemRect = LorlaRel.NDK.Units.GisDefs.ConvertRect( bounds.Left, bounds.Top + offset, bounds.Right, bounds.Top + offset + HeaderHeight);
		}
		// Transparent mode and xuwOKbfuV both skip the fill and use background mode 1; otherwise
		// mode 2 is used.
		if( !transparent && !legend.xuwOKbfuV ) {
			legend.FCanvas.FillRect( itemRect );
		}
		legend.FCanvas.SetTextAlign( 0 );
		if( transparent || legend.xuwOKbfuV ) {
			legend.FCanvas.SetBkMode( 1 );
		}
		else {
			legend.FCanvas.SetBkMode( 2 );
		}
		left = itemRect.Left;
		// One pixel below the item top, the same offset HitTest uses for the expand box.
		firstTop = itemRect.Top + 1;
		top = firstTop;
		iconCount = 0;
		if( !legend.xuwOKbfuV ) {
			if( ( 4 & ( ( byte )(legend.Options) ) ) == 4 ) {
				legend.FCanvas.Lock(  );
				try {
					if( ( LegendLayer != null ) && !LegendLayer.Collapsed ) {
						// Image 3 shows expanded and image 2 collapsed; for the active icon, 0 is
						// active and 1 is inactive.
						legend.FCanvas.Draw( left, top, legend.FImages, 3 );
					}
					else {
						legend.FCanvas.Draw( left, top, legend.FImages, 2 );
					}
				}
				finally {
					legend.FCanvas.Unlock(  );
				}
				left = left + legend.FImages.ImageSize.Width;
				iconCount = iconCount + 1;
			}
			left = left + 1;
			// Example: HeaderHeight 20 and a 16-pixel image put the active icon 2 pixels below
			// firstTop.
			top = firstTop + ( ( HeaderHeight - legend.FImages.ImageSize.Height ) / 2 );
			if( ( 2 & ( ( byte )(legend.Options) ) ) == 2 ) {
				legend.FCanvas.Lock(  );
				try {
					if( ( LegendLayer != null ) && LegendLayer.Active ) {
						legend.FCanvas.Draw( left, top, legend.FImages, 0 );
					}
					else {
						legend.FCanvas.Draw( left, top, legend.FImages, 1 );
					}
				}
				finally {
					legend.FCanvas.Unlock(  );
				}
				left = left + legend.FImages.ImageSize.Width;
				iconCount = iconCount + 1;
			}
			left = left + legend.CaptionGap(  );
		}
		legend.FCanvas.Font.Assign( Legend.FontTitle );
		legend.FCanvas.Font.Color = Legend.FontTitleColor;
		legend.FCanvas.Font.GdiCharset = Layer.GdiCharset;
		// Centres the caption in the header: header 17 and text 14 give itemRect.Top + 1 + 1.
		top = itemRect.Top + 1 + ( ( HeaderHeight - legend.FCanvas.TextHeight( CaptionText ) ) / 2 );
		legend.FCanvas.Brush.Style = LorlaRel.NDK.TGIS_BrushStyle.gisBsClear;
		legend.FCanvas.TextOut( left, top, CaptionText );
		legend.FCanvas.Brush.Style = LorlaRel.NDK.TGIS_BrushStyle.gisBsSolid;
		// Rows are indented by stepping back one icon plus 1. Example with both 16-pixel icons
		// from left 0: 16 + 1 + 16 + gap, minus 17, leaves 16 + gap.
		if( !legend.xuwOKbfuV ) {
			if( iconCount > 0 ) {
				left = left - ( legend.FImages.ImageSize.Width + 1 );
			}
		}
		else {
			// Without icons, the row indent is the width of a fixed sample string in the title
			// font.
			left = itemRect.Left + legend.FCanvas.TextWidth( TextHelpers.DecodeBase64Unicode( "YQBXAA==" ));
		}
		// A collapsed layer stops after the header; returning still runs the finally block.
		if( ( LegendLayer != null ) && LegendLayer.Collapsed ) {
			Elrevia.Delphi.Units.System.baf = null;
			return;
		}
		// top still holds the caption's top, so the first row starts one HeaderHeight below the
		// caption rather than below the item top.
		top = top + HeaderHeight;
		{
			int stop = Rows.Count - 1; 
			index = 0;
			if( stop >= index ) {
				stop++;
				do {
					renderer = (LegendModel.LegendRenderer)(Rows[ index ] );
					// Each row draws at the running top and advances it by its own Height, which
					// Rebuild also summed into ExpandedHeight.
					renderer.DrawLegend( left, top, bounds );
					top = top + renderer.Height;
					index++;
				} while( index != stop );
			}
		}
	}
	finally {
		// Runs even after the early return or an exception, so the move-button areas are always
		// repainted in this item's colour.
		owner = Legend;
		if( owner.FMoveButtons != null ) {
			if( ( owner.GIS_Layer != null ) && ( 1 & ( ( byte )(owner.Options) ) ) == 1 ) {
				// Two image widths from the right edge when a layer is selected and option bit 1
				// is set, otherwise one.
				buttonsLeft = owner.Width - owner.FImages.ImageSize.Width - owner.FImages.ImageSize.Width;
			}
			else {
				buttonsLeft = owner.Width - owner.FImages.ImageSize.Width;
			}
			buttonsTop = owner.Height - owner.FImages.ImageSize.Height;
			if( object.Equals( owner.GIS_Layer, Layer ) ) {
				owner.FCanvas.Brush.Color = (Elrevia.Vcl.TColor) System.Drawing.ColorTranslator.ToWin32( owner.ColorSelected );
			}
			else {
				owner.FCanvas.Brush.Color = (Elrevia.Vcl.TColor) System.Drawing.ColorTranslator.ToWin32( owner.BackColor );
			}
			// The top button strip spans y 0 to the image height; only its overlap with itemRect,
			// taken by Max and Min, is filled.
			if( ( ( buttonsLeft <= itemRect.Right ) && ( owner.Width >= itemRect.Left ) ) && ( 0 <= itemRect.Bottom ) ) {
				if( owner.FImages.ImageSize.Height >= itemRect.Top ) {
					owner.FCanvas.FillRect( LorlaRel.NDK.Units.GisDefs.ConvertRect( Math.Max( buttonsLeft, itemRect.Left ), 
						Math.Max( 0, itemRect.Top ), Math.Min( owner.Width, itemRect.Right ), 
						Math.Min( owner.FImages.ImageSize.Height, itemRect.Bottom ) ) );
				}
			}
			// Same overlap fill for the bottom strip, which ends at the control's height.
			if( ( ( ( buttonsLeft <= itemRect.Right ) && ( owner.Width >= itemRect.Left ) ) && ( buttonsTop <= itemRect.Bottom ) ) && ( owner.Height >= itemRect.Top ) ) {
				owner.FCanvas.FillRect( LorlaRel.NDK.Units.GisDefs.ConvertRect( Math.Max( buttonsLeft, itemRect.Left ), 
					Math.Max( buttonsTop, itemRect.Top ), Math.Min( owner.Width, itemRect.Right ), 
					Math.Min( owner.Height, itemRect.Bottom ) ) );
			}
		}
	}
}
/// <summary>
/// Returns false, and adds nothing, unless byRender is set, Render.Expression is not empty and a
/// zone count is non-zero; callers then add one zone-0 row. Otherwise ZonesEx rows come first with
/// zone -1, -2 and so on, then Zones rows with 1, 2 and so on. Example: ZonesEx 2 and Zones 3 give
/// -1, -2, 1, 2, 3. Math.Abs throws OverflowException for int.MinValue.
/// </summary>
private static bool AddZoneRows( LegendLayerItem item, int sectionIndex, LorlaRel.NDK.TGIS_ParamsSectionVector section, bool byRender, int subIndex, int style ) {
	int index;
	if( !byRender || ( Elrevia.Delphi.Units.System.bdb( section.Render.Expression, "" ) == 0 ) || 
		( ( section.Render.Zones == 0 ) && ( section.Render.ZonesEx == 0 ) ) ) {
		return false;
	}
	{
		int stop = Math.Abs( section.Render.ZonesEx ) - 1;
		index = 0;
		if( stop >= index ) {
			stop++;
			do {
				item.Rows.Add( new LegendModel.LegendRenderer( item, sectionIndex, -index - 1, subIndex, style) );
				index++;
			} while( index != stop );
		}
	}
	{
		int stop = Math.Abs( section.Render.Zones ) - 1;
		index = 0;
		if( stop >= index ) {
			stop++;
			do {
				item.Rows.Add( new LegendModel.LegendRenderer( item, sectionIndex, index + 1, subIndex, style) );
				index++;
			} while( index != stop );
		}
	}
	return true;
}
private static void AddMarkerRows( [System.Runtime.InteropServices.InAttribute()]LegendLayerItem item, [System.Runtime.InteropServices.InAttribute()]int sectionIndex, [System.Runtime.InteropServices.InAttribute()]LorlaRel.NDK.TGIS_ParamsSectionVector section ) {
	LorlaRel.NDK.TGIS_ParamsMarker marker = section.Marker;
	// Any of the four properties holding a sentinel sets byRender; marker rows use style 1.
	bool byRender = ( marker.Size == RenderValue ) || 
		( System.Drawing.ColorTranslator.ToWin32( marker.Color ) == RenderColor ) || 
		( marker.OutlineWidth == RenderValue ) || 
		( System.Drawing.ColorTranslator.ToWin32( marker.OutlineColor ) == RenderColor );
	if( !AddZoneRows( item, sectionIndex, section, byRender, 0, 1 ) ) {
		item.Rows.Add( new LegendModel.LegendRenderer( item, sectionIndex, 0, 0, 1) );
	}
}
private static void AddLineRows( [System.Runtime.InteropServices.InAttribute()]LegendLayerItem item, [System.Runtime.InteropServices.InAttribute()]int sectionIndex, [System.Runtime.InteropServices.InAttribute()]LorlaRel.NDK.TGIS_ParamsSectionVector section ) {
	LorlaRel.NDK.TGIS_ParamsLine line = section.Line;
	// Same test for lines; line rows use style 2.
	bool byRender = ( line.Width == RenderValue ) || 
		( System.Drawing.ColorTranslator.ToWin32( line.Color ) == RenderColor ) || 
		( line.OutlineWidth == RenderValue ) || 
		( System.Drawing.ColorTranslator.ToWin32( line.OutlineColor ) == RenderColor );
	if( !AddZoneRows( item, sectionIndex, section, byRender, 0, 2 ) ) {
		item.Rows.Add( new LegendModel.LegendRenderer( item, sectionIndex, 0, 0, 2) );
	}
}
private static void AddAreaRows( [System.Runtime.InteropServices.InAttribute()]LegendLayerItem item, [System.Runtime.InteropServices.InAttribute()]int sectionIndex, [System.Runtime.InteropServices.InAttribute()]LorlaRel.NDK.TGIS_ParamsSectionVector section ) {
	LorlaRel.NDK.TGIS_ParamsArea area = section.Area;
	// Areas have no size or width of their own, so only colour and outline are tested; area rows
	// use style 3.
	bool byRender = ( System.Drawing.ColorTranslator.ToWin32( area.Color ) == RenderColor ) || 
		( area.OutlineWidth == RenderValue ) || 
		( System.Drawing.ColorTranslator.ToWin32( area.OutlineColor ) == RenderColor );
	if( !AddZoneRows( item, sectionIndex, section, byRender, 0, 3 ) ) {
		item.Rows.Add( new LegendModel.LegendRenderer( item, sectionIndex, 0, 0, 3) );
	}
}
private static void AddLabelRows( [System.Runtime.InteropServices.InAttribute()]LegendLayerItem item, [System.Runtime.InteropServices.InAttribute()]int sectionIndex, [System.Runtime.InteropServices.InAttribute()]LorlaRel.NDK.TGIS_ParamsSectionVector section ) {
	LorlaRel.NDK.TGIS_ParamsLabel labels = section.Labels;
	// Labels use the same three-way test; label rows use style 5.
	bool byRender = ( System.Drawing.ColorTranslator.ToWin32( labels.Color ) == RenderColor ) || 
		( labels.OutlineWidth == RenderValue ) || 
		( System.Drawing.ColorTranslator.ToWin32( labels.OutlineColor ) == RenderColor );
	if( !AddZoneRows( item, sectionIndex, section, byRender, 0, 5 ) ) {
		item.Rows.Add( new LegendModel.LegendRenderer( item, sectionIndex, 0, 0, 5) );
	}
}
/// <summary>
/// Only when holder.Sections.Render.Chart is non-empty, chart zone rows with sub-index 2 and style
/// 4 are added if chart.Size is the sentinel. No single fallback row is added, since AddZoneRows'
/// result is ignored. One row is then added per non-null ChartObj entry from index 2 upward, so
/// entries 0 and 1 are never listed.
/// </summary>
private static void AddChartRows( [System.Runtime.InteropServices.InAttribute()]LegendLayerItem item, ref LegendStateTypes.ParamsHolder holder, [System.Runtime.InteropServices.InAttribute()]int sectionIndex, [System.Runtime.InteropServices.InAttribute()]LorlaRel.NDK.TGIS_ParamsSectionVector section ) {
	int index;
	if( Elrevia.Delphi.Units.System.bdb( holder.Sections.Render.Chart, "" ) != 0 ) {
		LorlaRel.NDK.TGIS_ParamsChart chart = section.Chart;
		bool byRender = chart.Size == RenderValue;
		AddZoneRows( item, sectionIndex, section, byRender, 2, 4 );
		int stop = section.Render.ChartObj.Count - 1;
		index = 2;
		if( stop >= index ) {
			stop++;
			do {
				if( section.Render.ChartObj[ index ] != null ) {
					item.Rows.Add( new LegendModel.LegendRenderer( item, sectionIndex, 0, index, 4) );
				}
				index++;
			} while( index != stop );
		}
	}
}
/// <summary>
/// All four edges are inclusive, so a point on the border counts and a zero-width box still hits
/// its own column.
/// </summary>
private static bool PointInRect( ref Geometry.PointRect hit ) {
	bool result = false;
	if( ( hit.Origin.X >= hit.UinnsNh0Z.Left ) && ( hit.Origin.X <= hit.UinnsNh0Z.Right ) && 
		( hit.Origin.Y >= hit.UinnsNh0Z.Top ) && ( hit.Origin.Y <= hit.UinnsNh0Z.Bottom ) ) {
		result = true;
	}
	return result;
}
[System.CLSCompliant(false)]
[System.Runtime.InteropServices.ComVisibleAttribute( false )]
public class LegendLayerItemClass : Elrevia.Delphi.ClassRef{
	public LegendLayerItemClass(  ){
		FInstanceTypeHandle = typeof ( LegendLayerItem ).TypeHandle;
	}
	static LegendLayerItemClass(  ) { 
		Instance = new LegendLayerItem.LegendLayerItemClass(  );
		System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(LegendLayerItem).TypeHandle );
	}
	public static LegendLayerItem.LegendLayerItemClass Instance;
	/// <summary>
	/// Factory that builds an item, which rebuilds at once, and returns it typed as object.
	/// </summary>
	public virtual 
	object Create( [System.Runtime.InteropServices.InAttribute()]LorlaRel.NDK.TGIS_ControlLegend legend, [System.Runtime.InteropServices.InAttribute()]LorlaRel.NDK.TGIS_LayerAbstract layer ) {
		object result= new LegendLayerItem( legend, layer );
		return result;
	}
}
}
}
