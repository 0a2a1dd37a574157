/*
 * Holds the raster display settings for one layer: page, band choices, grid no-data value and
 * shadow, colour, brightness and contrast levels, inversion, gray scale, histogram options and
 * seven string lists of zones. Every scalar value is changed through a property whose setter runs
 * a protected set method. That method clamps the value where a range applies and, only when the
 * value differs, calls Touch on this object and on a parent section if there is one. Each zone
 * list reports its edits through its OnChange handler, which marks the object the same way. Assign
 * copies all values from another instance, LoadFromIni and SaveToIni move them to and from an INI
 * store key by key, Dispose frees the lists, and PixelClassInfo supplies a factory that builds new
 * instances.
 */
using System;
using Elrevia.Vcl;
using Elrevia.Delphi;
using Elrevia.Delphi.Units;

namespace LorlaRel.NDK
{
    /// <summary>
    /// Derives from TGIS_ParamsSpecific, so parent, Touch and the base Assign, LoadFromIni and
    /// SaveToIni come from there; implements IDisposable because it owns seven TStringList objects.
    /// </summary>
    public class TGIS_ParamsPixel : LorlaRel.NDK.TGIS_ParamsSpecific, System.IDisposable
    {
        /// <summary>
        /// Backing fields for the public properties; they are internal, so code in this assembly
        /// can write them directly and skip the clamping and Touch calls the setters perform, as
        /// Assign does.
        /// </summary>
        internal int pageNumber; internal int redBandIndex; internal int greenBandIndex; internal int blueBandIndex; internal int gridBandIndex; internal double gridNoDataValue; internal bool gridShadowOn; internal int greenLevel; internal int blueLevel; internal int redLevel; internal int brightnessLevel; internal int contrastLevel; internal bool inversionOn; internal bool grayScaleOn; internal bool histogramOn; internal string histogramFilePath; internal TStringList transparentZoneList; internal TStringList grayMapZoneList; internal TStringList redMapZoneList; internal TStringList greenMapZoneList; internal TStringList blueMapZoneList; internal TStringList fullRgbMapZoneList; internal TStringList altitudeMapZoneList; 
/// <summary>
/// Sets every default without going through the setters, so building an object never calls Touch;
/// the bands and page start at 0, the levels at 0, grid shadow on, and the no-data value at 32768.
/// </summary>
public TGIS_ParamsPixel()
{inversionOn = false;
grayScaleOn = false;
histogramOn = false;
histogramFilePath = "";
pageNumber = 0;
redBandIndex = 0;
greenBandIndex = 0;
blueBandIndex = 0;
gridBandIndex = 0;
gridNoDataValue = 32768d;
gridShadowOn = true;
redLevel = 0;
greenLevel = 0;
blueLevel = 0;
brightnessLevel = 0;
contrastLevel = 0;
// Each list is created before any OnChange handler is attached, and all seven must exist before
// Assign, LoadFromIni or SaveToIni run, because those methods use them without null checks.
transparentZoneList = new TStringList();
grayMapZoneList = new TStringList();
redMapZoneList = new TStringList();
greenMapZoneList = new TStringList();
blueMapZoneList = new TStringList();
fullRgbMapZoneList = new TStringList();
altitudeMapZoneList = new TStringList();
// Wires every list to its own handler, so adding, removing or reloading zone lines later marks
// this object changed without the caller having to call Touch.
transparentZoneList.OnChange = new TNotifyEvent(doTransparentZonesChange);
grayMapZoneList.OnChange = new TNotifyEvent(doGrayMapZonesChange);
redMapZoneList.OnChange = new TNotifyEvent(doRedMapZonesChange);
greenMapZoneList.OnChange = new TNotifyEvent(doGreeenMapZonesChange);
blueMapZoneList.OnChange = new TNotifyEvent(doBlueMapZonesChange);
fullRgbMapZoneList.OnChange = new TNotifyEvent(doFullRGBMapZonesChange);
altitudeMapZoneList.OnChange = new TNotifyEvent(doAltitudMapZonesChange);}
/// <summary>
/// The page is never negative: a value below 0 is stored as 0, so setPage(-3) leaves Page at 0.
/// Nothing happens, including no Touch, when the value already matches.
/// </summary>
protected internal void setPage([System.Runtime.InteropServices.In] int _value)
{if (pageNumber != _value)
{if (_value < 0)
pageNumber = 0;else
pageNumber = _value;if (this.parent != null)
((object)this.parent as TGIS_ParamsSection).Touch();Touch();}}
/// <summary>
/// Any negative band index is stored as -1, unlike the page, which stops at 0; setRedBand(-5)
/// stores -1. The green, blue and grid band setters below follow the same rule.
/// </summary>
protected internal void setRedBand([System.Runtime.InteropServices.In] int _value)
{if (redBandIndex != _value)
{if (_value < 0)
redBandIndex = -1;else
redBandIndex = _value;if (this.parent != null)
((object)this.parent as TGIS_ParamsSection).Touch();Touch();}}
protected internal void setGreenBand([System.Runtime.InteropServices.In] int _value)
{if (greenBandIndex != _value)
{if (_value < 0)
greenBandIndex = -1;else
greenBandIndex = _value;if (this.parent != null)
((object)this.parent as TGIS_ParamsSection).Touch();Touch();}}
protected internal void setBlueBand([System.Runtime.InteropServices.In] int _value)
{if (blueBandIndex != _value)
{if (_value < 0)
blueBandIndex = -1;else
blueBandIndex = _value;if (this.parent != null)
((object)this.parent as TGIS_ParamsSection).Touch();Touch();}}
protected internal void setGridBand([System.Runtime.InteropServices.In] int _value)
{if (gridBandIndex != _value)
{if (_value < 0)
gridBandIndex = -1;else
gridBandIndex = _value;if (this.parent != null)
((object)this.parent as TGIS_ParamsSection).Touch();Touch();}}
/// <summary>
/// The no-data value is stored as given with no range check; the compare uses exact double
/// equality, so only a value that differs in any bit counts as a change.
/// </summary>
protected internal void setGridNoValue([System.Runtime.InteropServices.In] double _value)
{if (gridNoDataValue != _value)
{gridNoDataValue = _value;if (this.parent != null)
((object)this.parent as TGIS_ParamsSection).Touch();Touch();}}
protected internal void setGridShadow([System.Runtime.InteropServices.In] bool _value)
{if (gridShadowOn != _value)
{gridShadowOn = _value;if (this.parent != null)
((object)this.parent as TGIS_ParamsSection).Touch();Touch();}}
/// <summary>
/// Keeps the level within -100 to 100: setRed(150) stores 100, setRed(-250) stores -100 and
/// setRed(40) stores 40. setGreen, setBlue, setBrightness and setContrast repeat this clamp for
/// their own fields.
/// </summary>
protected internal void setRed([System.Runtime.InteropServices.In] int _value)
{if (redLevel != _value)
{if (_value > 100)
redLevel = 100;else
if (_value < -100)
redLevel = -100;else
redLevel = _value;if (this.parent != null)
((object)this.parent as TGIS_ParamsSection).Touch();Touch();}}
protected internal void setGreen([System.Runtime.InteropServices.In] int _value)
{if (greenLevel != _value)
{if (_value > 100)
greenLevel = 100;else
if (_value < -100)
greenLevel = -100;else
greenLevel = _value;if (this.parent != null)
((object)this.parent as TGIS_ParamsSection).Touch();Touch();}}
protected internal void setBlue([System.Runtime.InteropServices.In] int _value)
{if (blueLevel != _value)
{if (_value > 100)
blueLevel = 100;else
if (_value < -100)
blueLevel = -100;else
blueLevel = _value;if (this.parent != null)
((object)this.parent as TGIS_ParamsSection).Touch();Touch();}}
protected internal void setBrightness([System.Runtime.InteropServices.In] int _value)
{if (brightnessLevel != _value)
{if (_value > 100)
brightnessLevel = 100;else
if (_value < -100)
brightnessLevel = -100;else
brightnessLevel = _value;if (this.parent != null)
((object)this.parent as TGIS_ParamsSection).Touch();Touch();}}
protected internal void setContrast([System.Runtime.InteropServices.In] int _value)
{if (contrastLevel != _value)
{if (_value > 100)
contrastLevel = 100;else
if (_value < -100)
contrastLevel = -100;else
contrastLevel = _value;if (this.parent != null)
((object)this.parent as TGIS_ParamsSection).Touch();Touch();}}
/// <summary>
/// The boolean setters for inversion, gray scale, histogram and grid shadow just store the flag and
/// mark the object and its parent section when the flag flips.
/// </summary>
protected internal void setInversion([System.Runtime.InteropServices.In] bool _value)
{if (inversionOn != _value)
{inversionOn = _value;if (this.parent != null)
((object)this.parent as TGIS_ParamsSection).Touch();Touch();}}
protected internal void setGrayScale([System.Runtime.InteropServices.In] bool _value)
{if (grayScaleOn != _value)
{grayScaleOn = _value;if (this.parent != null)
((object)this.parent as TGIS_ParamsSection).Touch();Touch();}}
protected internal void setHistogram([System.Runtime.InteropServices.In] bool _value)
{if (histogramOn != _value)
{histogramOn = _value;if (this.parent != null)
((object)this.parent as TGIS_ParamsSection).Touch();Touch();}}
/// <summary>
/// Assigns the new path only when Elrevia.Delphi.Units.System.bdb returns non-zero for the old and
/// new strings; unlike the other setters it calls Touch on this object only and never on the parent
/// section.
/// </summary>
protected internal void setHistogramPath([System.Runtime.InteropServices.In] string _value)
{if (Elrevia.Delphi.Units.System.bdb(histogramFilePath, _value) != 0)
{histogramFilePath = _value;Touch();}}
/// <summary>
/// Runs for edits to the transparent zone list and marks only this object, while the other six zone
/// handlers also mark the parent section.
/// </summary>
protected internal void doTransparentZonesChange(object _sender)
{Touch();}
/// <summary>
/// The gray, red, green, blue, full RGB and altitude handlers are identical: each marks the parent
/// section first, when one is set, and then this object.
/// </summary>
protected internal void doGrayMapZonesChange(object _sender)
{if (this.parent != null)
((object)this.parent as TGIS_ParamsSection).Touch();Touch();}
protected internal void doRedMapZonesChange(object _sender)
{if (this.parent != null)
((object)this.parent as TGIS_ParamsSection).Touch();Touch();}
protected internal void doGreeenMapZonesChange(object _sender)
{if (this.parent != null)
((object)this.parent as TGIS_ParamsSection).Touch();Touch();}
protected internal void doBlueMapZonesChange(object _sender)
{if (this.parent != null)
((object)this.parent as TGIS_ParamsSection).Touch();Touch();}
protected internal void doFullRGBMapZonesChange(object _sender)
{if (this.parent != null)
((object)this.parent as TGIS_ParamsSection).Touch();Touch();}
protected internal void doAltitudMapZonesChange(object _sender)
{if (this.parent != null)
((object)this.parent as TGIS_ParamsSection).Touch();Touch();}
/// <summary>
/// Set once Dispose has run, so a second Dispose call frees nothing again.
/// </summary>
protected internal bool Disposed_; 
/// <summary>
/// Frees the seven zone lists in turn, each through the object variable l because FreeObject takes
/// a ref object; the result is cast back into the field so the field holds whatever FreeObject left
/// in l.
/// </summary>
public virtual void Dispose()
{object l; if (!Disposed_)
{l = fullRgbMapZoneList;
// The list fields can't be passed by ref as object directly, which is why each one is copied to l,
// freed, and written back before the next list is handled.
LorlaRel.NDK.Units.GisDefs.FreeObject(ref l);
fullRgbMapZoneList = (l as TStringList);l = blueMapZoneList;
LorlaRel.NDK.Units.GisDefs.FreeObject(ref l);
blueMapZoneList = (l as TStringList);l = greenMapZoneList;
LorlaRel.NDK.Units.GisDefs.FreeObject(ref l);
greenMapZoneList = (l as TStringList);l = redMapZoneList;
LorlaRel.NDK.Units.GisDefs.FreeObject(ref l);
redMapZoneList = (l as TStringList);l = grayMapZoneList;
LorlaRel.NDK.Units.GisDefs.FreeObject(ref l);
grayMapZoneList = (l as TStringList);l = transparentZoneList;
LorlaRel.NDK.Units.GisDefs.FreeObject(ref l);
transparentZoneList = (l as TStringList);l = altitudeMapZoneList;
LorlaRel.NDK.Units.GisDefs.FreeObject(ref l);
altitudeMapZoneList = (l as TStringList);
Disposed_ = true;}}
/// <summary>
/// When the source is a TGIS_ParamsPixel, copies every scalar into the backing fields, bypassing
/// setters, so no clamping or Touch happens for them. A source of any other type skips this block
/// and reaches only the base Assign.
/// </summary>
public override void Assign([System.Runtime.InteropServices.In] System.MarshalByRefObject _source)
{if ((object)_source is TGIS_ParamsPixel)
{pageNumber = ((object)_source as TGIS_ParamsPixel).Page;
redBandIndex = ((object)_source as TGIS_ParamsPixel).RedBand;
greenBandIndex = ((object)_source as TGIS_ParamsPixel).GreenBand;
blueBandIndex = ((object)_source as TGIS_ParamsPixel).BlueBand;
gridBandIndex = ((object)_source as TGIS_ParamsPixel).GridBand;
gridNoDataValue = ((object)_source as TGIS_ParamsPixel).GridNoValue;
gridShadowOn = ((object)_source as TGIS_ParamsPixel).GridShadow;
redLevel = ((object)_source as TGIS_ParamsPixel).Red;
greenLevel = ((object)_source as TGIS_ParamsPixel).Green;
blueLevel = ((object)_source as TGIS_ParamsPixel).Blue;
brightnessLevel = ((object)_source as TGIS_ParamsPixel).Brightness;
contrastLevel = ((object)_source as TGIS_ParamsPixel).Contrast;
inversionOn = ((object)_source as TGIS_ParamsPixel).Inversion;
grayScaleOn = ((object)_source as TGIS_ParamsPixel).GrayScale;
histogramOn = ((object)_source as TGIS_ParamsPixel).Histogram;
histogramFilePath = ((object)_source as TGIS_ParamsPixel).HistogramPath;
// Copies zone contents into the lists this object already owns instead of sharing the source's
// lists, so each instance keeps and later frees only its own TStringList objects.
transparentZoneList.Assign(((object)_source as TGIS_ParamsPixel).TransparentZones);
grayMapZoneList.Assign(((object)_source as TGIS_ParamsPixel).GrayMapZones);
redMapZoneList.Assign(((object)_source as TGIS_ParamsPixel).RedMapZones);
greenMapZoneList.Assign(((object)_source as TGIS_ParamsPixel).GreenMapZones);
blueMapZoneList.Assign(((object)_source as TGIS_ParamsPixel).BlueMapZones);
fullRgbMapZoneList.Assign(((object)_source as TGIS_ParamsPixel).FullRGBMapZones);
altitudeMapZoneList.Assign(((object)_source as TGIS_ParamsPixel).AltitudeMapZones);}
// The base Assign runs last, for every source type, so whatever it copies or marks happens after
// the pixel values are in place.
base.Assign(_source);}
/// <summary>
/// Reads each value with the current property as the default, so a key missing from the INI leaves
/// that setting unchanged. The values pass through the property setters, so loaded numbers are
/// clamped and any real change calls Touch.
/// </summary>
public override void LoadFromIni([System.Runtime.InteropServices.In] LorlaRel.NDK.TGIS_Ini _ini)
{Page = _ini.ReadInteger(TextHelpers.DecodeBase64Unicode(""), Page);
RedBand = _ini.ReadInteger(TextHelpers.DecodeBase64Unicode(""), RedBand);
GreenBand = _ini.ReadInteger(TextHelpers.DecodeBase64Unicode("UABpAHgAZQBsAC4ARwByAGUAZQBuAEIAYQBuAGQA"), GreenBand);
BlueBand = _ini.ReadInteger(TextHelpers.DecodeBase64Unicode(""), BlueBand);
GridBand = _ini.ReadInteger(TextHelpers.DecodeBase64Unicode(""), GridBand);
GridNoValue = _ini.ReadFloat(TextHelpers.DecodeBase64Unicode(""), GridNoValue);
GridShadow = _ini.ReadBoolean(TextHelpers.DecodeBase64Unicode(""), GridShadow);
Red = _ini.ReadInteger(TextHelpers.DecodeBase64Unicode(""), Red);
Green = _ini.ReadInteger(TextHelpers.DecodeBase64Unicode(""), Green);
Blue = _ini.ReadInteger(TextHelpers.DecodeBase64Unicode(""), Blue);
Brightness = _ini.ReadInteger(TextHelpers.DecodeBase64Unicode(""), Brightness);
Contrast = _ini.ReadInteger(TextHelpers.DecodeBase64Unicode(""), Contrast);
Inversion = _ini.ReadBoolean(TextHelpers.DecodeBase64Unicode("UABpAHgAZQBsAC4ASQBuAHYAZQByAHMAaQBvAG4A"), Inversion);
GrayScale = _ini.ReadBoolean(TextHelpers.DecodeBase64Unicode("UABpAHgAZQBsAC4ARwByAGEAeQBTAGMAYQBsAGUA"), GrayScale);
Histogram = _ini.ReadBoolean(TextHelpers.DecodeBase64Unicode(""), Histogram);
HistogramPath = _ini.ReadString(TextHelpers.DecodeBase64Unicode(""), HistogramPath);
// ReadZone fills an existing list rather than replacing it, so the OnChange handlers stay attached
// and report the reload.
_ini.ReadZone(TextHelpers.DecodeBase64Unicode("UABpAHgAZQBsAC4AVAByAGEAbgBzAHAAYQByAGUAbgB0AFoAbwBuAGUA"), TransparentZones);
_ini.ReadZone(TextHelpers.DecodeBase64Unicode("UABpAHgAZQBsAC4ARwByAGEAeQBNAGEAcABaAG8AbgBlAA=="), GrayMapZones);
_ini.ReadZone(TextHelpers.DecodeBase64Unicode(""), RedMapZones);
_ini.ReadZone(TextHelpers.DecodeBase64Unicode("UABpAHgAZQBsAC4ARwByAGUAZQBuAE0AYQBwAFoAbwBuAGUA"), GreenMapZones);
_ini.ReadZone(TextHelpers.DecodeBase64Unicode(""), BlueMapZones);
_ini.ReadZone(TextHelpers.DecodeBase64Unicode(""), FullRGBMapZones);
_ini.ReadZone(TextHelpers.DecodeBase64Unicode("UABpAHgAZQBsAC4AQQBsAHQAaQB0AHUAZABlAE0AYQBwAFoAbwBuAGUA"), AltitudeMapZones);}
/// <summary>
/// Writes the same keys that LoadFromIni reads, value for value, so a save followed by a load
/// restores the settings; changing a key in one method without the other breaks that round trip.
/// </summary>
public override void SaveToIni([System.Runtime.InteropServices.In] LorlaRel.NDK.TGIS_Ini _ini)
{_ini.WriteInteger(TextHelpers.DecodeBase64Unicode(""), Page);
_ini.WriteInteger(TextHelpers.DecodeBase64Unicode(""), RedBand);
_ini.WriteInteger(TextHelpers.DecodeBase64Unicode("UABpAHgAZQBsAC4ARwByAGUAZQBuAEIAYQBuAGQA"), GreenBand);
_ini.WriteInteger(TextHelpers.DecodeBase64Unicode(""), BlueBand);
_ini.WriteInteger(TextHelpers.DecodeBase64Unicode(""), GridBand);
_ini.WriteFloat(TextHelpers.DecodeBase64Unicode(""), GridNoValue);
_ini.WriteBoolean(TextHelpers.DecodeBase64Unicode(""), GridShadow);
_ini.WriteInteger(TextHelpers.DecodeBase64Unicode(""), Red);
_ini.WriteInteger(TextHelpers.DecodeBase64Unicode(""), Green);
_ini.WriteInteger(TextHelpers.DecodeBase64Unicode(""), Blue);
_ini.WriteInteger(TextHelpers.DecodeBase64Unicode(""), Brightness);
_ini.WriteInteger(TextHelpers.DecodeBase64Unicode(""), Contrast);
_ini.WriteBoolean(TextHelpers.DecodeBase64Unicode("UABpAHgAZQBsAC4ASQBuAHYAZQByAHMAaQBvAG4A"), Inversion);
_ini.WriteBoolean(TextHelpers.DecodeBase64Unicode("UABpAHgAZQBsAC4ARwByAGEAeQBTAGMAYQBsAGUA"), GrayScale);
_ini.WriteBoolean(TextHelpers.DecodeBase64Unicode(""), Histogram);
_ini.WriteString(TextHelpers.DecodeBase64Unicode(""), HistogramPath);
_ini.WriteZone(TextHelpers.DecodeBase64Unicode("UABpAHgAZQBsAC4AVAByAGEAbgBzAHAAYQByAGUAbgB0AFoAbwBuAGUA"), TransparentZones);
_ini.WriteZone(TextHelpers.DecodeBase64Unicode("UABpAHgAZQBsAC4ARwByAGEAeQBNAGEAcABaAG8AbgBlAA=="), GrayMapZones);
_ini.WriteZone(TextHelpers.DecodeBase64Unicode(""), RedMapZones);
_ini.WriteZone(TextHelpers.DecodeBase64Unicode("UABpAHgAZQBsAC4ARwByAGUAZQBuAE0AYQBwAFoAbwBuAGUA"), GreenMapZones);
_ini.WriteZone(TextHelpers.DecodeBase64Unicode(""), BlueMapZones);
_ini.WriteZone(TextHelpers.DecodeBase64Unicode(""), FullRGBMapZones);
_ini.WriteZone(TextHelpers.DecodeBase64Unicode("UABpAHgAZQBsAC4AQQBsAHQAaQB0AHUAZABlAE0AYQBwAFoAbwBuAGUA"), AltitudeMapZones);}
/// <summary>
/// The scalar properties are hidden from design-time property browsers; each getter returns its
/// backing field, and each setter delegates to the matching set method that clamps and marks
/// changes.
/// </summary>
[System.ComponentModel.Browsable(false)]
public int Page
{[param: System.Runtime.InteropServices.In] set
{setPage(value);}
get { int result = pageNumber; return result; }}
[System.ComponentModel.Browsable(false)]
public int RedBand
{[param: System.Runtime.InteropServices.In] set
{setRedBand(value);}
get { int result = redBandIndex; return result; }}
[System.ComponentModel.Browsable(false)]
public int GreenBand
{[param: System.Runtime.InteropServices.In] set
{setGreenBand(value);}
get { int result = greenBandIndex; return result; }}
[System.ComponentModel.Browsable(false)]
public int BlueBand
{[param: System.Runtime.InteropServices.In] set
{setBlueBand(value);}
get { int result = blueBandIndex; return result; }}
[System.ComponentModel.Browsable(false)]
public int GridBand
{[param: System.Runtime.InteropServices.In] set
{setGridBand(value);}
get { int result = gridBandIndex; return result; }}
[System.ComponentModel.Browsable(false)]
public double GridNoValue
{[param: System.Runtime.InteropServices.In] set
{setGridNoValue(value);}
get { double result = gridNoDataValue; return result; }}
[System.ComponentModel.Browsable(false)]
public bool GridShadow
{[param: System.Runtime.InteropServices.In] set
{setGridShadow(value);}
get { bool result = gridShadowOn; return result; }}
[System.ComponentModel.Browsable(false)]
public int Red
{[param: System.Runtime.InteropServices.In] set
{setRed(value);}
get { int result = redLevel; return result; }}
[System.ComponentModel.Browsable(false)]
public int Green
{[param: System.Runtime.InteropServices.In] set
{setGreen(value);}
get { int result = greenLevel; return result; }}
[System.ComponentModel.Browsable(false)]
public int Blue
{[param: System.Runtime.InteropServices.In] set
{setBlue(value);}
get { int result = blueLevel; return result; }}
[System.ComponentModel.Browsable(false)]
public int Brightness
{[param: System.Runtime.InteropServices.In] set
{setBrightness(value);}
get { int result = brightnessLevel; return result; }}
[System.ComponentModel.Browsable(false)]
public int Contrast
{[param: System.Runtime.InteropServices.In] set
{setContrast(value);}
get { int result = contrastLevel; return result; }}
[System.ComponentModel.Browsable(false)]
public bool Inversion
{[param: System.Runtime.InteropServices.In] set
{setInversion(value);}
get { bool result = inversionOn; return result; }}
[System.ComponentModel.Browsable(false)]
public bool GrayScale
{[param: System.Runtime.InteropServices.In] set
{setGrayScale(value);}
get { bool result = grayScaleOn; return result; }}
[System.ComponentModel.Browsable(false)]
public bool Histogram
{[param: System.Runtime.InteropServices.In] set
{setHistogram(value);}
get { bool result = histogramOn; return result; }}
[System.ComponentModel.Browsable(false)]
public string HistogramPath
{[param: System.Runtime.InteropServices.In] set
{setHistogramPath(value);}
get { string result = histogramFilePath; return result; }}
/// <summary>
/// The zone lists are read-only references: callers edit the returned list in place, and the object
/// keeps ownership and frees it in Dispose, so callers must not free or keep it past that point.
/// </summary>
[System.ComponentModel.Browsable(false)]
public TStringList TransparentZones
{get { TStringList result = transparentZoneList; return result; }}
[System.ComponentModel.Browsable(false)]
public TStringList GrayMapZones
{get { TStringList result = grayMapZoneList; return result; }}
[System.ComponentModel.Browsable(false)]
public TStringList RedMapZones
{get { TStringList result = redMapZoneList; return result; }}
[System.ComponentModel.Browsable(false)]
public TStringList GreenMapZones
{get { TStringList result = greenMapZoneList; return result; }}
[System.ComponentModel.Browsable(false)]
public TStringList BlueMapZones
{get { TStringList result = blueMapZoneList; return result; }}
[System.ComponentModel.Browsable(false)]
public TStringList FullRGBMapZones
{get { TStringList result = fullRgbMapZoneList; return result; }}
[System.ComponentModel.Browsable(false)]
public TStringList AltitudeMapZones
{get { TStringList result = altitudeMapZoneList; return result; }}
/// <summary>
/// Class descriptor for TGIS_ParamsPixel that records its type handle and parent descriptor and can
/// create new instances.
/// </summary>
[System.Runtime.InteropServices.ComVisible(false), System.CLSCompliant(false)]
public class PixelClassInfo : LorlaRel.NDK.TGIS_ParamsSpecific.SpecificClassInfo
{public static PixelClassInfo Instance; 
/// <summary>
/// Stores the type handle of TGIS_ParamsPixel and links to SpecificClassInfo.SpecificInstance as
/// the parent descriptor, so this descriptor sits below the one for TGIS_ParamsSpecific.
/// </summary>
public PixelClassInfo()
{FInstanceTypeHandle = typeof(LorlaRel.NDK.TGIS_ParamsPixel).TypeHandle;FClassParent = LorlaRel.NDK.TGIS_ParamsSpecific.SpecificClassInfo.SpecificInstance;}
/// <summary>
/// Creates the single shared descriptor the first time the type is used, and that object is what
/// callers reach through Instance.
/// </summary>
static PixelClassInfo()
{Instance = new PixelClassInfo();}
/// <summary>
/// Returns a new TGIS_ParamsPixel with the defaults from its constructor, typed as object so it can
/// be used through the base descriptor.
/// </summary>
public override object CreateInstance()
{object result; result = new LorlaRel.NDK.TGIS_ParamsPixel();
return result;}}}}
