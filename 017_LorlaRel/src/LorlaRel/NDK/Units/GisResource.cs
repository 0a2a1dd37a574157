namespace LorlaRel.NDK.Units
{
		/// <summary>
		  /// Class containing many usefull paramaters names and constants.
		  /// </summary>
		public sealed partial class GisResource
		{


				/// <summary>
				  ///   Set custom localized notification callback
				  /// </summary>
				public static TGIS_LocalizedNotification LocalizedNotification = null;



				/// <summary>
				  ///   Null parameter.
				  /// </summary>
				public const string GIS_PARAM_NIL = "nil";

				/// <summary>
				  ///   Extension of <see cref="GIS_COMMONFILES_GEOCODING">geo-coding</see> rtree service files.
				  /// </summary>
				public const string GIS_RTREE_EXTENSION = ".rtree";

				/// <summary>
				  ///   Extension of binary project files.
				  /// </summary>
				public const string GIS_TTKGP_EXTENSION = ".ttkgp";

				/// <summary>
				  ///   Name of LorlaRel binary project file for project open dialog box.
				  /// </summary>
				public const string GIS_TTKGP_NAME = "LorlaRel Project File";

				/// <summary>
				  ///   Extension of style files.
				  /// </summary>
				public const string GIS_TTKLS_EXTENSION = ".ttkls";

				/// <summary>
				  ///   Extension of style files.
				  /// </summary>
				public const string GIS_TTKPS_EXTENSION = ".ttkps";

				/// <summary>
				  ///   Extension of layer parameters files.
				  /// </summary>
				public const string GIS_INI_EXTENSION = ".ini";

				/// <summary>
				  ///   Common path for application data files.
				  /// </summary>
				public const string GIS_COMMONFILES_LORLAREL = "LorlaRel";

				/// <summary>
				  ///   Path for <see cref="GIS_COMMONFILES_LORLAREL">application data</see>
				  ///   files of <see cref="TGIS_Locator"/>.
				  /// </summary>
				public const string GIS_COMMONFILES_GEOCODING = "Geocoding";

				/// <summary>
				  ///   Path for <see cref="GIS_COMMONFILES_LORLAREL">application data</see>
				  ///   files of SQL Dialect.
				  /// </summary>
				public const string GIS_COMMONFILES_SQLDIALECT = "SQLDialect";

				/// <summary>
				  ///   Name of LorlaRel.ini file.
				  /// </summary>
				public const string GIS_CONFIG_FILE = "LorlaRel.ini";

				/// <summary>
				  ///   Samples directory name.
				  /// </summary>
				public const string GIS_CONFIG_FILE_SAMPLES = "Samples8";

				/// <summary>
				/// This is the key name for the data directory entry in the configuration file
				/// named by GIS_CONFIG_FILE. Renaming it stops existing files from being read under
				/// the old key.
				/// </summary>
				public const string GIS_CONFIG_FILE_DATADIR = "DataDir";

				/// <summary>
				  ///   In general parameter JOINPREFIX.
				  /// </summary>
				public const string GIS_FIELD_JOINPREFIX = "db.";


				/// <summary>
				  ///   In file parameter LorlaRel.
				  /// </summary>
				public const string GIS_INI_GENERAL_HEADER = "LorlaRel";

				/// <summary>
				  ///   In file parameter LorlaRelLayer.
				  /// </summary>
				public const string GIS_INI_LAYER_HEADER = "LorlaRel Layer";

				/// <summary>
				  ///   In file parameter LorlaRelHierarchy.
				  /// </summary>
				public const string GIS_INI_HIERARCHY_HEADER = "LorlaRel Hierarchy";

				/// <summary>
				  ///   In file parameter LorlaRelFields.
				  /// </summary>
				public const string GIS_INI_FIELDS_HEADER = "LorlaRel Fields";

				/// <summary>
				  ///   In general parameter BackgroundColor.
				  /// </summary>
				public const string GIS_INI_BACKGROUNDCOLOR = "BackgroundColor";

				/// <summary>
				  ///   In general parameter TilePicture.
				  /// </summary>
				public const string GIS_INI_TILEPICTURE = "TilePicture";

				/// <summary>
				  ///   In general parameter RestrictedXMin.
				  /// </summary>
				public const string GIS_INI_RESTRICTED_XMIN = "RestrictedXMin";

				/// <summary>
				  ///   In general parameter RestrictedXMax.
				  /// </summary>
				public const string GIS_INI_RESTRICTED_XMAX = "RestrictedXMax";

				/// <summary>
				  ///   In general parameter RestrictedYMin.
				  /// </summary>
				public const string GIS_INI_RESTRICTED_YMIN = "RestrictedYMin";

				/// <summary>
				  ///   In general parameter RestrictedYMax.
				  /// </summary>
				public const string GIS_INI_RESTRICTED_YMAX = "RestrictedYMax";

				/// <summary>
				  ///   In general parameter CodePage.
				  /// </summary>
				public const string GIS_INI_CODEPAGE = "CodePage";

				/// <summary>
				  ///   In general parameter OutCodePage.
				  /// </summary>
				public const string GIS_INI_OUTCODEPAGE = "OutCodePage";

				/// <summary>
				  ///   In general parameter Units.
				  /// </summary>
				public const string GIS_INI_UNITS = "Units";


				/// <summary>
				  ///   In layer parameter GIS_INI_CATEGORY.
				  /// </summary>
				public const string GIS_INI_CATEGORY = "Category";

				/// <summary>
				  ///   In layer parameter GIS_INI_PATH.
				  /// </summary>
				public const string GIS_INI_PATH = "Path";

				/// <summary>
				  ///   In layer parameter GIS_INI_NAME.
				  /// </summary>
				public const string GIS_INI_NAME = "Name";

				/// <summary>
				  ///   In layer parameter GIS_INI_CAPTION.
				  /// </summary>
				public const string GIS_INI_CAPTION = "Caption";

				/// <summary>
				  ///   In layer parameter GIS_INI_COMMENTS.
				  /// </summary>
				public const string GIS_INI_COMMENTS = "Comments";

				/// <summary>
				  ///   In layer parameter GIS_INI_ACTIVE.
				  /// </summary>
				public const string GIS_INI_ACTIVE = "Active";

				/// <summary>
				  ///   In layer parameter GIS_INI_CONFIG.
				  /// </summary>
				public const string GIS_INI_CONFIG = "Config";

				/// <summary>
				  ///   In layer parameter GIS_INI_DORMANTMODE.
				  /// </summary>
				public const string GIS_INI_DORMANTMODE = "DormantMode";

				/// <summary>
				  ///   In layer parameter GIS_INI_LABELSONTOP.
				  /// </summary>
				public const string GIS_INI_LABELSONTOP = "LabelsOnTop";

				/// <summary>
				  ///   In layer parameter GIS_INI_HIDEFROMLEGEND.
				  /// </summary>
				public const string GIS_INI_HIDEFROMLEGEND = "HideFromLegend";

				/// <summary>
				  ///   In layer parameter GIS_INI_STYLE.
				  /// </summary>
				public const string GIS_INI_STYLE = "Style";

				/// <summary>
				  ///   In layer parameter GIS_INI_MINZOOM.
				  /// </summary>
				public const string GIS_INI_MINZOOM = "MinZoom";

				/// <summary>
				  ///   In layer parameter GIS_INI_MAXZOOM.
				  /// </summary>
				public const string GIS_INI_MAXZOOM = "MaxZoom";

				/// <summary>
				  ///   In layer parameter GIS_INI_MINSCALE.
				  /// </summary>
				public const string GIS_INI_MINSCALE = "MinScale";

				/// <summary>
				  ///   In layer parameter GIS_INI_MAXSCALE.
				  /// </summary>
				public const string GIS_INI_MAXSCALE = "MaxScale";

				/// <summary>
				  ///   In layer parameter GIS_INI_IGNORESHAPEPARAMS.
				  /// </summary>
				public const string GIS_INI_IGNORESHAPEPARAMS = "IgnoreShapeParams";

				/// <summary>
				  ///   In layer parameter GIS_INI_TRANSPARENCY.
				  /// </summary>
				public const string GIS_INI_TRANSPARENCY = "Transparency";

				/// <summary>
				  ///   In layer parameter GIS_INI_ADDITION.
				  /// </summary>
				public const string GIS_INI_ADDITION = "Addition";

				/// <summary>
				  ///   In layer parameter GIS_INI_INCREMENTALPAINT.
				  /// </summary>
				public const string GIS_INI_INCREMENTALPAINT = "IncrementalPaint";

				/// <summary>
				  ///   In layer parameter GIS_INI_CACHEDPAINT.
				  /// </summary>
				public const string GIS_INI_CACHEDPAINT = "CachedPaint";

				/// <summary>
				  ///   In layer parameter GIS_INI_VISIBLE.
				  /// </summary>
				public const string GIS_INI_VISIBLE = "Visible";





				/// <summary>
				  ///   In layer parameter GIS_INI_LEGEND.
				  /// </summary>
				public const string GIS_INI_LEGEND = "Legend";

				/// <summary>
				  ///   In layer parameter GIS_INI_SCOPE.
				  /// </summary>
				public const string GIS_INI_SCOPE = "Scope";

				/// <summary>
				  ///   In layer parameter GIS_INI_SCOPEEXTENT_XMIN.
				  /// </summary>
				public const string GIS_INI_SCOPEEXTENT_XMIN = "ScopeExtent.XMin";

				/// <summary>
				  ///   In layer parameter GIS_INI_SCOPEEXTENT_XMAX.
				  /// </summary>
				public const string GIS_INI_SCOPEEXTENT_XMAX = "ScopeExtent.XMax";

				/// <summary>
				  ///   In layer parameter GIS_INI_SCOPEEXTENT_YMIN.
				  /// </summary>
				public const string GIS_INI_SCOPEEXTENT_YMIN = "ScopeExtent.YMin";

				/// <summary>
				  ///   In layer parameter GIS_INI_SCOPEEXTENT_YMAX.
				  /// </summary>
				public const string GIS_INI_SCOPEEXTENT_YMAX = "ScopeExtent.YMax";

				/// <summary>
				  ///   In layer parameter GIS_INI_QUERY.
				  /// </summary>
				public const string GIS_INI_QUERY = "Query";

				/// <summary>
				  ///   In layer parameter GIS_INI_JOIN_ADO.
				  /// </summary>
				public const string GIS_INI_JOIN_ADO = "JoinADO";

				/// <summary>
				  ///   In layer parameter GIS_INI_JOIN_PRIMARY.
				  /// </summary>
				public const string GIS_INI_JOIN_PRIMARY = "JoinPrimary";

				/// <summary>
				  ///   In layer parameter GIS_INI_JOIN_FOREIGN.
				  /// </summary>
				public const string GIS_INI_JOIN_FOREIGN = "JoinForeign";

				/// <summary>
				  ///   In layer parameter GIS_INI_RENDER_EXPRESSION.
				  /// </summary>
				public const string GIS_INI_RENDER_EXPRESSION = "Render.Expression";
				/// <summary>
				///   In layer parameter GIS_INI_RENDER_CHART.
				/// </summary>
				public const string GIS_INI_RENDER_CHART = "Render.Chart";

				/// <summary>
				  ///   In layer parameter GIS_INI_RENDER_MINVAL.
				  /// </summary>
				public const string GIS_INI_RENDER_MINVAL = "Render.MinVal";

				/// <summary>
				  ///   In layer parameter GIS_INI_RENDER_MAXVAL.
				  /// </summary>
				public const string GIS_INI_RENDER_MAXVAL = "Render.MaxVal";

				/// <summary>
				  ///   In layer parameter GIS_INI_RENDER_ZONES.
				  /// </summary>
				public const string GIS_INI_RENDER_ZONES = "Render.Zones";

				/// <summary>
				  ///   In layer parameter GIS_INI_RENDER_MINVAL_EX.
				  /// </summary>
				public const string GIS_INI_RENDER_MINVAL_EX = "Render.MinValEx";

				/// <summary>
				  ///   In layer parameter GIS_INI_RENDER_MAXVAL_EX.
				  /// </summary>
				public const string GIS_INI_RENDER_MAXVAL_EX = "Render.MaxValEx";

				/// <summary>
				  ///   In layer parameter GIS_INI_RENDER_ZONES_EX.
				  /// </summary>
				public const string GIS_INI_RENDER_ZONES_EX = "Render.ZonesEx";

				/// <summary>
				  ///   In layer parameter GIS_INI_RENDER_SIZE_DEF.
				  /// </summary>
				public const string GIS_INI_RENDER_SIZE_DEF = "Render.SizeDefault";

				/// <summary>
				  ///   In layer parameter GIS_INI_RENDER_COLOR_DEF.
				  /// </summary>
				public const string GIS_INI_RENDER_COLOR_DEF = "Render.ColorDefault";

				/// <summary>
				  ///   In layer parameter GIS_INI_RENDER_STARTSIZE.
				  /// </summary>
				public const string GIS_INI_RENDER_STARTSIZE = "Render.StartSize";

				/// <summary>
				  ///   In layer parameter GIS_INI_RENDER_ENDSIZE.
				  /// </summary>
				public const string GIS_INI_RENDER_ENDSIZE = "Render.EndSize";

				/// <summary>
				  ///   In layer parameter GIS_INI_RENDER_STARTCOLOR.
				  /// </summary>
				public const string GIS_INI_RENDER_STARTCOLOR = "Render.StartColor";

				/// <summary>
				  ///   In layer parameter GIS_INI_RENDER_ENDCOLOR.
				  /// </summary>
				public const string GIS_INI_RENDER_ENDCOLOR = "Render.EndColor";

				/// <summary>
				/// This is the Ex counterpart of GIS_INI_RENDER_STARTSIZE, in line with
				/// Render.MinValEx, Render.MaxValEx and Render.ZonesEx. The key text differs only
				/// by the Ex suffix, so keep the base and Ex names paired when editing either one.
				/// </summary>
				public const string GIS_INI_RENDER_STARTSIZE_EX = "Render.StartSizeEx";

				/// <summary>
				/// This is the Ex counterpart of GIS_INI_RENDER_ENDSIZE. It ends the size range
				/// that starts with Render.StartSizeEx.
				/// </summary>
				public const string GIS_INI_RENDER_ENDSIZE_EX = "Render.EndSizeEx";

				/// <summary>
				/// This is the Ex counterpart of GIS_INI_RENDER_STARTCOLOR. It starts the color
				/// range that ends with Render.EndColorEx.
				/// </summary>
				public const string GIS_INI_RENDER_STARTCOLOR_EX = "Render.StartColorEx";

				/// <summary>
				/// This is the Ex counterpart of GIS_INI_RENDER_ENDCOLOR. The four Ex keys in this
				/// group share the Render. prefix with their base keys.
				/// </summary>
				public const string GIS_INI_RENDER_ENDCOLOR_EX = "Render.EndColorEx";

				/// <summary>
				  ///   In layer parameter GIS_INI_RENDER_ROUND.
				  /// </summary>
				public const string GIS_INI_RENDER_ROUND = "Render.Round";

				/// <summary>
				  ///   In layer parameter GIS_INI_LINE_STYLE.
				  /// </summary>
				public const string GIS_INI_LINE_STYLE = "Line.Style";

				/// <summary>
				  ///   In layer parameter GIS_INI_LINE_WIDTH.
				  /// </summary>
				public const string GIS_INI_LINE_WIDTH = "Line.Width";

				/// <summary>
				  ///   In layer parameter GIS_INI_LINE_COLOR.
				  /// </summary>
				public const string GIS_INI_LINE_COLOR = "Line.Color";

				/// <summary>
				  ///   In layer parameter GIS_INI_LINE_BITMAP.
				  /// </summary>
				public const string GIS_INI_LINE_BITMAP = "Line.Bitmap";

				/// <summary>
				  ///   In layer parameter GIS_INI_LINE_PATTERN.
				  /// </summary>
				public const string GIS_INI_LINE_PATTERN = "Line.Pattern";

				/// <summary>
				  ///   In layer parameter GIS_INI_LINE_SYMBOL.
				  /// </summary>
				public const string GIS_INI_LINE_SYMBOL = "Line.Symbol";

				/// <summary>
				  ///   In layer parameter GIS_INI_LINE_SYMBOLGAP.
				  /// </summary>
				public const string GIS_INI_LINE_SYMBOLGAP = "Line.SymbolGap";

				/// <summary>
				  ///   In layer parameter GIS_INI_LINE_SYMBOLROTATE.
				  /// </summary>
				public const string GIS_INI_LINE_SYMBOLROTATE = "Line.SymbolRotate";

				/// <summary>
				  ///   In layer parameter GIS_INI_LINE_OUTLINESTYLE.
				  /// </summary>
				public const string GIS_INI_LINE_OUTLINESTYLE = "Line.OutlineStyle";

				/// <summary>
				  ///   In layer parameter GIS_INI_LINE_OUTLINEWIDTH.
				  /// </summary>
				public const string GIS_INI_LINE_OUTLINEWIDTH = "Line.OutlineWidth";

				/// <summary>
				  ///   In layer parameter GIS_INI_LINE_OUTLINECOLOR.
				  /// </summary>
				public const string GIS_INI_LINE_OUTLINECOLOR = "Line.OutlineColor";

				/// <summary>
				  ///   In layer parameter GIS_INI_LINE_OUTLINEBITMAP.
				  /// </summary>
				public const string GIS_INI_LINE_OUTLINEBITMAP = "Line.OutlineBitmap";

				/// <summary>
				  ///   In layer parameter GIS_INI_LINE_OUTLINEPATTERN.
				  /// </summary>
				public const string GIS_INI_LINE_OUTLINEPATTERN = "Line.OutlinePattern";

				/// <summary>
				  ///   In layer parameter GIS_INI_LINE_SMARTSIZE.
				  /// </summary>
				public const string GIS_INI_LINE_SMARTSIZE = "Line.SmartSize";

				/// <summary>
				/// In layer parameter GIS_INI_LINE_SMARTFIELD.
				/// </summary>
				public const string GIS_INI_LINE_SMARTFIELD = "Line.SmartSizeField";

				/// <summary>
				  ///   In layer parameter GIS_INI_LINE_SHOWLEGEND.
				  /// </summary>
				public const string GIS_INI_LINE_SHOWLEGEND = "Line.ShowLegend";

				/// <summary>
				  ///   In layer parameter GIS_INI_AREA_COLOR.
				  /// </summary>
				public const string GIS_INI_AREA_COLOR = "Area.Color";

				/// <summary>
				  ///   In layer parameter GIS_INI_AREA_BITMAP.
				  /// </summary>
				public const string GIS_INI_AREA_BITMAP = "Area.Bitmap";

				/// <summary>
				  ///   In layer parameter GIS_INI_AREA_PATTERN.
				  /// </summary>
				public const string GIS_INI_AREA_PATTERN = "Area.Pattern";

				/// <summary>
				  ///   In layer parameter GIS_INI_AREA_SYMBOL.
				  /// </summary>
				public const string GIS_INI_AREA_SYMBOL = "Area.Symbol";

				/// <summary>
				  ///   In layer parameter GIS_INI_AREA_SYMBOLSIZE.
				  /// </summary>
				public const string GIS_INI_AREA_SYMBOLSIZE = "Area.SymbolSize";

				/// <summary>
				  ///   In layer parameter GIS_INI_AREA_SYMBOLGAP.
				  /// </summary>
				public const string GIS_INI_AREA_SYMBOLGAP = "Area.SymbolGap";

				/// <summary>
				  ///   In layer parameter GIS_INI_AREA_SYMBOLROTATE.
				  /// </summary>
				public const string GIS_INI_AREA_SYMBOLROTATE = "Area.SymbolRotate";

				/// <summary>
				  ///   In layer parameter GIS_INI_AREA_OUTLINESTYLE.
				  /// </summary>
				public const string GIS_INI_AREA_OUTLINESTYLE = "Area.OutlineStyle";

				/// <summary>
				  ///   In layer parameter GIS_INI_AREA_OUTLINEWIDTH.
				  /// </summary>
				public const string GIS_INI_AREA_OUTLINEWIDTH = "Area.OutlineWidth";

				/// <summary>
				  ///   In layer parameter GIS_INI_AREA_OUTLINECOLOR.
				  /// </summary>
				public const string GIS_INI_AREA_OUTLINECOLOR = "Area.OutlineColor";

				/// <summary>
				  ///   In layer parameter GIS_INI_AREA_OUTLINEBITMAP.
				  /// </summary>
				public const string GIS_INI_AREA_OUTLINEBITMAP = "Area.OutlineBitmap";

				/// <summary>
				  ///   In layer parameter GIS_INI_AREA_OUTLINEPATTERN.
				  /// </summary>
				public const string GIS_INI_AREA_OUTLINEPATTERN = "Area.OutlinePattern";

				/// <summary>
				  ///   In layer parameter GIS_INI_AREA_OUTLINESYMBOL.
				  /// </summary>
				public const string GIS_INI_AREA_OUTLINESYMBOL = "Area.OutlineSymbol";

				/// <summary>
				  ///   In layer parameter GIS_INI_AREA_OUTLINESYMBOLGAP.
				  /// </summary>
				public const string GIS_INI_AREA_OUTLINESYMBOLGAP = "Area.OutlineGap";

				/// <summary>
				  ///   In layer parameter GIS_INI_AREA_OUTLINESYMBOLROTATE.
				  /// </summary>
				public const string GIS_INI_AREA_OUTLINESYMBOLROTATE = "Area.OutlineRotate";

				/// <summary>
				  ///   In layer parameter GIS_INI_AREA_SMARTSIZE.
				  /// </summary>
				public const string GIS_INI_AREA_SMARTSIZE = "Area.SmartSize";

				/// <summary>
				/// In layer parameter GIS_INI_AREA_SMARTFIELD.
				/// </summary>
				public const string GIS_INI_AREA_SMARTFIELD = "Area.SmartSizeField";

				/// <summary>
				  ///   In layer parameter GIS_INI_AREA_SHOWLEGEND.
				  /// </summary>
				public const string GIS_INI_AREA_SHOWLEGEND = "Area.ShowLegend";

				/// <summary>
				  ///   In layer parameter GIS_INI_MARKER_STYLE.
				  /// </summary>
				public const string GIS_INI_MARKER_STYLE = "Marker.Style";

				/// <summary>
				  ///   In layer parameter GIS_INI_MARKER_SIZE.
				  /// </summary>
				public const string GIS_INI_MARKER_SIZE = "Marker.Size";

				/// <summary>
				  ///   In layer parameter GIS_INI_MARKER_COLOR.
				  /// </summary>
				public const string GIS_INI_MARKER_COLOR = "Marker.Color";

				/// <summary>
				  ///   In layer parameter GIS_INI_MARKER_BITMAP.
				  /// </summary>
				public const string GIS_INI_MARKER_BITMAP = "Marker.Bitmap";

				/// <summary>
				  ///   In layer parameter GIS_INI_MARKER_PATTERN.
				  /// </summary>
				public const string GIS_INI_MARKER_PATTERN = "Marker.Pattern";

				/// <summary>
				  ///   In layer parameter GIS_INI_MARKER_SYMBOL.
				  /// </summary>
				public const string GIS_INI_MARKER_SYMBOL = "Marker.Symbol";

				/// <summary>
				  ///   In layer parameter GIS_INI_MARKER_SYMBOLROTATE.
				  /// </summary>
				public const string GIS_INI_MARKER_SYMBOLROTATE = "Marker.SymbolRotate";

				/// <summary>
				  ///   In layer parameter GIS_INI_MARKER_OUTLINESTYLE.
				  /// </summary>
				public const string GIS_INI_MARKER_OUTLINESTYLE = "Marker.OutlineStyle";

				/// <summary>
				  ///   In layer parameter GIS_INI_MARKER_OUTLINEWIDTH.
				  /// </summary>
				public const string GIS_INI_MARKER_OUTLINEWIDTH = "Marker.OutlineWidth";

				/// <summary>
				  ///   In layer parameter GIS_INI_MARKER_OUTLINECOLOR.
				  /// </summary>
				public const string GIS_INI_MARKER_OUTLINECOLOR = "Marker.OutlineColor";

				/// <summary>
				  ///   In layer parameter GIS_INI_MARKER_OUTLINEBITMAP.
				  /// </summary>
				public const string GIS_INI_MARKER_OUTLINEBITMAP = "Marker.OutlineBitmap";

				/// <summary>
				  ///   In layer parameter GIS_INI_MARKER_OUTLINEPATTERN.
				  /// </summary>
				public const string GIS_INI_MARKER_OUTLINEPATTERN = "Marker.OutlinePattern";

				/// <summary>
				  ///   In layer parameter GIS_INI_MARKER_SMARTSIZE.
				  /// </summary>
				public const string GIS_INI_MARKER_SMARTSIZE = "Marker.SmartSize";

				/// <summary>
				/// In layer parameter GIS_INI_MARKER_SMARTFIELD.
				/// </summary>
				public const string GIS_INI_MARKER_SMARTFIELD = "Marker.SmartSizeField";

				/// <summary>
				  ///   In layer parameter GIS_INI_MARKER_SHOWLEGEND.
				  /// </summary>
				public const string GIS_INI_MARKER_SHOWLEGEND = "Marker.ShowLegend";

				/// <summary>
				  ///   In layer parameter GIS_INI_LABEL_VISIBLE.
				  /// </summary>
				public const string GIS_INI_LABEL_VISIBLE = "Label.Visible";

				/// <summary>
				  ///   In layer parameter GIS_INI_LABEL_ALLOCATOR.
				  /// </summary>
				public const string GIS_INI_LABEL_ALLOCATOR = "Label.Allocator";

				/// <summary>
				  ///   In layer parameter GIS_INI_LABEL_DUPLICATES.
				  /// </summary>
				public const string GIS_INI_LABEL_DUPLICATES = "Label.Duplicates";


				/// <summary>
				  ///   In layer parameter GIS_INI_LABEL_FIELD.
				  /// </summary>
				public const string GIS_INI_LABEL_FIELD = "Label.Field";

				/// <summary>
				  ///   In layer parameter GIS_INI_LABEL_VALUE.
				  /// </summary>
				public const string GIS_INI_LABEL_VALUE = "Label.Value";

				/// <summary>
				  ///   In layer parameter GIS_INI_LABEL_FONTNAME.
				  /// </summary>
				public const string GIS_INI_LABEL_FONTNAME = "Label.Font.Name";

				/// <summary>
				  ///   In layer parameter GIS_INI_LABEL_FONTSIZE.
				  /// </summary>
				public const string GIS_INI_LABEL_FONTSIZE = "Label.Font.Size";

				/// <summary>
				  ///   In layer parameter GIS_INI_LABEL_FONTSTYLE.
				  /// </summary>
				public const string GIS_INI_LABEL_FONTSTYLE = "Label.Font.Style";

				/// <summary>
				  ///   In layer parameter GIS_INI_LABEL_FONTCOLOR.
				  /// </summary>
				public const string GIS_INI_LABEL_FONTCOLOR = "Label.Font.Color";

				/// <summary>
				  ///   In layer parameter GIS_INI_LABEL_WIDTH.
				  /// </summary>
				public const string GIS_INI_LABEL_WIDTH = "Label.Width";

				/// <summary>
				  ///   In layer parameter GIS_INI_LABEL_HEIGHT.
				  /// </summary>
				public const string GIS_INI_LABEL_HEIGHT = "Label.Height";

				/// <summary>
				  ///   In layer parameter GIS_INI_LABEL_POSITION.
				  /// </summary>
				public const string GIS_INI_LABEL_POSITION = "Label.Position";

				/// <summary>
				  ///   In layer parameter GIS_INI_LABEL_ALIGNMENT.
				  /// </summary>
				public const string GIS_INI_LABEL_ALIGNMENT = "Label.Alignment";

				/// <summary>
				  ///   In layer parameter GIS_INI_LABEL_ROTATE.
				  /// </summary>
				public const string GIS_INI_LABEL_ROTATE = "Label.Rotate";

				/// <summary>
				  ///   In layer parameter GIS_INI_LABEL_COLOR.
				  /// </summary>
				public const string GIS_INI_LABEL_COLOR = "Label.Color";

				/// <summary>
				  ///   In layer parameter GIS_INI_LABEL_BITMAP.
				  /// </summary>
				public const string GIS_INI_LABEL_BITMAP = "Label.Bitmap";

				/// <summary>
				  ///   In layer parameter GIS_INI_LABEL_PATTERN.
				  /// </summary>
				public const string GIS_INI_LABEL_PATTERN = "Label.Pattern";

				/// <summary>
				  ///   In layer parameter GIS_INI_LABEL_OUTLINESTYLE.
				  /// </summary>
				public const string GIS_INI_LABEL_OUTLINESTYLE = "Label.OutlineStyle";

				/// <summary>
				  ///   In layer parameter GIS_INI_LABEL_OUTLINEWIDTH.
				  /// </summary>
				public const string GIS_INI_LABEL_OUTLINEWIDTH = "Label.OutlineWidth";

				/// <summary>
				  ///   In layer parameter GIS_INI_LABEL_OUTLINECOLOR.
				  /// </summary>
				public const string GIS_INI_LABEL_OUTLINECOLOR = "Label.OutlineColor";

				/// <summary>
				  ///   In layer parameter GIS_INI_LABEL_OUTLINEBITMAP.
				  /// </summary>
				public const string GIS_INI_LABEL_OUTLINEBITMAP = "Label.OutlineBitmap";

				/// <summary>
				  ///   In layer parameter GIS_INI_LABEL_OUTLINEPATTERN.
				  /// </summary>
				public const string GIS_INI_LABEL_OUTLINEPATTERN = "Label.OutlinePattern";

				/// <summary>
				  ///   In layer parameter GIS_INI_LABEL_SMARTSIZE.
				  /// </summary>
				public const string GIS_INI_LABEL_SMARTSIZE = "Label.SmartSize";

				/// <summary>
				/// In layer parameter GIS_INI_LABEL_SMARTFIELD.
				/// </summary>
				public const string GIS_INI_LABEL_SMARTFIELD = "Label.SmartSizeField";

				/// <summary>
				  ///   In layer parameter GIS_INI_LABEL_SHOWLEGEND.
				  /// </summary>
				public const string GIS_INI_LABEL_SHOWLEGEND = "Label.ShowLegend";

				/// <summary>
				  ///   In layer parameter GIS_INI_CHART_STYLE.
				  /// </summary>
				public const string GIS_INI_CHART_STYLE = "Chart.Style";

				/// <summary>
				  ///   In layer parameter GIS_INI_CHART_SIZE.
				  /// </summary>
				public const string GIS_INI_CHART_SIZE = "Chart.Size";

				/// <summary>
				  ///   In layer parameter GIS_INI_CHART_VALUES.
				  /// </summary>
				public const string GIS_INI_CHART_VALUES = "Chart.Values";

				/// <summary>
				  ///   In layer parameter GIS_INI_CHART_LEGEND.
				  /// </summary>
				public const string GIS_INI_CHART_LEGEND = "Chart.Legend";

				/// <summary>
				  ///   In layer parameter GIS_INI_CHART_SHOWLEGEND.
				  /// </summary>
				public const string GIS_INI_CHART_SHOWLEGEND = "Chart.ShowLegend";

				/// <summary>
				  ///   In layer parameter GIS_INI_CURRENTPAGE.
				  /// </summary>
				public const string GIS_INI_CURRENTPAGE = "CurrentPage";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXELSTORE.
				  /// </summary>
				public const string GIS_INI_PIXELSTORE = "PixelStore";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_PAGE.
				  /// </summary>
				public const string GIS_INI_PIXEL_PAGE = "Pixel.Page";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_REDBAND.
				  /// </summary>
				public const string GIS_INI_PIXEL_REDBAND = "Pixel.RedBand";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_GREENBAND.
				  /// </summary>
				public const string GIS_INI_PIXEL_GREENBAND = "Pixel.GreenBand";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_BLUEBAND.
				  /// </summary>
				public const string GIS_INI_PIXEL_BLUEBAND = "Pixel.BlueBand";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_GRIDBAND.
				  /// </summary>
				public const string GIS_INI_PIXEL_GRIDBAND = "Pixel.GridBand";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_GRIDNOVALUE.
				  /// </summary>
				public const string GIS_INI_PIXEL_GRIDNOVALUE = "Pixel.GridNoValue";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_GRIDSHADOW.
				  /// </summary>
				public const string GIS_INI_PIXEL_GRIDSHADOW = "Pixel.GridShadow";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_RED.
				  /// </summary>
				public const string GIS_INI_PIXEL_RED = "Pixel.Red";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_GREEN.
				  /// </summary>
				public const string GIS_INI_PIXEL_GREEN = "Pixel.Green";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_BLUE.
				  /// </summary>
				public const string GIS_INI_PIXEL_BLUE = "Pixel.Blue";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_BRIGHTNESS.
				  /// </summary>
				public const string GIS_INI_PIXEL_BRIGHTNESS = "Pixel.Brightness";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_CONTRAST.
				  /// </summary>
				public const string GIS_INI_PIXEL_CONTRAST = "Pixel.Contrast";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_GRAYSCALE.
				  /// </summary>
				public const string GIS_INI_PIXEL_GRAYSCALE = "Pixel.GrayScale";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_INVERSION.
				  /// </summary>
				public const string GIS_INI_PIXEL_INVERSION = "Pixel.Inversion";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_TRANSPARENTZONE.
				  /// </summary>
				public const string GIS_INI_PIXEL_TRANSPARENTZONE = "Pixel.TransparentZone";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_GRAYMAPZONE.
				  /// </summary>
				public const string GIS_INI_PIXEL_GRAYMAPZONE = "Pixel.GrayMapZone";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_REDMAPZONE.
				  /// </summary>
				public const string GIS_INI_PIXEL_REDMAPZONE = "Pixel.RedMapZone";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_GREENMAPZONE.
				  /// </summary>
				public const string GIS_INI_PIXEL_GREENMAPZONE = "Pixel.GreenMapZone";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_BLUEMAPZONE.
				  /// </summary>
				public const string GIS_INI_PIXEL_BLUEMAPZONE = "Pixel.BlueMapZone";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_FULLRGBMAPZONE.
				  /// </summary>
				public const string GIS_INI_PIXEL_FULLRGBMAPZONE = "Pixel.FullRGBMapZone";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_ALTITUDEMAPZONE.
				  /// </summary>
				public const string GIS_INI_PIXEL_ALTITUDEMAPZONE = "Pixel.AltitudeMapZone";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_HISTOGRAM.
				  /// </summary>
				public const string GIS_INI_PIXEL_HISTOGRAM = "Pixel.Histogram";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_HISTOGRAMPATH.
				  /// </summary>
				public const string GIS_INI_PIXEL_HISTOGRAMPATH = "Pixel.HistogramPath";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_SAVEHISTOGRAM.
				  /// </summary>
				public const string GIS_INI_PIXEL_SAVEHISTOGRAM = "Pixel.SaveHistogram";

				/// <summary>
				  ///   In layer parameter GIS_INI_PIXEL_LOADHISTOGRAM.
				  /// </summary>
				public const string GIS_INI_PIXEL_LOADHISTOGRAM = "Pixel.LoadHistogram";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL.
				  /// </summary>
				public const string GIS_INI_LAYERSQL = "LayerSQL";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_DEFAULT_DATABASE.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_DEFAULT_DATABASE = "Layers.mdb";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_MDB_DATABASE.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_MDB_DATABASE = "%s.mdb";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_CONNECTOR.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_CONNECTOR = "Connector";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_CONNECTOR_ADO.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_CONNECTOR_ADO = "ADO";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_CONNECTOR_DBX.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_CONNECTOR_DBX = "DriverName";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_CONNECTOR_ZDBC.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_CONNECTOR_ZDBC = "Zdbc";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_ZDBC_PARAMETERS
				  /// </summary>
				public const string GIS_INI_LAYERSQL_ZDBC_PARAMETERS = "ZdbcParameters";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_CONNECTOR_NXDB.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_CONNECTOR_NXDB = "NxDB";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_LAYER.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_LAYER = "Layer";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_FEATURES.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_FEATURES = "Features";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_READONLY.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_READONLY = "ReadOnly";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_DIALECT.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_DIALECT = "Dialect";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_OPENGIS.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_OPENGIS = "OpenGIS";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_STORAGE.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_STORAGE = "Storage";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_NATIVE.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_NATIVE = "Native";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_OPENGISBLOB.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_OPENGISBLOB = "OpenGisBlob";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_OPENGISBLOB2.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_OPENGISBLOB2 = "OpenGisBlob2";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_OPENGISNORMALIZED.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_OPENGISNORMALIZED = "OpenGisNormalized";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_OPENGISNORMALIZED2.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_OPENGISNORMALIZED2 = "OpenGisNormalized2";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_POSTGIS.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_POSTGIS = "PostGis";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_GEOMEDIA.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_GEOMEDIA = "Geomedia";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_ORACLESPATIAL.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_ORACLESPATIAL = "OracleSpatial";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_PIXELSTORE2.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_PIXELSTORE2 = "PixelStore2";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_VERSION.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_VERSION = "Version";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_VERSION_OLD.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_VERSION_OLD = "Old";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_VERSION_NEW.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_VERSION_NEW = "New";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_GEOMETRY_FIELDCAST.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_GEOMETRY_FIELDCAST = "GeometryFieldCast";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_GEOMETRY_BINARY.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_GEOMETRY_BINARY = "Binary";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_GEOMETRY_TEXT.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_GEOMETRY_TEXT = "Text";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_GEOMETRY_EWKB.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_GEOMETRY_EWKB = "EWKB";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_GEOMETRY_RELATIONSHIPS.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_GEOMETRY_RELATIONSHIPS = "GeometryRelationships";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_GEOMETRY_SERVER.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_GEOMETRY_SERVER = "Server";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_GEOMETRY_CLIENT.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_GEOMETRY_CLIENT = "Client";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_PERSONALGDB.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_PERSONALGDB = "PersonalGdb";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_SDEBINARY.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_SDEBINARY = "SdeBinary";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_SDEOGCWKB.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_SDEOGCWKB = "SdeOgcWkb";

				/// <summary>
				  ///   In layer parameter GIS_INI_LAYERSQL_SYNONYMS.
				  /// </summary>
				public const string GIS_INI_LAYERSQL_SYNONYMS = "Synonyms";

				/// <summary>
				  ///   In rectify parameter GIS_INI_RECTIFY_HEADER.
				  /// </summary>
				public const string GIS_INI_RECTIFY_HEADER = "LorlaRel Rectify Layer";

				/// <summary>
				  ///   In rectify parameter GIS_INI_RECTIFY_CONTROLFILE.
				  /// </summary>
				public const string GIS_INI_RECTIFY_CONTROLFILE = "ControlFile";

				/// <summary>
				  ///   In rectify parameter GIS_INI_RECTIFY_ORDER.
				  /// </summary>
				public const string GIS_INI_RECTIFY_ORDER = "Order";

				/// <summary>
				  ///   In rectify parameter GIS_INI_RECTIFY_XMIN.
				  /// </summary>
				public const string GIS_INI_RECTIFY_XMIN = "XMin";

				/// <summary>
				  ///   In rectify parameter GIS_INI_RECTIFY_XMAX.
				  /// </summary>
				public const string GIS_INI_RECTIFY_XMAX = "XMax";

				/// <summary>
				  ///   In rectify parameter GIS_INI_RECTIFY_YMIN.
				  /// </summary>
				public const string GIS_INI_RECTIFY_YMIN = "YMin";

				/// <summary>
				  ///   In rectify parameter GIS_INI_RECTIFY_YMAX.
				  /// </summary>
				public const string GIS_INI_RECTIFY_YMAX = "YMax";

				/// <summary>
				   ///   In projection details parameter GIS_INI_ELLIPSOID_CODE.
				   /// </summary>
				public const string GIS_INI_ELLIPSOID_CODE = "Ellipsoid.Code";

				/// <summary>
				   ///   In projection details parameter GIS_INI_ELLIPSOID_DESCRIPTION.
				   /// </summary>
				public const string GIS_INI_ELLIPSOID_DESCRIPTION = "Ellipsoid.Description";

				/// <summary>
				   ///   In projection details parameter GIS_INI_ELLIPSOID_SEMIMAJOR.
				   /// </summary>
				public const string GIS_INI_ELLIPSOID_SEMIMAJOR = "Ellipsoid.SemiMajor";

				/// <summary>
				   ///   In projection details parameter GIS_INI_ELLIPSOID_FLATTERING.
				   /// </summary>
				public const string GIS_INI_ELLIPSOID_FLATTERING = "Ellipsoid.Flattering";

				/// <summary>
				   ///   In projection details parameter GIS_INI_DATUM_CODE.
				   /// </summary>
				public const string GIS_INI_DATUM_CODE = "Datum.Code";

				/// <summary>
				   ///   In projection details parameter GIS_INI_DATUM_DESCRIPTION.
				   /// </summary>
				public const string GIS_INI_DATUM_DESCRIPTION = "Datum.Description";

				/// <summary>
				   ///   In projection details parameter GIS_INI_DATUM_ELLIPSOID.
				   /// </summary>
				public const string GIS_INI_DATUM_ELLIPSOID = "Datum.Ellipsoid";

				/// <summary>
				   ///   In projection details parameter GIS_INI_DATUM_DELTA_X.
				   /// </summary>
				public const string GIS_INI_DATUM_DELTA_X = "Datum.Delta.X";

				/// <summary>
				   ///   In projection details parameter GIS_INI_DATUM_DELTA_Y.
				   /// </summary>
				public const string GIS_INI_DATUM_DELTA_Y = "Datum.Delta.Y";

				/// <summary>
				   ///   In projection details parameter GIS_INI_DATUM_DELTA_Z.
				   /// </summary>
				public const string GIS_INI_DATUM_DELTA_Z = "Datum.Delta.Z";

				/// <summary>
				   ///   In projection details parameter GIS_INI_DATUM_SIGMA_X.
				   /// </summary>
				public const string GIS_INI_DATUM_SIGMA_X = "Datum.Sigma.X";

				/// <summary>
				   ///   In projection details parameter GIS_INI_DATUM_SIGMA_Y.
				   /// </summary>
				public const string GIS_INI_DATUM_SIGMA_Y = "Datum.Sigma.Y";

				/// <summary>
				   ///   In projection details parameter GIS_INI_DATUM_SIGMA_Z.
				   /// </summary>
				public const string GIS_INI_DATUM_SIGMA_Z = "Datum.Sigma.Z";

				/// <summary>
				   ///   In projection details parameter GIS_INI_DATUM_ROTATION_X.
				   /// </summary>
				public const string GIS_INI_DATUM_ROTATION_X = "Datum.Rotation.X";

				/// <summary>
				   ///   In projection details parameter GIS_INI_DATUM_ROTATION_Y.
				   /// </summary>
				public const string GIS_INI_DATUM_ROTATION_Y = "Datum.Rotation.Y";

				/// <summary>
				   ///   In projection details parameter GIS_INI_DATUM_ROTATION_Z.
				   /// </summary>
				public const string GIS_INI_DATUM_ROTATION_Z = "Datum.Rotation.Z";

				/// <summary>
				   ///   In projection details parameter GIS_INI_DATUM_VALIDITY_YMin.
				   /// </summary>
				public const string GIS_INI_DATUM_VALIDITY_YMin = "Datum.Validity.YMin";

				/// <summary>
				   ///   In projection details parameter GIS_INI_DATUM_VALIDITY_YMax.
				   /// </summary>
				public const string GIS_INI_DATUM_VALIDITY_YMax = "Datum.Validity.YMax";

				/// <summary>
				   ///   In projection details parameter GIS_INI_DATUM_VALIDITY_XMin.
				   /// </summary>
				public const string GIS_INI_DATUM_VALIDITY_XMin = "Datum.Validity.XMin";

				/// <summary>
				   ///   In projection details parameter GIS_INI_DATUM_VALIDITY_XMax.
				   /// </summary>
				public const string GIS_INI_DATUM_VALIDITY_XMax = "Datum.Validity.XMax";

				/// <summary>
				   ///   In projection details parameter GIS_INI_DATUM_SCALE.
				   /// </summary>
				public const string GIS_INI_DATUM_SCALE = "Datum.Scale";

				/// <summary>
				   ///   In projection details parameter GIS_INI_PROJECTION_CODE.
				   /// </summary>
				public const string GIS_INI_PROJECTION_CODE = "Projection.Code";

				/// <summary>
				   ///   In projection details parameter GIS_INI_PROJECTION_DATUM.
				   /// </summary>
				public const string GIS_INI_PROJECTION_DATUM = "Projection.Datum";

				/// <summary>
				   ///   In projection details parameter GIS_INI_PROJECTION_CENTRALMERIDIAN.
				   /// </summary>
				public const string GIS_INI_PROJECTION_CENTRALMERIDIAN = "Projection.CentralMeridian";

				/// <summary>
				   ///   In projection details parameter GIS_INI_PROJECTION_ORIGINLATITUDE.
				   /// </summary>
				public const string GIS_INI_PROJECTION_ORIGINLATITUDE = "Projection.OriginLatitude";

				/// <summary>
				   ///   In projection details parameter GIS_INI_PROJECTION_FALSEEASTING.
				   /// </summary>
				public const string GIS_INI_PROJECTION_FALSEEASTING = "Projection.FalseEasting";

				/// <summary>
				   ///   In projection details parameter GIS_INI_PROJECTION_FALSENORTHING.
				   /// </summary>
				public const string GIS_INI_PROJECTION_FALSENORTHING = "Projection.FalseNorthing";

				/// <summary>
				   ///   In projection details parameter GIS_INI_PROJECTION_STANDARDPARALELL_1.
				   /// </summary>
				public const string GIS_INI_PROJECTION_STANDARDPARALELL_1 = "Projection.StandardParalell_1";

				/// <summary>
				   ///   In projection details parameter GIS_INI_PROJECTION_STANDARDPARALELL_2.
				   /// </summary>
				public const string GIS_INI_PROJECTION_STANDARDPARALELL_2 = "Projection.StandardParalell_2";

				/// <summary>
				   ///   In projection details parameter GIS_INI_PROJECTION_ZONE.
				   /// </summary>
				public const string GIS_INI_PROJECTION_ZONE = "Projection.Zone";

				/// <summary>
				  ///   In projection details parameter GIS_INI_PROJECTION_SCALEFACTOR.
				  /// </summary>
				public const string GIS_INI_PROJECTION_SCALEFACTOR = "Projection.ScaleFactor";

				/// <summary>
				  ///   In projection details parameter GIS_INI_PROJECTION_LONGITUDEOFCENTER.
				  /// </summary>
				public const string GIS_INI_PROJECTION_LONGITUDEOFCENTER = "Projection.LongitudeOfCenter";

				/// <summary>
				  ///   In projection details parameter GIS_INI_PROJECTION_LATITUDEEOFCENTER.
				  /// </summary>
				public const string GIS_INI_PROJECTION_LATITUDEEOFCENTER = "Projection.LatitudeOfCenter";

				/// <summary>
				  ///   In projection details parameter GIS_INI_PROJECTION_AZIMUTH.
				  /// </summary>
				public const string GIS_INI_PROJECTION_AZIMUTH = "Projection.Azimuth";

				/// <summary>
				  ///   In projection details parameter GIS_INI_PROJECTION_LONGITUDEOFPOINT1.
				  /// </summary>
				public const string GIS_INI_PROJECTION_LONGITUDEOFPOINT1 = "Projection.LongitudeOfPoint_1";

				/// <summary>
				  ///   In projection details parameter GIS_INI_PROJECTION_LATITUDEOFPOINT1.
				  /// </summary>
				public const string GIS_INI_PROJECTION_LATITUDEOFPOINT1 = "Projection.LatitudeOfPoint_1";

				/// <summary>
				  ///   In projection details parameter GIS_INI_PROJECTION_LONGITUDEOFPOINT2.
				  /// </summary>
				public const string GIS_INI_PROJECTION_LONGITUDEOFPOINT2 = "Projection.LongitudeOfPoint_2";

				/// <summary>
				  ///   In projection details parameter GIS_INI_PROJECTION_LATITUDEOFPOINT2.
				  /// </summary>
				public const string GIS_INI_PROJECTION_LATITUDEOFPOINT2 = "Projection.LatitudeOfPoint_2";

				/// <summary>
				  ///   General parameter value RENDER.
				  /// </summary>
				public const string GIS_INI_PARAM_RENDER = "RENDER";


				/// <summary>
				  ///   General parameter value SINGLE.
				  /// </summary>
				public const string GIS_INI_PARAM_ALIGNMENT_SINGLE = "SINGLE";

				/// <summary>
				  ///   General parameter value LEFTJUSTIFY.
				  /// </summary>
				public const string GIS_INI_PARAM_ALIGNMENT_LEFTJUSTIFY = "LEFTJUSTIFY";

				/// <summary>
				  ///   General parameter value CENTER.
				  /// </summary>
				public const string GIS_INI_PARAM_ALIGNMENT_CENTER = "CENTER";

				/// <summary>
				  ///   General parameter value RIGHTJUSTIFY.
				  /// </summary>
				public const string GIS_INI_PARAM_ALIGNMENT_RIGHTJUSTIFY = "RIGHTJUSTIFY";

				/// <summary>
				  ///   General parameter value FOLLOW.
				  /// </summary>
				public const string GIS_INI_PARAM_ALIGNMENT_FOLLOW = "FOLLOW";

				/// <summary>
				  ///   General parameter value YES.
				  /// </summary>
				public const string GIS_INI_PARAM_BOOLEAN_YES = "YES";

				/// <summary>
				  ///   General parameter value NO.
				  /// </summary>
				public const string GIS_INI_PARAM_BOOLEAN_NO = "NO";

				/// <summary>
				  ///   General parameter value TRUE.
				  /// </summary>
				public const string GIS_INI_PARAM_BOOLEAN_TRUE = "TRUE";

				/// <summary>
				  ///   General parameter value FALSE.
				  /// </summary>
				public const string GIS_INI_PARAM_BOOLEAN_FALSE = "FALSE";

				/// <summary>
				  ///   General parameter value '1'.
				  /// </summary>
				public const char GIS_INI_PARAM_BOOLEAN_1 = '1';

				/// <summary>
				  ///   General parameter value '0'.
				  /// </summary>
				public const char GIS_INI_PARAM_BOOLEAN_0 = '0';

				/// <summary>
				  ///   General parameter value AQUA.
				  /// </summary>
				public const string GIS_INI_PARAM_COLOR_AQUA = "AQUA";

				/// <summary>
				  ///   General parameter value GRAY.
				  /// </summary>
				public const string GIS_INI_PARAM_COLOR_GRAY = "GRAY";

				/// <summary>
				  ///   General parameter value NAVY.
				  /// </summary>
				public const string GIS_INI_PARAM_COLOR_NAVY = "NAVY";

				/// <summary>
				  ///   General parameter value SILVER.
				  /// </summary>
				public const string GIS_INI_PARAM_COLOR_SILVER = "SILVER";

				/// <summary>
				  ///   General parameter value BLACK.
				  /// </summary>
				public const string GIS_INI_PARAM_COLOR_BLACK = "BLACK";

				/// <summary>
				  ///   General parameter value GREEN.
				  /// </summary>
				public const string GIS_INI_PARAM_COLOR_GREEN = "GREEN";

				/// <summary>
				  ///   General parameter value OLIVE.
				  /// </summary>
				public const string GIS_INI_PARAM_COLOR_OLIVE = "OLIVE";

				/// <summary>
				  ///   General parameter value TEAL.
				  /// </summary>
				public const string GIS_INI_PARAM_COLOR_TEAL = "TEAL";

				/// <summary>
				  ///   General parameter value BLUE.
				  /// </summary>
				public const string GIS_INI_PARAM_COLOR_BLUE = "BLUE";

				/// <summary>
				  ///   General parameter value LIME.
				  /// </summary>
				public const string GIS_INI_PARAM_COLOR_LIME = "LIME";

				/// <summary>
				  ///   General parameter value PURPLE.
				  /// </summary>
				public const string GIS_INI_PARAM_COLOR_PURPLE = "PURPLE";

				/// <summary>
				  ///   General parameter value WHITE.
				  /// </summary>
				public const string GIS_INI_PARAM_COLOR_WHITE = "WHITE";

				/// <summary>
				  ///   General parameter value FUCHSIA.
				  /// </summary>
				public const string GIS_INI_PARAM_COLOR_FUCHSIA = "FUCHSIA";

				/// <summary>
				  ///   General parameter value MAROON.
				  /// </summary>
				public const string GIS_INI_PARAM_COLOR_MAROON = "MAROON";

				/// <summary>
				  ///   General parameter value RED.
				  /// </summary>
				public const string GIS_INI_PARAM_COLOR_RED = "RED";

				/// <summary>
				  ///   General parameter value YELLOW.
				  /// </summary>
				public const string GIS_INI_PARAM_COLOR_YELLOW = "YELLOW";

				/// <summary>
				  ///   In parameter value PIE.
				  /// </summary>
				public const string GIS_INI_PARAM_CHART_PIE = "PIE";

				/// <summary>
				  ///   In parameter value BAR.
				  /// </summary>
				public const string GIS_INI_PARAM_CHART_BAR = "BAR";



				/// <summary>
				  ///   In parameter value OFF.
				  /// </summary>
				public const string GIS_INI_PARAM_DORMANT_OFF = "OFF";

				/// <summary>
				  ///   In parameter value STANDARD.
				  /// </summary>
				public const string GIS_INI_PARAM_DORMANT_STANDARD = "STANDARD";

				/// <summary>
				  ///   In parameter value AGRESSIVE.
				  /// </summary>
				public const string GIS_INI_PARAM_DORMANT_AGRESSIVE = "AGRESSIVE";


				/// <summary>
				  ///   General parameter value NORMAL.
				  /// </summary>
				public const string GIS_INI_PARAM_FONTSTYLE_NORMAL = "NORMAL";

				/// <summary>
				  ///   General parameter value BOLD.
				  /// </summary>
				public const string GIS_INI_PARAM_FONTSTYLE_BOLD = "BOLD";

				/// <summary>
				  ///   General parameter value ITALIC.
				  /// </summary>
				public const string GIS_INI_PARAM_FONTSTYLE_ITALIC = "ITALIC";

				/// <summary>
				  ///   General parameter value UNDERLINE.
				  /// </summary>
				public const string GIS_INI_PARAM_FONTSTYLE_UNDERLINE = "UNDERLINE";

				/// <summary>
				  ///   General parameter value STRIKEOUT.
				  /// </summary>
				public const string GIS_INI_PARAM_FONTSTYLE_STRIKEOUT = "STRIKEOUT";


				/// <summary>
				  ///   In parameter value BOX.
				  /// </summary>
				public const string GIS_INI_PARAM_MARKER_BOX = "BOX";

				/// <summary>
				  ///   In parameter value CIRCLE.
				  /// </summary>
				public const string GIS_INI_PARAM_MARKER_CIRCLE = "CIRCLE";

				/// <summary>
				  ///   In parameter value CROSS.
				  /// </summary>
				public const string GIS_INI_PARAM_MARKER_CROSS = "CROSS";

				/// <summary>
				  ///   In parameter value DIAGCROSS.
				  /// </summary>
				public const string GIS_INI_PARAM_MARKER_DIAGCROSS = "DIAGCROSS";

				/// <summary>
				  ///   In parameter value TRIANGLEUP.
				  /// </summary>
				public const string GIS_INI_PARAM_MARKER_TRIANGLEUP = "TRIANGLEUP";

				/// <summary>
				  ///   In parameter value TRIANGLEDOWN.
				  /// </summary>
				public const string GIS_INI_PARAM_MARKER_TRIANGLEDOWN = "TRIANGLEDOWN";

				/// <summary>
				  ///   In parameter value TRIANGLELEFT.
				  /// </summary>
				public const string GIS_INI_PARAM_MARKER_TRIANGLELEFT = "TRIANGLELEFT";

				/// <summary>
				  ///   In parameter value TRIANGLERIGHT.
				  /// </summary>
				public const string GIS_INI_PARAM_MARKER_TRIANGLERIGHT = "TRIANGLERIGHT";


				/// <summary>
				  ///   In parameter value SOLID.
				  /// </summary>
				public const string GIS_INI_PARAM_PATTERN_SOLID = "SOLID";

				/// <summary>
				  ///   In parameter value BDIAGONAL.
				  /// </summary>
				public const string GIS_INI_PARAM_PATTERN_BDIAGONAL = "BDIAGONAL";

				/// <summary>
				  ///   In parameter value FDIAGONAL.
				  /// </summary>
				public const string GIS_INI_PARAM_PATTERN_FDIAGONAL = "FDIAGONAL";

				/// <summary>
				  ///   In parameter value CROSS.
				  /// </summary>
				public const string GIS_INI_PARAM_PATTERN_CROSS = "CROSS";

				/// <summary>
				  ///   In parameter value DIAGCROSS.
				  /// </summary>
				public const string GIS_INI_PARAM_PATTERN_DIAGCROSS = "DIAGCROSS";

				/// <summary>
				  ///   In parameter value HORIZONTAL.
				  /// </summary>
				public const string GIS_INI_PARAM_PATTERN_HORIZONTAL = "HORIZONTAL";

				/// <summary>
				  ///   In parameter value VERTICAL.
				  /// </summary>
				public const string GIS_INI_PARAM_PATTERN_VERTICAL = "VERTICAL";

				/// <summary>
				  ///   In parameter value TRANSPARENT.
				  /// </summary>
				public const string GIS_INI_PARAM_PATTERN_TRANSPARENT = "TRANSPARENT";





				/// <summary>
				  ///   In parameter value SOLID.
				  /// </summary>
				public const string GIS_INI_PARAM_PEN_SOLID = "SOLID";

				/// <summary>
				  ///   In parameter value DASH.
				  /// </summary>
				public const string GIS_INI_PARAM_PEN_DASH = "DASH";

				/// <summary>
				  ///   In parameter value DOT.
				  /// </summary>
				public const string GIS_INI_PARAM_PEN_DOT = "DOT";

				/// <summary>
				  ///   In parameter value DASHDOT.
				  /// </summary>
				public const string GIS_INI_PARAM_PEN_DASHDOT = "DASHDOT";

				/// <summary>
				  ///   In parameter value DASHDOTDOT.
				  /// </summary>
				public const string GIS_INI_PARAM_PEN_DASHDOTDOT = "DASHDOTDOT";

				/// <summary>
				  ///   In parameter value CLEAR.
				  /// </summary>
				public const string GIS_INI_PARAM_PEN_CLEAR = "CLEAR";


				/// <summary>
				  ///   In parameter value UPLEFT.
				  /// </summary>
				public const string GIS_INI_PARAM_POSITION_UPLEFT = "UPLEFT";

				/// <summary>
				  ///   In parameter value UPCENTER.
				  /// </summary>
				public const string GIS_INI_PARAM_POSITION_UPCENTER = "UPCENTER";

				/// <summary>
				  ///   In parameter value UPRIGHT.
				  /// </summary>
				public const string GIS_INI_PARAM_POSITION_UPRIGHT = "UPRIGHT";

				/// <summary>
				  ///   In parameter value MIDDLELEFT.
				  /// </summary>
				public const string GIS_INI_PARAM_POSITION_MIDDLELEFT = "MIDDLELEFT";

				/// <summary>
				  ///   In parameter value MIDDLECENTER.
				  /// </summary>
				public const string GIS_INI_PARAM_POSITION_MIDDLECENTER = "MIDDLECENTER";

				/// <summary>
				  ///   In parameter value MIDDLERIGHT.
				  /// </summary>
				public const string GIS_INI_PARAM_POSITION_MIDDLERIGHT = "MIDDLERIGHT";

				/// <summary>
				  ///   In parameter value DOWNLEFT.
				  /// </summary>
				public const string GIS_INI_PARAM_POSITION_DOWNLEFT = "DOWNLEFT";

				/// <summary>
				  ///   In parameter value DOWNCENTER.
				  /// </summary>
				public const string GIS_INI_PARAM_POSITION_DOWNCENTER = "DOWNCENTER";

				/// <summary>
				  ///   In parameter value DOWNRIGHT.
				  /// </summary>
				public const string GIS_INI_PARAM_POSITION_DOWNRIGHT = "DOWNRIGHT";

				/// <summary>
				  ///   In parameter value ANY.
				  /// </summary>
				public const string GIS_INI_PARAM_POSITION_ANY = "ANY";

				/// <summary>
				  ///   In parameter value FLOW.
				  /// </summary>
				public const string GIS_INI_PARAM_POSITION_FLOW = "FLOW";


				/// <summary>
				  ///   In parameter value METER
				  /// </summary>
				public const string GIS_INI_PARAM_UNITS_METER = "METER";

				/// <summary>
				  ///   In parameter value KILOMETER
				  /// </summary>
				public const string GIS_INI_PARAM_UNITS_KILOMETER = "KILOMETER";

				/// <summary>
				  ///   In parameter value FOOT
				  /// </summary>
				public const string GIS_INI_PARAM_UNITS_FOOT = "FOOT";

				/// <summary>
				  ///   In parameter value FOOTUS
				  /// </summary>
				public const string GIS_INI_PARAM_UNITS_FOOTUS = "FOOTUS";

				/// <summary>
				  ///   In parameter value FOOTMODIFIEDAMERICAN
				  /// </summary>
				public const string GIS_INI_PARAM_UNITS_FOOTMODIFIEDAMERICAN = "FOOTMODIFIEDAMERICAN";

				/// <summary>
				  ///   In parameter value FOOTCLARKES
				  /// </summary>
				public const string GIS_INI_PARAM_UNITS_FOOTCLARKES = "FOOTCLARKES";

				/// <summary>
				  ///   In parameter value FOOTINDIAN
				  /// </summary>
				public const string GIS_INI_PARAM_UNITS_FOOTINDIAN = "FOOTINDIAN";

				/// <summary>
				  ///   In parameter value LINK
				  /// </summary>
				public const string GIS_INI_PARAM_UNITS_LINK = "LINK";

				/// <summary>
				  ///   In parameter value LINKBENOIT
				  /// </summary>
				public const string GIS_INI_PARAM_UNITS_LINKBENOIT = "LINKBENOIT";

				/// <summary>
				  ///   In parameter value LINKSERAS
				  /// </summary>
				public const string GIS_INI_PARAM_UNITS_LINKSERAS = "LINKSERAS";

				/// <summary>
				  ///   In parameter value CHAINBENOIT
				  /// </summary>
				public const string GIS_INI_PARAM_UNITS_CHAINBENOIT = "CHAINBENOIT";

				/// <summary>
				  ///   In parameter value CHAINSEARS
				  /// </summary>
				public const string GIS_INI_PARAM_UNITS_CHAINSEARS = "CHAINSEARS";

				/// <summary>
				  ///   In parameter value YARDINDIAN
				  /// </summary>
				public const string GIS_INI_PARAM_UNITS_YARDINDIAN = "YARDINDIAN";

				/// <summary>
				  ///   In parameter value YARDSEARS
				  /// </summary>
				public const string GIS_INI_PARAM_UNITS_YARDSEARS = "YARDSEARS";

				/// <summary>
				  ///   In parameter value FATHOM
				  /// </summary>
				public const string GIS_INI_PARAM_UNITS_FATHOM = "FATHOM";

				/// <summary>
				  ///   In parameter value MILENAUTICAL
				  /// </summary>
				public const string GIS_INI_PARAM_UNITS_MILENAUTICAL = "MILENAUTICAL";

				/// <summary>
				  ///   In parameter value RADIAN
				  /// </summary>
				public const string GIS_INI_PARAM_UNITS_RADIAN = "RADIAN";

				/// <summary>
				  ///   In parameter value DEGREEDECIMAL
				  /// </summary>
				public const string GIS_INI_PARAM_UNITS_DEGREEDECIMAL = "DEGREEDECIMAL";

				/// <summary>
				  ///   In parameter value MINUTEDECIMAL
				  /// </summary>
				public const string GIS_INI_PARAM_UNITS_MINUTEDECIMAL = "MINUTEDECIMAL";

				/// <summary>
				  ///   In parameter value SECONDDECIMAL
				  /// </summary>
				public const string GIS_INI_PARAM_UNITS_SECONDDECIMAL = "SECONDDECIMAL";

				/// <summary>
				  ///   In parameter value GON
				  /// </summary>
				public const string GIS_INI_PARAM_UNITS_GON = "GON";

				/// <summary>
				  ///   In parameter value GRAD
				  /// </summary>
				public const string GIS_INI_PARAM_UNITS_GRAD = "GRAD";

				/// <summary>
				  ///   In symbol parameter GIS_INI_SYMBOL_HEADER.
				  /// </summary>
				public const string GIS_INI_SYMBOL_HEADER = "LorlaRel Symbol";

				/// <summary>
				  ///   In symbol parameter GIS_INI_SYMBOL_CENTERX.
				  /// </summary>
				public const string GIS_INI_SYMBOL_CENTERX = "Center.X";

				/// <summary>
				  ///   In symbol parameter GIS_INI_SYMBOL_CENTERY.
				  /// </summary>
				public const string GIS_INI_SYMBOL_CENTERY = "Center.Y";

				/// <summary>
				  /// In parameter VisibleExtent.
				  /// </summary>
				public const string GIS_INI_VISIBLEEXTENT_XMIN = "VisibleExtent.XMin";
				/// <summary>
				/// In parameter VisibleExtent
				/// </summary>
				public const string GIS_INI_VISIBLEEXTENT_XMAX = "VisibleExtent.XMax";
				/// <summary>
				/// In parameter VisibleExtent
				/// </summary>
				public const string GIS_INI_VISIBLEEXTENT_YMIN = "VisibleExtent.YMin";
				/// <summary>
				  /// In parameter VisibleExtent
				/// </summary>
				public const string GIS_INI_VISIBLEEXTENT_YMAX = "VisibleExtent.YMax";

				/// <summary>
				  ///   In print template parameter GIS_TPL_GENERAL_HEADER.
				  /// </summary>
				public const string GIS_TPL_GENERAL_HEADER = "LorlaRel PrintTemplate";

				/// <summary>
				  ///   In print template parameter GIS_TPL_PAGESIZE.
				  /// </summary>
				public const string GIS_TPL_PAGESIZE = "PAGESIZE";

				/// <summary>
				  ///   In print template parameter GIS_TPL_GRAPHIC.
				  /// </summary>
				public const string GIS_TPL_GRAPHIC = "GRAPHIC%d";

				/// <summary>
				  ///   In print template parameter GIS_TPL_TEXT.
				  /// </summary>
				public const string GIS_TPL_TEXT = "TEXT%d";

				/// <summary>
				  ///   In print template parameter GIS_TPL_BOX.
				  /// </summary>
				public const string GIS_TPL_BOX = "BOX%d";

				/// <summary>
				  ///   In print template parameter GIS_TPL_FRAME.
				  /// </summary>
				public const string GIS_TPL_FRAME = "FRAME%d";

				/// <summary>
				  ///   In print template parameter GIS_TPL_MAP.
				  /// </summary>
				public const string GIS_TPL_MAP = "MAP%d";

				/// <summary>
				  ///   In print template parameter GIS_TPL_LEGEND.
				  /// </summary>
				public const string GIS_TPL_LEGEND = "LEGEND%d";

				/// <summary>
				  ///   In print template parameter GIS_TPL_SCALE.
				  /// </summary>
				public const string GIS_TPL_SCALE = "SCALE%d";


				/// <summary>
				  ///   SQL dialect name MsJet.
				  /// </summary>
				public const string GIS_SQL_DIALECT_NAME_MSJET = "MSJET";

				/// <summary>
				  ///   SQL dialect name MsSql.
				  /// </summary>
				public const string GIS_SQL_DIALECT_NAME_MSSQL = "MSSQL";

				/// <summary>
				  ///   SQL dialect name Interbase.
				  /// </summary>
				public const string GIS_SQL_DIALECT_NAME_INTERBASE = "INTERBASE";

				/// <summary>
				  ///   SQL dialect name MySql.
				  /// </summary>
				public const string GIS_SQL_DIALECT_NAME_MYSQL = "MYSQL";

				/// <summary>
				  ///   SQL dialect name Db2.
				  /// </summary>
				public const string GIS_SQL_DIALECT_NAME_DB2 = "DB2";

				/// <summary>
				  ///   SQL dialect name Sybase.
				  /// </summary>
				public const string GIS_SQL_DIALECT_NAME_SYBASE = "SYBASE";

				/// <summary>
				  ///   SQL dialect name Oracle.
				  /// </summary>
				public const string GIS_SQL_DIALECT_NAME_ORACLE = "ORACLE";

				/// <summary>
				  ///   SQL dialect name Progress.
				  /// </summary>
				public const string GIS_SQL_DIALECT_NAME_PROGRESS = "PROGRESS";

				/// <summary>
				  ///   SQL dialect name Informix.
				  /// </summary>
				public const string GIS_SQL_DIALECT_NAME_INFORMIX = "INFORMIX";

				/// <summary>
				  ///   SQL dialect name Advantage.
				  /// </summary>
				public const string GIS_SQL_DIALECT_NAME_ADVANTAGE = "ADVANTAGE";

				/// <summary>
				  ///   SQL dialect name SapDB.
				  /// </summary>
				public const string GIS_SQL_DIALECT_NAME_SAPDB = "SAPDB";

				/// <summary>
				  ///   SQL dialect name PostgreSql.
				  /// </summary>
				public const string GIS_SQL_DIALECT_NAME_POSTGRESQL = "POSTGRESQL";

				/// <summary>
				  ///   SQL dialect name FlashFiler.
				  /// </summary>
				public const string GIS_SQL_DIALECT_NAME_FLASHFILER = "FLASHFILER";

				/// <summary>
				  ///   SQL dialect name NexusDB.
				  /// </summary>
				public const string GIS_SQL_DIALECT_NAME_NEXUSDB = "NEXUSDB";

				/// <summary>
				  ///   SQL dialect parameter ENGINE.
				  /// </summary>
				public const string GIS_SQL_PARAMS_ENGINE = "ENGINE";

				/// <summary>
				  ///   SQL dialect parameter ENGINEOPTIONS.
				  /// </summary>
				public const string GIS_SQL_PARAMS_ENGINEOPTIONS = "ENGINEOPTIONS";

				/// <summary>
				  ///   SQL dialect for MsJet
				  /// </summary>
				public const string GIS_SQL_DIALECT_MSJET = "ENGINE=MSJET\r\n"
													+ "ALTER=ALTER COLUMN\r\n"
													+ "VARCHAR_LEN=\r\n"
													+ "VARCHAR(2048)=MEMO\r\n"
													+ "BIGINT=DOUBLE\r\n"
													+ "LOGICAL=CHAR(1)\r\n"
													+ "BLOB=LONGBINARY\r\n"
													+ "AS=AS\r\n"
													+ "DESC_IB=\r\n"
													+ "MAX_NAMELENGTH=32\r\n"
													+ "QUOTE LEFT=[\r\n"
													+ "QUOTE RIGHT=]\r\n"
													+ "ENGINEOPTIONS=0";

				/// <summary>
				  ///   SQL dialect for MsSql
				  /// </summary>
				public const string GIS_SQL_DIALECT_MSSQL = "ENGINE=MSSQL\r\n"
													+ "ALTER=ALTER COLUMN\r\n"
													+ "VARCHAR_LEN=\r\n"
													+ "VARCHAR=NVARCHAR\r\n"
													+ "BLOB=IMAGE\r\n"
													+ "BYTE=SMALLINT\r\n"
													+ "DOUBLE=DOUBLE PRECISION\r\n"
													+ "DATE=DATETIME\r\n"
													+ "LOGICAL=CHAR(1)\r\n"
													+ "AS=AS\r\n"
													+ "COUNTER=INTEGER IDENTITY(1,1)\r\n"
													+ "DESC_IB=\r\n"
													+ "MAX_NAMELENGTH=32\r\n"
													+ "QUOTE LEFT=[\r\n"
													+ "QUOTE RIGHT=]\r\n"
													+ "ENGINEOPTIONS=0";

				/// <summary>
				  ///   SQL dialect for Interbase
				  /// </summary>
				public const string GIS_SQL_DIALECT_INTERBASE = "ENGINE=INTERBASE\r\n"
													+ "VARCHAR_LEN=\r\n"
													+ "BIGINT=DOUBLE PRECISION\r\n"
													+ "DOUBLE=DOUBLE PRECISION\r\n"
													+ "LOGICAL=CHAR(1)\r\n"
													+ "AS= \r\n"
													+ "DESC_IB=DESC\r\n"
													+ "DESC=\r\n"
													+ "MAX_NAMELENGTH=32\r\n"
													+ "DROP COLUMN=DROP\r\n"
													+ "QUOTE LEFT=\"\r\n"
													+ "QUOTE RIGHT=\"\r\n"
													+ "ENGINEOPTIONS=4";

				/// <summary>
				  ///   SQL dialect for MySql
				  /// </summary>
				public const string GIS_SQL_DIALECT_MYSQL = "ENGINE=MYSQL\r\n"
													+ "VARCHAR_LEN=\r\n"
													+ "DOUBLE=DOUBLE PRECISION\r\n"
													+ "BLOB=MEDIUMBLOB\r\n"
													+ "LOGICAL=CHAR(1)\r\n"
													+ "AS= \r\n"
													+ "DESC_IB=\r\n"
													+ "MAX_NAMELENGTH=32\r\n"
													+ "QUOTE LEFT=`\r\n"
													+ "QUOTE RIGHT=`\r\n"
													+ "ENGINEOPTIONS=0";

				/// <summary>
				  ///   SQL dialect for Db2
				  /// </summary>
				public const string GIS_SQL_DIALECT_DB2 = "ENGINE=DB2\r\n"
													+ "dorreFenLayerSQL=dorreFen\r\n"
													+ "dorreFenPixelStore=ttkGISPS\r\n"
													+ "dorreFenPixelStore2=ttkGISPS2\r\n"
													+ "_IDX_=_\r\n"
													+ "VARCHAR_LEN=SET DATA TYPE\r\n"
													+ "LOGICAL=CHAR(1)\r\n"
													+ "BLOB=BLOB(50 K)\r\n"
													+ "AS= \r\n"
													+ "DESC_IB=\r\n"
													+ "QUOTE LEFT=\"\r\n"
													+ "QUOTE RIGHT=\"\r\n"
													+ "MAX_NAMELENGTH=18\r\n"
													+ "ENGINEOPTIONS=0";

				/// <summary>
				  ///   SQL dialect for Oracle
				  /// </summary>
				public const string GIS_SQL_DIALECT_ORACLE = "ENGINE=ORACLE\r\n"
													+ "VARCHAR_LEN=\r\n"
													+ "INTEGER=NUMERIC(9,0)\r\n"
													+ "BIGINT=NUMERIC(18,0)\r\n"
													+ "DOUBLE=DOUBLE PRECISION\r\n"
													+ "LOGICAL=CHAR(1)\r\n"
													+ "UID=FUID\r\n"
													+ ":WKB_GEOMETRY=empty_blob()\r\n"
													+ ":GEOMETRY=empty_blob()\r\n"
													+ ":CELL=empty_blob()\r\n"
													+ "AS= \r\n"
													+ "DESC_IB=\r\n"
													+ "DESC=\r\n"
													+ "MAX_NAMELENGTH=32\r\n"
													+ "QUOTE LEFT=\"\r\n"
													+ "QUOTE RIGHT=\"\r\n"
													+ "ENGINEOPTIONS=1";

				/// <summary>
				   ///   SQL dialect for Advantage
				   /// </summary>
				public const string GIS_SQL_DIALECT_ADVANTAGE = "ENGINE=ADVANTAGE\r\n"
													+ "VARCHAR_LEN=\r\n"
													+ "SMALLINT=INTEGER\r\n"
													+ "LOGICAL=CHAR(1)\r\n"
													+ "UID=FUID\r\n"
													+ "AS= \r\n"
													+ "DESC_IB=\r\n"
													+ "MAX_NAMELENGTH=32\r\n"
													+ "QUOTE LEFT=\"\r\n"
													+ "QUOTE RIGHT=\"\r\n"
													+ "ENGINEOPTIONS=0";

				/// <summary>
				   ///   SQL dialect for SapDB
				   /// </summary>
				public const string GIS_SQL_DIALECT_SAPDB = "ENGINE=SAPDB\r\n"
													+ "BLOB=LONG BYTE\r\n"
													+ "VARCHAR_LEN=\r\n"
													+ "DOUBLE=FLOAT(38)\r\n"
													+ "LOGICAL=CHAR(1)\r\n"
													+ "UID=FUID\r\n"
													+ "AS= \r\n"
													+ "DESC_IB=\r\n"
													+ "MAX_NAMELENGTH=32\r\n"
													+ "QUOTE LEFT=\"\r\n"
													+ "QUOTE RIGHT=\"\r\n"
													+ "ENGINEOPTIONS=0";

				/// <summary>
				   ///   SQL dialect for PostgreSql
				   /// </summary>
				public const string GIS_SQL_DIALECT_POSTGRESQL = "ENGINE=POSTGRESQL\r\n"
													+ "VARCHAR_LEN=\r\n"
													+ "BLOB=BYTEA\r\n"
													+ "DOUBLE=DOUBLE PRECISION\r\n"
													+ "DATE=TIMESTAMP\r\n"
													+ "LOGICAL=CHAR(1)\r\n"
													+ "AS=AS\r\n"
													+ "DESC_IB=\r\n"
													+ "DESC=\r\n"
													+ "XMIN=_XMIN\r\n"
													+ "XMAX=_XMAX\r\n"
													+ "YMIN=_YMIN\r\n"
													+ "YMAX=_YMAX\r\n"
													+ "QUOTE LEFT=\"\r\n"
													+ "QUOTE RIGHT=\"\r\n"
													+ "MAX_NAMELENGTH=63\r\n"
													+ "ENGINEOPTIONS=0";

				/// <summary>
				  ///   Service security key WPPDF.
				  /// </summary>
				public const string GIS_KEY_WPPDF = "WPPDF";
				/// <summary>
				///   Service security key MRSID.
				/// </summary>
				public const string GIS_KEY_MRSID = "MRSID";
				/// <summary>
				///   Service security key SDO.
				/// </summary>
				public const string GIS_KEY_SDO = "SDO";

				/// <summary>
				  ///   Service security key USER.
				  /// </summary>
				public const string GIS_KEY_USER = "USER";

				/// <summary>
				  ///   Service security key PASS.
				  /// </summary>
				public const string GIS_KEY_PASS = "PASS";


				/// <summary>
				/// This is a reserved marker for busy handling, not user-facing text. The leading
				/// dollar sign keeps it apart from the localized GIS_RS_BUSY_ texts below. Keep the
				/// prefix if the value is renamed, so it cannot be mistaken for ordinary text.
				/// </summary>
				public const string GIS_BUSY_NOEVENTS = "$NOEVENTS";

				/// <summary>
				/// This is a second reserved busy marker with the same dollar-sign prefix as
				/// GIS_BUSY_NOEVENTS. The two values must stay different from each other.
				/// </summary>
				public const string GIS_BUSY_NOHOURGLASS = "$NOHOURGLASS";


				/// <summary>
				/// These GIS_RS_ fields are plain static strings, not constants, so they start as
				/// null and stay null until something assigns them. Any code that formats or shows
				/// one before that assignment gets null, not an empty text. Because they are not
				/// readonly, a later assignment changes the text for every reader in the process.
				/// </summary>
				public static string GIS_RS_CHARSET;
				public static string GIS_RS_NOT_IMPLEMENTED;
				public static string GIS_RS_SHOULD_NOT_BE_CALLED;
				public static string GIS_RS_BTN_OK;
				public static string GIS_RS_BTN_APPLY;
				public static string GIS_RS_BTN_CANCEL;
				public static string GIS_RS_BTN_RESET;
				public static string GIS_RS_BTN_SELECT;
				public static string GIS_RS_BTN_WIZARD;
				public static string GIS_RS_BTN_NEXT;
				public static string GIS_RS_BTN_PREVIOUS;
				public static string GIS_RS_BTN_HELP;

				/// <summary>
				/// These error texts have no value of their own here. Callers that build messages
				/// from them must cope with null when no localization has been loaded.
				/// </summary>
				public static string GIS_RS_ERR_UNIMPLEMENTED;
				public static string GIS_RS_ERR_UNTESTED;
				/// <summary>
				/// This is the message slot for bad INI parameters, kept apart from the GIS_INI_
				/// key names above. Those keys are constants, while this text is assigned at run
				/// time.
				/// </summary>
				public static string GIS_RS_ERR_INI_PARAMS;
				public static string GIS_RS_ERR_ABSTRACT_CLASS;
				public static string GIS_RS_ERR_ABSTRACT_METHOD;
				public static string GIS_RS_ERR_BAD_CALL;
				public static string GIS_RS_ERR_NOTLICENSED;
				public static string GIS_RS_ERR_WRONGSHAPE;
				public static string GIS_RS_ERR_WRONGFIELD;
				public static string GIS_RS_ERR_SQLQUERY;
				public static string GIS_RS_ERR_FILEMAPPING;
				public static string GIS_RS_ERR_FILEREAD;
				public static string GIS_RS_ERR_FILEWRITE;
				public static string GIS_RS_ERR_FILEEXIST;
				public static string GIS_RS_ERR_FILEBADFORMAT;
				public static string GIS_RS_ERR_FILENEWERVERSION;
				public static string GIS_RS_ERR_FILEEXTENSION;
				public static string GIS_RS_ERR_FILEPASSWORD;
				public static string GIS_RS_ERR_GEOMETRY;
				public static string GIS_RS_ERR_FIELDEXIST;
				public static string GIS_RS_ERR_FIELDNOEXIST;
				public static string GIS_RS_ERR_FIELDREADONLY;
				public static string GIS_RS_ERR_NOEDITABLE;
				public static string GIS_RS_ERR_WRONGFLOAT;
				public static string GIS_RS_ERR_WRONGBOOLEAN;
				public static string GIS_RS_ERR_WRONGDATE;
				public static string GIS_RS_ERR_LAYEREXIST;
				public static string GIS_RS_ERR_LAYERNOEXIST;
				public static string GIS_RS_ERR_LAYERBADEXTENT;
				public static string GIS_RS_ERR_LAYERMISSED;
				public static string GIS_RS_ERR_LAYERBADFORMAT;
				public static string GIS_RS_ERR_LAYERSQLERROR;
				public static string GIS_RS_ERR_TXTFILESTRUCT;
				public static string GIS_RS_ERR_E00ENTRY;
				public static string GIS_RS_ERR_ADOJOIN;
				public static string GIS_RS_ERR_BADPARAM;
				public static string GIS_RS_ERR_BADPIXELFORMAT;
				public static string GIS_RS_ERR_IMAGETOBIG;
				public static string GIS_RS_ERR_UNSUPPORTEDWKB;
				public static string GIS_RS_ERR_UNSUPPORTEDWKT;
				public static string GIS_RS_ERR_UNSUPPORTEDGDO;
				public static string GIS_RS_ERR_UNSUPPORTEDFEATURE;
				/// <summary>
				/// This is the message slot for an unsupported SQL dialect. The dialect names it
				/// relates to are the GIS_SQL_DIALECT_NAME_ constants above.
				/// </summary>
				public static string GIS_RS_ERR_UNSUPPORTEDDIALECT;
				public static string GIS_RS_ERR_TOPOLOGY_CANTBEFIXED;
				public static string GIS_RS_ERR_TOPOLOGY_EMPTYAFTERFIX;
				public static string GIS_RS_ERR_PIXELSTORE_WRONGSOURCE;
				public static string GIS_RS_ERR_SERVER_WRONGURL;
				public static string GIS_RS_ERR_SERVER_ERROR;
				public static string GIS_RS_ERR_SERVER_TIMEOUT;
				public static string GIS_RS_ERR_ELLIPSOID_NOEXIST;
				public static string GIS_RS_ERR_LATITUDE_INVALID;
				public static string GIS_RS_ERR_LONGITUDE_INVALID;
				public static string GIS_RS_ERR_EASTING_INVALID;
				public static string GIS_RS_ERR_NORTHING_INVALID;
				public static string GIS_RS_ERR_COORIDINATE_INVALID;
				public static string GIS_RS_ERR_ORIGINLATITUDE_INVALID;
				public static string GIS_RS_ERR_CENTRALMERIDIAN_INVALID;
				public static string GIS_RS_ERR_STANDARDPARALELL_INVALID;
				public static string GIS_RS_ERR_LATITUDEPOINT12_INVALID;
				public static string GIS_RS_ERR_ZONE_INVALID;
				public static string GIS_RS_ERR_ZONE_OVERRIDEERROR;
				public static string GIS_RS_ERR_COORDINATES_INVALID;
				public static string GIS_RS_ERR_PRJ_NOTSOLVABELE;
				public static string GIS_RS_ERR_PRJ_DISTORTED;
				public static string GIS_RS_ERR_LATITUDE_FIXED;
				public static string GIS_RS_ERR_LONGITUDE_FIXED;
				public static string GIS_RS_ERR_NORTHING_FIXED;
				public static string GIS_RS_ERR_EASTING_FIXED;
				public static string GIS_RS_ERR_ORIGINLATITUDE_FIXED;
				public static string GIS_RS_ERR_CENTRALMERIDIAN_FIXED;
				public static string GIS_RS_ERR_STANDARDPARALLEL_1_FIXED;
				public static string GIS_RS_ERR_STANDARDPARALLEL_2_FIXED;
				public static string GIS_RS_ERR_SCALEFACTOR_FIXED;

				/// <summary>
				/// These slots hold file-dialog filter captions. Like the rest of this group, they
				/// are null until assigned.
				/// </summary>
				public static string GIS_RS_GENERAL_ALLFILES;
				public static string GIS_RS_GENERAL_COMMONFILES;
				public static string GIS_RS_GENERAL_ALLSUPPORTED;
				public static string GIS_RS_GENERAL_ALLPROJECT;
				public static string GIS_RS_GENERAL_ALLVECTOR;
				public static string GIS_RS_GENERAL_ALLGRID;
				public static string GIS_RS_GENERAL_ALLPIXEL;
				/// <summary>
				/// This is the default layer name slot. It is null until assigned, so code that
				/// takes it as a name gets null, not an empty name.
				/// </summary>
				public static string GIS_RS_GENERAL_DEFAULT_LAYERNAME;

				/// <summary>
				/// These slots hold captions for the legend dialogs. PRM, TAB, PAG and SEC group
				/// them by where the text appears.
				/// </summary>
				public static string GIS_RS_LEGEND_NONE;
				public static string GIS_RS_LEGEND_DLGVECTOR;
				public static string GIS_RS_LEGEND_DLGPIXEL;
				public static string GIS_RS_LEGEND_SEC_VISIBLE;
				public static string GIS_RS_LEGEND_SEC_HIDDEN;
				public static string GIS_RS_LEGEND_SEC_SCALE;
				public static string GIS_RS_LEGEND_SEC_QUERY;
				public static string GIS_RS_LEGEND_SEC_RENDERER;
				public static string GIS_RS_LEGEND_PAG_LAYER;
				public static string GIS_RS_LEGEND_PAG_SECTION;
				public static string GIS_RS_LEGEND_PAG_RENDERER;
				public static string GIS_RS_LEGEND_PAG_LINE;
				public static string GIS_RS_LEGEND_PAG_AREA;
				public static string GIS_RS_LEGEND_PAG_MARKER;
				public static string GIS_RS_LEGEND_PAG_LABEL;
				public static string GIS_RS_LEGEND_PAG_CHART;
				public static string GIS_RS_LEGEND_PAG_PIXEL;
				public static string GIS_RS_LEGEND_PAG_GRID;
				public static string GIS_RS_LEGEND_TAB_PARAMS;
				public static string GIS_RS_LEGEND_TAB_INFO;
				public static string GIS_RS_LEGEND_TAB_FIRST;
				public static string GIS_RS_LEGEND_TAB_SECOND;
				public static string GIS_RS_LEGEND_TAB_LINE;
				public static string GIS_RS_LEGEND_TAB_AREA;
				public static string GIS_RS_LEGEND_TAB_OUTLINE;
				public static string GIS_RS_LEGEND_TAB_MARKER;
				public static string GIS_RS_LEGEND_TAB_LABEL;
				public static string GIS_RS_LEGEND_TAB_POSITION;
				public static string GIS_RS_LEGEND_TAB_SMART;
				public static string GIS_RS_LEGEND_TAB_CHART;
				/// <summary>
				/// The digits in this name and in VALUES58 are part of the name. Keep them as they
				/// stand.
				/// </summary>
				public static string GIS_RS_LEGEND_TAB_VALUES14;
				public static string GIS_RS_LEGEND_TAB_VALUES58;
				public static string GIS_RS_LEGEND_PRM_VISIBLE;
				public static string GIS_RS_LEGEND_PRM_PATH;
				public static string GIS_RS_LEGEND_PRM_NAME;
				public static string GIS_RS_LEGEND_PRM_CAPTION;
				public static string GIS_RS_LEGEND_PRM_PROJECTION;
				public static string GIS_RS_LEGEND_PRM_SELECT;
				public static string GIS_RS_LEGEND_PRM_CACHEDPAINT;
				public static string GIS_RS_LEGEND_PRM_INCREMENTALPAINT;
				public static string GIS_RS_LEGEND_PRM_LABELSONTOP;
				public static string GIS_RS_LEGEND_PRM_MINSCALE;
				public static string GIS_RS_LEGEND_PRM_SCALE_CURRENT;
				public static string GIS_RS_LEGEND_PRM_MAXSCALE;
				public static string GIS_RS_LEGEND_PRM_TRANSPARENCY;
				public static string GIS_RS_LEGEND_PRM_ADDITION;

				public static string GIS_RS_LEGEND_PRM_INFO;
				public static string GIS_RS_LEGEND_PRM_COMMENTS;
				public static string GIS_RS_LEGEND_PRM_CODEPAGE;
				public static string GIS_RS_LEGEND_PRM_OUTCODEPAGE;
				public static string GIS_RS_LEGEND_PRM_IGNORESHAPEPARAMS;

				public static string GIS_RS_LEGEND_PRM_QUERY;
				public static string GIS_RS_LEGEND_PRM_LEGEND;
				public static string GIS_RS_LEGEND_PRM_ZONES;
				public static string GIS_RS_LEGEND_PRM_MINVAL;
				public static string GIS_RS_LEGEND_PRM_MAXVAL;
				public static string GIS_RS_LEGEND_PRM_STARTCOLOR;
				public static string GIS_RS_LEGEND_PRM_ENDCOLOR;
				public static string GIS_RS_LEGEND_PRM_DEFAULTCOLOR;
				public static string GIS_RS_LEGEND_PRM_STARTSIZE;
				public static string GIS_RS_LEGEND_PRM_ENDSIZE;
				public static string GIS_RS_LEGEND_PRM_DEFAULTSIZE;
				public static string GIS_RS_LEGEND_PRM_EXPRESSION;
				public static string GIS_RS_LEGEND_PRM_ROUND;

				public static string GIS_RS_LEGEND_PRM_STYLE;
				public static string GIS_RS_LEGEND_PRM_WIDTH;
				public static string GIS_RS_LEGEND_PRM_HEIGHT;
				public static string GIS_RS_LEGEND_PRM_USERENDERER;
				public static string GIS_RS_LEGEND_PRM_COLOR;
				public static string GIS_RS_LEGEND_PRM_BITMAP;
				public static string GIS_RS_LEGEND_PRM_PATTERN;
				public static string GIS_RS_LEGEND_PRM_SYMBOL;
				public static string GIS_RS_LEGEND_PRM_SYMBOLGAP;
				public static string GIS_RS_LEGEND_PRM_SYMBOLROTATE;
				public static string GIS_RS_LEGEND_PRM_SYMBOLSIZE;
				public static string GIS_RS_LEGEND_PRM_SIZE;
				public static string GIS_RS_LEGEND_PRM_FIELD;
				public static string GIS_RS_LEGEND_PRM_VALUE;
				public static string GIS_RS_LEGEND_PRM_FONT;
				public static string GIS_RS_LEGEND_PRM_POSITION;
				public static string GIS_RS_LEGEND_PRM_FLOW;
				public static string GIS_RS_LEGEND_PRM_ALIGNMENT;
				public static string GIS_RS_LEGEND_PRM_SINGLELINE;
				public static string GIS_RS_LEGEND_PRM_LEFTJUSTIFY;
				public static string GIS_RS_LEGEND_PRM_CENTER;
				public static string GIS_RS_LEGEND_PRM_RIGHTJUSTIFY;
				public static string GIS_RS_LEGEND_PRM_FOLLOW;
				public static string GIS_RS_LEGEND_PRM_AVOIDOVERLAP;
				public static string GIS_RS_LEGEND_PRM_AVOIDDUPLICATES;
				public static string GIS_RS_LEGEND_PRM_MINIMUM;
				public static string GIS_RS_LEGEND_PRM_MAXIMUM;
				public static string GIS_RS_LEGEND_PRM_MIN;
				public static string GIS_RS_LEGEND_PRM_MAX;
				public static string GIS_RS_LEGEND_PRM_VALUES;
				public static string GIS_RS_LEGEND_PRM_LEGENDS;

				public static string GIS_RS_LEGEND_PRM_RED;
				public static string GIS_RS_LEGEND_PRM_GREEN;
				public static string GIS_RS_LEGEND_PRM_BLUE;
				public static string GIS_RS_LEGEND_PRM_BRIGHTNESS;
				public static string GIS_RS_LEGEND_PRM_CONTRAST;
				public static string GIS_RS_LEGEND_PRM_INVERSION;
				public static string GIS_RS_LEGEND_PRM_GRAYSCALE;
				public static string GIS_RS_LEGEND_PRM_HISTOGRAM;
				public static string GIS_RS_LEGEND_PRM_INCLUDEINLEGEND;
				public static string GIS_RS_LEGEND_PRM_SHADOW;

				/// <summary>
				/// These slots hold font, bitmap and symbol dialog captions. They are assigned
				/// along with the other GIS_RS_ texts.
				/// </summary>
				public static string GIS_RS_LEGEND_DLGFONT;
				public static string GIS_RS_LEGEND_DLGFONT_LBLFONTS;
				public static string GIS_RS_LEGEND_DLGFONT_LBLCHARS;
				public static string GIS_RS_LEGEND_DLGFONT_GRPSTYLES;
				public static string GIS_RS_LEGEND_DLGFONT_CHKBOLD;
				public static string GIS_RS_LEGEND_DLGFONT_CHKITALIC;
				public static string GIS_RS_LEGEND_DLGFONT_CHKUNDELINE;
				public static string GIS_RS_LEGEND_DLGFONT_STRIKEOUT;
				public static string GIS_RS_LEGEND_DLGBITMAP;
				public static string GIS_RS_LEGEND_DLGBITMAP_FILTER;
				public static string GIS_RS_LEGEND_DLGSYMBOL;
				public static string GIS_RS_LEGEND_DLGSYMBOL_TRANSPARENT;
				public static string GIS_RS_LEGEND_DLGSYMBOL_FONT;
				public static string GIS_RS_LEGEND_DLGSYMBOL_FILE;
				public static string GIS_RS_LEGEND_DLGSYMBOL_FILTER;

				/// <summary>
				/// These slots hold captions for the legend wizard. Each field is independent, so
				/// assigning one does not fill the others.
				/// </summary>
				public static string GIS_RS_LEGEND_WIZARD_RENDER;
				public static string GIS_RS_LEGEND_WIZARD_GRID;
				public static string GIS_RS_LEGEND_WIZARD_VALLIMIT;
				public static string GIS_RS_LEGEND_WIZARD_RECLIMIT;
				public static string GIS_RS_LEGEND_WIZARD_FORMULA;
				public static string GIS_RS_LEGEND_WIZARD_RDBMARKER;
				public static string GIS_RS_LEGEND_WIZARD_RDBLINE;
				public static string GIS_RS_LEGEND_WIZARD_RDBAREA;
				public static string GIS_RS_LEGEND_WIZARD_RDBUNIQUE;
				public static string GIS_RS_LEGEND_WIZARD_RDBCONTINOUS;
				public static string GIS_RS_LEGEND_WIZARD_LBLUNIQUE;
				public static string GIS_RS_LEGEND_WIZARD_LBLMIN;
				public static string GIS_RS_LEGEND_WIZARD_LBLMAX;
				public static string GIS_RS_LEGEND_WIZARD_LBLSTEP;
				public static string GIS_RS_LEGEND_WIZARD_LBLLEGSTEP;
				public static string GIS_RS_LEGEND_WIZARD_CHKAVG;
				public static string GIS_RS_LEGEND_WIZARD_CHKLOG;
				public static string GIS_RS_LEGEND_WIZARD_GRPSHAPE;
				public static string GIS_RS_LEGEND_WIZARD_GRPVALUE;
				public static string GIS_RS_LEGEND_WIZARD_RBDSIZE;
				public static string GIS_RS_LEGEND_WIZARD_RBDCOLOR;
				public static string GIS_RS_LEGEND_WIZARD_OUTLINEWIDTH;
				public static string GIS_RS_LEGEND_WIZARD_OUTLINECOLOR;
				public static string GIS_RS_LEGEND_WIZARD_OVERLIMIT;

				public static string GIS_RS_LEGEND_TEXT_OTHER;
				public static string GIS_RS_LEGEND_TEXT_DEFAULTLABEL;

				/// <summary>
				/// These slots hold captions for the attributes menu and dialog.
				/// </summary>
				public static string GIS_RS_ATTRIBUTES_MNUADD;
				public static string GIS_RS_ATTRIBUTES_MNUMODIFY;
				public static string GIS_RS_ATTRIBUTES_MNUDELETE;
				public static string GIS_RS_ATTRIBUTES_DLG_LBLNAME;
				public static string GIS_RS_ATTRIBUTES_DLG_LBLTYPE;
				public static string GIS_RS_ATTRIBUTES_DLG_CMBTYPE_STRING;
				public static string GIS_RS_ATTRIBUTES_DLG_CMBTYPE_NUMBER;
				public static string GIS_RS_ATTRIBUTES_DLG_CMBTYPE_FLOAT;
				public static string GIS_RS_ATTRIBUTES_DLG_CMBTYPE_BOOLEAN;
				public static string GIS_RS_ATTRIBUTES_DLG_CMBTYPE_DATE;
				public static string GIS_RS_ATTRIBUTES_DLG_LBLWIDTH;
				public static string GIS_RS_ATTRIBUTES_DLG_LBLDECIMAL;
				public static string GIS_RS_ATTRIBUTES_DLG_NEWFIELD;
				public static string GIS_RS_ATTRIBUTES_DLG_ADD;
				public static string GIS_RS_ATTRIBUTES_DLG_MODIFY;
				public static string GIS_RS_ATTRIBUTES_DLG_DELETE;
				public static string GIS_RS_ATTRIBUTES_DLG_COUNT;
				public static string GIS_RS_ATTRIBUTES_DLG_SUM;
				public static string GIS_RS_ATTRIBUTES_DLG_AVG;
				public static string GIS_RS_ATTRIBUTES_DLG_MIN;
				public static string GIS_RS_ATTRIBUTES_DLG_MAX;

				/// <summary>
				/// These slots hold captions for the print preview dialog.
				/// </summary>
				public static string GIS_RS_PREVIEW_DLG;
				public static string GIS_RS_PREVIEW_PRINT;
				public static string GIS_RS_PREVIEW_PRINTERSETUP;
				public static string GIS_RS_PREVIEW_NEXTPAGE;
				public static string GIS_RS_PREVIEW_PREVPAGE;
				public static string GIS_RS_PREVIEW_HELP;

				/// <summary>
				/// These slots hold captions for GPS readouts.
				/// </summary>
				public static string GIS_RS_GPS_TIME;
				public static string GIS_RS_GPS_LONGITUDE;
				public static string GIS_RS_GPS_LATITUDE;
				public static string GIS_RS_GPS_PRECISION;
				public static string GIS_RS_GPS_ALTITUDE;
				public static string GIS_RS_GPS_SPEED;
				public static string GIS_RS_GPS_COURSE;
				public static string GIS_RS_GPS_SATELLITES;
				public static string GIS_RS_GPS_UNDEFINED;

				/// <summary>
				/// These are the localized busy texts. The $-prefixed GIS_BUSY_ constants above are
				/// markers, not texts, and are not among them.
				/// </summary>
				public static string GIS_RS_BUSY_DEFAULT;
				public static string GIS_RS_BUSY_PAINT;
				public static string GIS_RS_BUSY_READ;
				public static string GIS_RS_BUSY_OPEN;
				public static string GIS_RS_BUSY_SAVE;
				public static string GIS_RS_BUSY_RTREE;
				public static string GIS_RS_BUSY_EXPORT;
				public static string GIS_RS_BUSY_DATA_LOAD;
				public static string GIS_RS_BUSY_GEOCODE;
				public static string GIS_RS_BUSY_ROUTE_BUILD;
				public static string GIS_RS_BUSY_ROUTE_UPDATE;
				public static string GIS_RS_BUSY_ROUTE_FIND;
				public static string GIS_RS_BUSY_EDIT;

				/// <summary>
				/// The number in each of these names is part of the name only. Nothing here ties
				/// the field to a value. The fields are null until assigned.
				/// </summary>
				public static string GIS_RS_EPSG_1024;
				public static string GIS_RS_EPSG_1025;
				public static string GIS_RS_EPSG_1026;
				public static string GIS_RS_EPSG_1027;
				public static string GIS_RS_EPSG_1030;
				public static string GIS_RS_EPSG_1031;
				public static string GIS_RS_EPSG_1033;
				public static string GIS_RS_EPSG_1036;
				public static string GIS_RS_EPSG_1037;
				public static string GIS_RS_EPSG_1038;
				public static string GIS_RS_EPSG_1040;
				public static string GIS_RS_EPSG_1041;
				public static string GIS_RS_EPSG_1044;
				public static string GIS_RS_EPSG_1047;
				public static string GIS_RS_EPSG_1049;
				public static string GIS_RS_EPSG_1051;
				public static string GIS_RS_EPSG_1053;
				public static string GIS_RS_EPSG_1057;
				public static string GIS_RS_EPSG_1058;
				public static string GIS_RS_EPSG_1060;
				public static string GIS_RS_EPSG_1061;
				public static string GIS_RS_EPSG_1063;
				public static string GIS_RS_EPSG_1066;
				public static string GIS_RS_EPSG_1067;
				public static string GIS_RS_EPSG_1069;
				public static string GIS_RS_EPSG_1070;
				public static string GIS_RS_EPSG_1072;
				public static string GIS_RS_EPSG_1076;
				public static string GIS_RS_EPSG_1077;
				public static string GIS_RS_EPSG_1078;
				public static string GIS_RS_EPSG_1079;
				public static string GIS_RS_EPSG_1080;
				public static string GIS_RS_EPSG_1081;
				public static string GIS_RS_EPSG_1082;
				public static string GIS_RS_EPSG_1085;
				public static string GIS_RS_EPSG_1086;
				public static string GIS_RS_EPSG_1089;
				public static string GIS_RS_EPSG_1090;
				public static string GIS_RS_EPSG_1091;
				public static string GIS_RS_EPSG_1094;
				public static string GIS_RS_EPSG_1095;
				public static string GIS_RS_EPSG_1096;
				public static string GIS_RS_EPSG_1100;
				public static string GIS_RS_EPSG_1104;
				public static string GIS_RS_EPSG_1105;
				public static string GIS_RS_EPSG_1106;
				public static string GIS_RS_EPSG_1107;
				public static string GIS_RS_EPSG_1108;
				public static string GIS_RS_EPSG_1110;
				public static string GIS_RS_EPSG_1112;
				public static string GIS_RS_EPSG_1113;
				public static string GIS_RS_EPSG_1114;
				public static string GIS_RS_EPSG_1118;
				public static string GIS_RS_EPSG_1119;
				public static string GIS_RS_EPSG_1120;
				public static string GIS_RS_EPSG_1122;
				public static string GIS_RS_EPSG_1123;
				public static string GIS_RS_EPSG_1128;
				public static string GIS_RS_EPSG_1129;
				public static string GIS_RS_EPSG_1131;
				public static string GIS_RS_EPSG_1132;
				public static string GIS_RS_EPSG_1135;
				public static string GIS_RS_EPSG_1136;
				public static string GIS_RS_EPSG_1139;
				public static string GIS_RS_EPSG_1141;
				public static string GIS_RS_EPSG_1142;
				public static string GIS_RS_EPSG_1145;
				public static string GIS_RS_EPSG_1146;
				public static string GIS_RS_EPSG_1149;
				public static string GIS_RS_EPSG_1150;
				public static string GIS_RS_EPSG_1152;
				public static string GIS_RS_EPSG_1153;
				public static string GIS_RS_EPSG_1154;
				public static string GIS_RS_EPSG_1160;
				public static string GIS_RS_EPSG_1165;
				public static string GIS_RS_EPSG_1166;
				public static string GIS_RS_EPSG_1167;
				public static string GIS_RS_EPSG_1169;
				public static string GIS_RS_EPSG_1172;
				public static string GIS_RS_EPSG_1175;
				public static string GIS_RS_EPSG_1178;
				public static string GIS_RS_EPSG_1183;
				public static string GIS_RS_EPSG_1184;
				public static string GIS_RS_EPSG_1188;
				public static string GIS_RS_EPSG_1189;
				public static string GIS_RS_EPSG_1191;
				public static string GIS_RS_EPSG_1192;
				public static string GIS_RS_EPSG_1193;
				public static string GIS_RS_EPSG_1195;
				public static string GIS_RS_EPSG_1197;
				public static string GIS_RS_EPSG_1198;
				public static string GIS_RS_EPSG_1200;
				public static string GIS_RS_EPSG_1201;
				public static string GIS_RS_EPSG_1202;
				public static string GIS_RS_EPSG_1206;
				public static string GIS_RS_EPSG_1207;
				public static string GIS_RS_EPSG_1209;
				public static string GIS_RS_EPSG_1210;
				public static string GIS_RS_EPSG_1211;
				public static string GIS_RS_EPSG_1212;
				public static string GIS_RS_EPSG_1214;
				public static string GIS_RS_EPSG_1215;
				public static string GIS_RS_EPSG_1218;
				public static string GIS_RS_EPSG_1219;
				public static string GIS_RS_EPSG_1221;
				public static string GIS_RS_EPSG_1222;
				public static string GIS_RS_EPSG_1224;
				public static string GIS_RS_EPSG_1225;
				public static string GIS_RS_EPSG_1226;
				public static string GIS_RS_EPSG_1227;
				public static string GIS_RS_EPSG_1228;
				public static string GIS_RS_EPSG_1230;
				public static string GIS_RS_EPSG_1231;
				public static string GIS_RS_EPSG_1235;
				public static string GIS_RS_EPSG_1236;
				public static string GIS_RS_EPSG_1237;
				public static string GIS_RS_EPSG_1243;
				public static string GIS_RS_EPSG_1247;
				public static string GIS_RS_EPSG_1251;
				public static string GIS_RS_EPSG_1252;
				public static string GIS_RS_EPSG_1257;
				public static string GIS_RS_EPSG_1259;
				public static string GIS_RS_EPSG_1260;
				public static string GIS_RS_EPSG_1261;
				public static string GIS_RS_EPSG_1262;
				public static string GIS_RS_EPSG_1264;
				public static string GIS_RS_EPSG_1271;
				public static string GIS_RS_EPSG_1273;
				public static string GIS_RS_EPSG_1275;
				public static string GIS_RS_EPSG_1282;
				public static string GIS_RS_EPSG_1286;
				public static string GIS_RS_EPSG_1287;
				public static string GIS_RS_EPSG_1301;
				public static string GIS_RS_EPSG_1305;
				public static string GIS_RS_EPSG_1309;
				public static string GIS_RS_EPSG_1312;
				public static string GIS_RS_EPSG_1314;
				public static string GIS_RS_EPSG_1316;
				public static string GIS_RS_EPSG_1317;
				public static string GIS_RS_EPSG_1322;
				public static string GIS_RS_EPSG_1323;
				public static string GIS_RS_EPSG_1325;
				public static string GIS_RS_EPSG_1328;
				public static string GIS_RS_EPSG_1331;
				public static string GIS_RS_EPSG_1332;
				public static string GIS_RS_EPSG_1333;
				public static string GIS_RS_EPSG_1334;
				public static string GIS_RS_EPSG_1335;
				public static string GIS_RS_EPSG_1336;
				public static string GIS_RS_EPSG_1338;
				public static string GIS_RS_EPSG_1339;
				public static string GIS_RS_EPSG_1340;
				public static string GIS_RS_EPSG_1341;
				public static string GIS_RS_EPSG_1343;
				public static string GIS_RS_EPSG_1344;
				public static string GIS_RS_EPSG_1345;
				public static string GIS_RS_EPSG_1346;
				public static string GIS_RS_EPSG_1352;
				public static string GIS_RS_EPSG_1355;
				public static string GIS_RS_EPSG_1360;
				public static string GIS_RS_EPSG_1362;
				public static string GIS_RS_EPSG_1365;
				public static string GIS_RS_EPSG_1367;
				public static string GIS_RS_EPSG_1368;
				public static string GIS_RS_EPSG_1372;
				public static string GIS_RS_EPSG_1373;
				public static string GIS_RS_EPSG_1374;
				public static string GIS_RS_EPSG_1376;
				public static string GIS_RS_EPSG_1379;
				public static string GIS_RS_EPSG_1380;
				public static string GIS_RS_EPSG_1382;
				public static string GIS_RS_EPSG_1383;
				public static string GIS_RS_EPSG_1384;
				public static string GIS_RS_EPSG_1385;
				public static string GIS_RS_EPSG_1386;
				public static string GIS_RS_EPSG_1387;
				public static string GIS_RS_EPSG_1388;
				public static string GIS_RS_EPSG_1391;
				public static string GIS_RS_EPSG_1392;
				public static string GIS_RS_EPSG_1393;
				public static string GIS_RS_EPSG_1394;
				public static string GIS_RS_EPSG_1396;
				public static string GIS_RS_EPSG_1397;
				public static string GIS_RS_EPSG_1399;
				public static string GIS_RS_EPSG_1400;
				public static string GIS_RS_EPSG_1401;
				public static string GIS_RS_EPSG_1403;
				public static string GIS_RS_EPSG_1404;
				public static string GIS_RS_EPSG_1405;
				public static string GIS_RS_EPSG_1410;
				public static string GIS_RS_EPSG_1411;
				public static string GIS_RS_EPSG_1413;
				public static string GIS_RS_EPSG_1415;
				public static string GIS_RS_EPSG_1417;
				public static string GIS_RS_EPSG_1418;
				public static string GIS_RS_EPSG_1419;
				public static string GIS_RS_EPSG_1447;
				public static string GIS_RS_EPSG_1489;
				public static string GIS_RS_EPSG_1494;
				public static string GIS_RS_EPSG_1533;
				public static string GIS_RS_EPSG_1546;
				public static string GIS_RS_EPSG_1547;
				public static string GIS_RS_EPSG_1548;
				public static string GIS_RS_EPSG_1549;
				public static string GIS_RS_EPSG_1550;
				public static string GIS_RS_EPSG_1623;
				public static string GIS_RS_EPSG_1717;
				public static string GIS_RS_EPSG_1754;
				public static string GIS_RS_EPSG_2157;
				public static string GIS_RS_EPSG_2282;
				public static string GIS_RS_EPSG_2283;
				public static string GIS_RS_EPSG_2284;
				public static string GIS_RS_EPSG_2286;
				public static string GIS_RS_EPSG_2288;
				public static string GIS_RS_EPSG_2289;
				public static string GIS_RS_EPSG_2297;
				public static string GIS_RS_EPSG_2298;
				public static string GIS_RS_EPSG_2307;
				public static string GIS_RS_EPSG_2308;
				public static string GIS_RS_EPSG_2309;
				public static string GIS_RS_EPSG_2310;
				public static string GIS_RS_EPSG_2311;
				public static string GIS_RS_EPSG_2312;
				public static string GIS_RS_EPSG_2313;
				public static string GIS_RS_EPSG_2315;
				public static string GIS_RS_EPSG_2316;
				public static string GIS_RS_EPSG_2317;
				public static string GIS_RS_EPSG_2318;
				public static string GIS_RS_EPSG_2319;
				public static string GIS_RS_EPSG_2320;
				public static string GIS_RS_EPSG_2321;
				public static string GIS_RS_EPSG_2322;
				public static string GIS_RS_EPSG_2323;
				public static string GIS_RS_EPSG_2324;
				public static string GIS_RS_EPSG_2325;
				public static string GIS_RS_EPSG_2326;
				public static string GIS_RS_EPSG_2327;
				public static string GIS_RS_EPSG_2328;
				public static string GIS_RS_EPSG_2330;
				public static string GIS_RS_EPSG_2333;
				public static string GIS_RS_EPSG_2334;
				public static string GIS_RS_EPSG_2335;
				public static string GIS_RS_EPSG_2336;
				public static string GIS_RS_EPSG_2337;
				public static string GIS_RS_EPSG_2338;
				public static string GIS_RS_EPSG_2339;
				public static string GIS_RS_EPSG_2340;
				public static string GIS_RS_EPSG_2341;
				public static string GIS_RS_EPSG_2342;
				public static string GIS_RS_EPSG_2343;
				public static string GIS_RS_EPSG_2344;
				public static string GIS_RS_EPSG_2345;
				public static string GIS_RS_EPSG_2346;
				public static string GIS_RS_EPSG_2347;
				public static string GIS_RS_EPSG_2348;
				public static string GIS_RS_EPSG_2349;
				public static string GIS_RS_EPSG_2350;
				public static string GIS_RS_EPSG_2351;
				public static string GIS_RS_EPSG_2352;
				public static string GIS_RS_EPSG_2353;
				public static string GIS_RS_EPSG_2354;
				public static string GIS_RS_EPSG_2355;
				public static string GIS_RS_EPSG_2356;
				public static string GIS_RS_EPSG_2357;
				public static string GIS_RS_EPSG_2358;
				public static string GIS_RS_EPSG_2359;
				public static string GIS_RS_EPSG_2360;
				public static string GIS_RS_EPSG_2361;
				public static string GIS_RS_EPSG_2362;
				public static string GIS_RS_EPSG_2363;
				public static string GIS_RS_EPSG_2364;
				public static string GIS_RS_EPSG_2365;
				public static string GIS_RS_EPSG_2369;
				public static string GIS_RS_EPSG_2370;
				public static string GIS_RS_EPSG_2371;
				public static string GIS_RS_EPSG_2372;
				public static string GIS_RS_EPSG_2375;
				public static string GIS_RS_EPSG_2376;
				public static string GIS_RS_EPSG_2377;
				public static string GIS_RS_EPSG_2378;
				public static string GIS_RS_EPSG_2379;
				public static string GIS_RS_EPSG_2380;
				public static string GIS_RS_EPSG_2381;
				public static string GIS_RS_EPSG_2382;
				public static string GIS_RS_EPSG_2383;
				public static string GIS_RS_EPSG_2384;
				public static string GIS_RS_EPSG_2385;
				public static string GIS_RS_EPSG_2386;
				public static string GIS_RS_EPSG_2387;
				public static string GIS_RS_EPSG_2388;
				public static string GIS_RS_EPSG_2389;
				public static string GIS_RS_EPSG_2390;
				public static string GIS_RS_EPSG_2391;
				public static string GIS_RS_EPSG_2392;
				public static string GIS_RS_EPSG_2394;
				public static string GIS_RS_EPSG_2395;
				public static string GIS_RS_EPSG_2396;
				public static string GIS_RS_EPSG_2397;
				public static string GIS_RS_EPSG_2398;
				public static string GIS_RS_EPSG_2399;
				public static string GIS_RS_EPSG_2400;
				public static string GIS_RS_EPSG_2401;
				public static string GIS_RS_EPSG_2402;
				public static string GIS_RS_EPSG_2403;
				public static string GIS_RS_EPSG_2404;
				public static string GIS_RS_EPSG_2405;
				public static string GIS_RS_EPSG_2406;
				public static string GIS_RS_EPSG_2407;
				public static string GIS_RS_EPSG_2408;
				public static string GIS_RS_EPSG_2409;
				public static string GIS_RS_EPSG_2410;
				public static string GIS_RS_EPSG_2411;
				public static string GIS_RS_EPSG_2412;
				public static string GIS_RS_EPSG_2413;
				public static string GIS_RS_EPSG_2414;
				public static string GIS_RS_EPSG_2415;
				public static string GIS_RS_EPSG_2416;
				public static string GIS_RS_EPSG_2417;
				public static string GIS_RS_EPSG_2418;
				public static string GIS_RS_EPSG_2419;
				public static string GIS_RS_EPSG_2420;
				public static string GIS_RS_EPSG_2421;
				public static string GIS_RS_EPSG_2424;
				public static string GIS_RS_EPSG_2425;
				public static string GIS_RS_EPSG_2426;
				public static string GIS_RS_EPSG_2427;
				public static string GIS_RS_EPSG_2428;
				public static string GIS_RS_EPSG_2429;
				public static string GIS_RS_EPSG_2430;
				public static string GIS_RS_EPSG_2431;
				public static string GIS_RS_EPSG_2432;
				public static string GIS_RS_EPSG_2433;
				public static string GIS_RS_EPSG_2434;
				public static string GIS_RS_EPSG_2435;
				public static string GIS_RS_EPSG_2436;
				public static string GIS_RS_EPSG_2437;
				public static string GIS_RS_EPSG_2438;
				public static string GIS_RS_EPSG_2439;
				public static string GIS_RS_EPSG_2440;
				public static string GIS_RS_EPSG_2441;
				public static string GIS_RS_EPSG_2442;
				public static string GIS_RS_EPSG_2443;
				public static string GIS_RS_EPSG_2444;
				public static string GIS_RS_EPSG_2445;
				public static string GIS_RS_EPSG_2446;
				public static string GIS_RS_EPSG_2447;
				public static string GIS_RS_EPSG_2448;
				public static string GIS_RS_EPSG_2449;
				public static string GIS_RS_EPSG_2450;
				public static string GIS_RS_EPSG_2451;
				public static string GIS_RS_EPSG_2452;
				public static string GIS_RS_EPSG_2453;
				public static string GIS_RS_EPSG_2454;
				public static string GIS_RS_EPSG_2455;
				public static string GIS_RS_EPSG_2456;
				public static string GIS_RS_EPSG_2457;
				public static string GIS_RS_EPSG_2458;
				public static string GIS_RS_EPSG_2459;
				public static string GIS_RS_EPSG_2460;
				public static string GIS_RS_EPSG_2461;
				public static string GIS_RS_EPSG_2462;
				public static string GIS_RS_EPSG_2463;
				public static string GIS_RS_EPSG_2464;
				public static string GIS_RS_EPSG_2465;
				public static string GIS_RS_EPSG_2466;
				public static string GIS_RS_EPSG_2467;
				public static string GIS_RS_EPSG_2468;
				public static string GIS_RS_EPSG_2469;
				public static string GIS_RS_EPSG_2470;
				public static string GIS_RS_EPSG_2471;
				public static string GIS_RS_EPSG_2472;
				public static string GIS_RS_EPSG_2473;
				public static string GIS_RS_EPSG_2474;
				public static string GIS_RS_EPSG_2475;
				public static string GIS_RS_EPSG_2476;
				public static string GIS_RS_EPSG_2477;
				public static string GIS_RS_EPSG_2478;
				public static string GIS_RS_EPSG_2479;
				public static string GIS_RS_EPSG_2480;
				public static string GIS_RS_EPSG_2481;
				public static string GIS_RS_EPSG_2482;
				public static string GIS_RS_EPSG_2483;
				public static string GIS_RS_EPSG_2484;
				public static string GIS_RS_EPSG_2485;
				public static string GIS_RS_EPSG_2486;
				public static string GIS_RS_EPSG_2487;
				public static string GIS_RS_EPSG_2488;
				public static string GIS_RS_EPSG_2489;
				public static string GIS_RS_EPSG_2490;
				public static string GIS_RS_EPSG_2491;
				public static string GIS_RS_EPSG_2492;
				public static string GIS_RS_EPSG_2493;
				public static string GIS_RS_EPSG_2494;
				public static string GIS_RS_EPSG_2495;
				public static string GIS_RS_EPSG_2496;
				public static string GIS_RS_EPSG_2497;
				public static string GIS_RS_EPSG_2498;
				public static string GIS_RS_EPSG_2499;
				public static string GIS_RS_EPSG_2500;
				public static string GIS_RS_EPSG_2501;
				public static string GIS_RS_EPSG_2502;
				public static string GIS_RS_EPSG_2503;
				public static string GIS_RS_EPSG_2504;
				public static string GIS_RS_EPSG_2505;
				public static string GIS_RS_EPSG_2506;
				public static string GIS_RS_EPSG_2507;
				public static string GIS_RS_EPSG_2508;
				public static string GIS_RS_EPSG_2509;
				public static string GIS_RS_EPSG_2510;
				public static string GIS_RS_EPSG_2511;
				public static string GIS_RS_EPSG_2512;
				public static string GIS_RS_EPSG_2513;
				public static string GIS_RS_EPSG_2514;
				public static string GIS_RS_EPSG_2515;
				public static string GIS_RS_EPSG_2516;
				public static string GIS_RS_EPSG_2517;
				public static string GIS_RS_EPSG_2518;
				public static string GIS_RS_EPSG_2519;
				public static string GIS_RS_EPSG_2520;
				public static string GIS_RS_EPSG_2521;
				public static string GIS_RS_EPSG_2522;
				public static string GIS_RS_EPSG_2523;
				public static string GIS_RS_EPSG_2524;
				public static string GIS_RS_EPSG_2525;
				public static string GIS_RS_EPSG_2526;
				public static string GIS_RS_EPSG_2547;
				public static string GIS_RS_EPSG_2555;
				public static string GIS_RS_EPSG_2570;
				public static string GIS_RS_EPSG_2571;
				public static string GIS_RS_EPSG_2574;
				public static string GIS_RS_EPSG_2577;
				public static string GIS_RS_EPSG_2588;
				public static string GIS_RS_EPSG_2590;
				public static string GIS_RS_EPSG_2593;
				public static string GIS_RS_EPSG_2594;
				public static string GIS_RS_EPSG_2595;
				public static string GIS_RS_EPSG_2598;
				public static string GIS_RS_EPSG_2599;
				public static string GIS_RS_EPSG_2600;
				public static string GIS_RS_EPSG_2601;
				public static string GIS_RS_EPSG_2770;
				public static string GIS_RS_EPSG_2771;
				public static string GIS_RS_EPSG_2780;
				public static string GIS_RS_EPSG_2781;
				public static string GIS_RS_EPSG_2782;
				public static string GIS_RS_EPSG_2783;
				public static string GIS_RS_EPSG_2785;
				public static string GIS_RS_EPSG_2786;
				public static string GIS_RS_EPSG_2816;
				/// <summary>
				/// These names carry six-digit numbers, but they are declared exactly like the
				/// fields above. Like them, they are null until assigned.
				/// </summary>
				public static string GIS_RS_EPSG_901024;
				public static string GIS_RS_EPSG_901025;
				public static string GIS_RS_EPSG_901026;
				public static string GIS_RS_EPSG_901027;
				public static string GIS_RS_EPSG_901028;
				public static string GIS_RS_EPSG_901029;
				public static string GIS_RS_EPSG_901030;
				public static string GIS_RS_EPSG_901031;
				public static string GIS_RS_EPSG_901032;
				public static string GIS_RS_EPSG_901033;
				public static string GIS_RS_EPSG_901034;
				public static string GIS_RS_EPSG_901035;
				public static string GIS_RS_EPSG_901036;
				public static string GIS_RS_EPSG_901037;
				public static string GIS_RS_EPSG_901038;
				public static string GIS_RS_EPSG_901039;
				public static string GIS_RS_EPSG_901040;
				public static string GIS_RS_EPSG_901041;
				public static string GIS_RS_EPSG_901042;
				public static string GIS_RS_EPSG_901043;
				public static string GIS_RS_EPSG_901044;
				public static string GIS_RS_EPSG_901045;
				public static string GIS_RS_EPSG_901046;
				public static string GIS_RS_EPSG_901047;
				public static string GIS_RS_EPSG_901048;
		}
}
