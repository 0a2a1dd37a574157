/*
 * Creates spin edits with ranges and change handlers inside existing panels, plus a disabled map
 * preview.
 */
using System ;
using System.Windows.Forms ;
using System.Drawing ;

namespace LorlaRel.NDK
{
    public partial class TGIS_ControlLegendForm : System.Windows.Forms.Form
    {
        #region DesignerInitializeComponent
        /// <summary>
        /// Needs __Button1 and the panels and group boxes created first, since it adds controls to
        /// them.
        /// </summary>
        internal void __InitializeComponent()
        {
            
            __Button1.Click += new System.EventHandler( this.__ButtonTransparencyColorClick ) ;
            
            __SpinEditTransparencyShadowColorAlpha = new TGIS_SpinEdit() ;
            __SpinEditTransparencyShadowColorAlpha.Increment = 10 ;
            __SpinEditTransparencyShadowColorAlpha.Location = new System.Drawing.Point(0, 189) ;
            __SpinEditTransparencyShadowColorAlpha.MaxVal = 100 ;
            __SpinEditTransparencyShadowColorAlpha.Mode = TGIS_SpinEditMode.spinVALUE ;
            __SpinEditTransparencyShadowColorAlpha.Precision = 0 ;
            __SpinEditTransparencyShadowColorAlpha.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditTransparencyShadowColorAlpha.TabIndex = 1 ;
            __SpinEditTransparencyShadowColorAlpha.TextChanged += new System.EventHandler( this.__ComboBoxSampleScaleFrom_SelectedIndexChanged ) ;
            __Panel3.Controls.Add(__SpinEditTransparencyShadowColorAlpha) ;
            
            __SpinEditTransparencyShadowColorBeta = new TGIS_SpinEdit() ;
            __SpinEditTransparencyShadowColorBeta.Increment = 10 ;
            __SpinEditTransparencyShadowColorBeta.Location = new System.Drawing.Point(112, 189) ;
            __SpinEditTransparencyShadowColorBeta.MaxVal = 100 ;
            __SpinEditTransparencyShadowColorBeta.Mode = TGIS_SpinEditMode.spinVALUE ;
            __SpinEditTransparencyShadowColorBeta.Precision = 0 ;
            __SpinEditTransparencyShadowColorBeta.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditTransparencyShadowColorBeta.TabIndex = 3 ;
            __SpinEditTransparencyShadowColorBeta.TextChanged += new System.EventHandler( this.__ComboBoxSampleScaleFrom_SelectedIndexChanged ) ;
            __Panel3.Controls.Add(__SpinEditTransparencyShadowColorBeta) ;
            
            __SpinEditTransparencyEdgeMaxVal = new TGIS_SpinEdit() ;
            __SpinEditTransparencyEdgeMaxVal.Location = new System.Drawing.Point(0, 189) ;
            __SpinEditTransparencyEdgeMaxVal.MaxVal = 9.999999E+06 ;
            __SpinEditTransparencyEdgeMaxVal.Mode = TGIS_SpinEditMode.spinVALUE ;
            __SpinEditTransparencyEdgeMaxVal.Precision = 0 ;
            __SpinEditTransparencyEdgeMaxVal.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditTransparencyEdgeMaxVal.TabIndex = 5 ;
            __SpinEditTransparencyEdgeMaxVal.TextChanged += new System.EventHandler( this.__ComboBoxSampleScaleFrom_SelectedIndexChanged ) ;
            __Panel1.Controls.Add(__SpinEditTransparencyEdgeMaxVal) ;
            
            __SpinEditTransparencyEdgeMaxValWidth = new TGIS_SpinEdit() ;
            __SpinEditTransparencyEdgeMaxValWidth.Location = new System.Drawing.Point(112, 189) ;
            __SpinEditTransparencyEdgeMaxValWidth.MaxVal = 9.999999E+06 ;
            __SpinEditTransparencyEdgeMaxValWidth.Mode = TGIS_SpinEditMode.spinVALUE ;
            __SpinEditTransparencyEdgeMaxValWidth.Precision = 0 ;
            __SpinEditTransparencyEdgeMaxValWidth.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditTransparencyEdgeMaxValWidth.TabIndex = 7 ;
            __SpinEditTransparencyEdgeMaxValWidth.TextChanged += new System.EventHandler( this.__ComboBoxSampleScaleFrom_SelectedIndexChanged ) ;
            __Panel1.Controls.Add(__SpinEditTransparencyEdgeMaxValWidth) ;
            
            __SpinEditEditTrackingKernelScale = new TGIS_SpinEdit() ;
            __SpinEditEditTrackingKernelScale.ForeColor = System.Drawing.Color.Red ;
            __SpinEditEditTrackingKernelScale.Location = new System.Drawing.Point(90, 47) ;
            __SpinEditEditTrackingKernelScale.MaxVal = 100 ;
            __SpinEditEditTrackingKernelScale.Mode = TGIS_SpinEditMode.spinSCALE ;
            __SpinEditEditTrackingKernelScale.Precision = 0 ;
            __SpinEditEditTrackingKernelScale.Size = new System.Drawing.Size(71, 21) ;
            __SpinEditEditTrackingKernelScale.TabIndex = 4 ;
            __SpinEditEditTrackingKernelScale.TextChanged += new System.EventHandler( this.__SpinEditValueScale_TextChanged ) ;
            __Panel4.Controls.Add(__SpinEditEditTrackingKernelScale) ;
            
            __SpinEditEditTrackingBufferScale = new TGIS_SpinEdit() ;
            __SpinEditEditTrackingBufferScale.ForeColor = System.Drawing.Color.Red ;
            __SpinEditEditTrackingBufferScale.Location = new System.Drawing.Point(258, 47) ;
            __SpinEditEditTrackingBufferScale.MaxVal = 100 ;
            __SpinEditEditTrackingBufferScale.Mode = TGIS_SpinEditMode.spinSCALE ;
            __SpinEditEditTrackingBufferScale.Precision = 0 ;
            __SpinEditEditTrackingBufferScale.Size = new System.Drawing.Size(73, 21) ;
            __SpinEditEditTrackingBufferScale.TabIndex = 8 ;
            __SpinEditEditTrackingBufferScale.TextChanged += new System.EventHandler( this.__SpinEditValueScale_TextChanged ) ;
            __Panel4.Controls.Add(__SpinEditEditTrackingBufferScale) ;
            
            __SpinEditHighlightScreenValueWidth = new TGIS_SpinEdit() ;
            __SpinEditHighlightScreenValueWidth.Increment = 1 ;
            __SpinEditHighlightScreenValueWidth.Location = new System.Drawing.Point(228, 23) ;
            __SpinEditHighlightScreenValueWidth.MinVal = -10 ;
            __SpinEditHighlightScreenValueWidth.MaxVal = 10 ;
            __SpinEditHighlightScreenValueWidth.Mode = TGIS_SpinEditMode.spinVALUE ;
            __SpinEditHighlightScreenValueWidth.Precision = 0 ;
            __SpinEditHighlightScreenValueWidth.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditHighlightScreenValueWidth.TabIndex = 3 ;
            __SpinEditHighlightScreenValueWidth.Value = 0 ;
            __SpinEditHighlightScreenValueWidth.TextChanged += new System.EventHandler( this.__SpinEdit1_TextChanged ) ;
            __GroupBox1.Controls.Add(__SpinEditHighlightScreenValueWidth) ;
            
            __SpinEditSelectByPolygonBufferScreen = new TGIS_SpinEdit() ;
            __SpinEditSelectByPolygonBufferScreen.Location = new System.Drawing.Point(112, 16) ;
            __SpinEditSelectByPolygonBufferScreen.MinVal = System.Double.MinValue ;
            __SpinEditSelectByPolygonBufferScreen.MaxVal = System.Double.MaxValue ;
            __SpinEditSelectByPolygonBufferScreen.Mode = TGIS_SpinEditMode.spinVALUE ;
            __SpinEditSelectByPolygonBufferScreen.Precision = 99 ;
            __SpinEditSelectByPolygonBufferScreen.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditSelectByPolygonBufferScreen.TabIndex = 3 ;
            __SpinEditSelectByPolygonBufferScreen.TextChanged += new System.EventHandler( this.__SpinEdit1_TextChanged ) ;
            __GroupBox2.Controls.Add(__SpinEditSelectByPolygonBufferScreen) ;
            
            __SpinEditSelectByPolygonBufferMap = new TGIS_SpinEdit() ;
            __SpinEditSelectByPolygonBufferMap.Location = new System.Drawing.Point(224, 16) ;
            __SpinEditSelectByPolygonBufferMap.MinVal = System.Double.MinValue ;
            __SpinEditSelectByPolygonBufferMap.MaxVal = System.Double.MaxValue ;
            __SpinEditSelectByPolygonBufferMap.Mode = TGIS_SpinEditMode.spinVALUE ;
            __SpinEditSelectByPolygonBufferMap.Precision = 99 ;
            __SpinEditSelectByPolygonBufferMap.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditSelectByPolygonBufferMap.TabIndex = 5 ;
            __SpinEditSelectByPolygonBufferMap.TextChanged += new System.EventHandler( this.__SpinEdit1_TextChanged ) ;
            __GroupBox2.Controls.Add(__SpinEditSelectByPolygonBufferMap) ;
            
            __SpinEditSelectFreehandBufferScreen = new TGIS_SpinEdit() ;
            __SpinEditSelectFreehandBufferScreen.Increment = 1 ;
            __SpinEditSelectFreehandBufferScreen.Location = new System.Drawing.Point(0, 16) ;
            __SpinEditSelectFreehandBufferScreen.MinVal = -100 ;
            __SpinEditSelectFreehandBufferScreen.MaxVal = 100 ;
            __SpinEditSelectFreehandBufferScreen.Mode = TGIS_SpinEditMode.spinVALUE ;
            __SpinEditSelectFreehandBufferScreen.Precision = 0 ;
            __SpinEditSelectFreehandBufferScreen.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditSelectFreehandBufferScreen.TabIndex = 1 ;
            __SpinEditSelectFreehandBufferScreen.Value = 0 ;
            __SpinEditSelectFreehandBufferScreen.TextChanged += new System.EventHandler( this.__SpinEdit1_TextChanged ) ;
            __GroupBox2.Controls.Add(__SpinEditSelectFreehandBufferScreen) ;
            
            __SpinEditSelectFreehandMinPointDistanceScreen = new TGIS_SpinEdit() ;
            __SpinEditSelectFreehandMinPointDistanceScreen.Increment = 1 ;
            __SpinEditSelectFreehandMinPointDistanceScreen.Location = new System.Drawing.Point(0, 112) ;
            __SpinEditSelectFreehandMinPointDistanceScreen.MaxVal = 1000000 ;
            __SpinEditSelectFreehandMinPointDistanceScreen.Mode = TGIS_SpinEditMode.spinUNITS ;
            __SpinEditSelectFreehandMinPointDistanceScreen.Precision = 0 ;
            __SpinEditSelectFreehandMinPointDistanceScreen.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditSelectFreehandMinPointDistanceScreen.TabIndex = 3 ;
            __SpinEditSelectFreehandMinPointDistanceScreen.TextChanged += new System.EventHandler( this.__SpinEdit1_TextChanged ) ;
            __GroupBox2.Controls.Add(__SpinEditSelectFreehandMinPointDistanceScreen) ;
            
            __SpinEditSelectFreehandMinPointDistanceMap = new TGIS_SpinEdit() ;
            __SpinEditSelectFreehandMinPointDistanceMap.Increment = 1 ;
            __SpinEditSelectFreehandMinPointDistanceMap.Location = new System.Drawing.Point(112, 112) ;
            __SpinEditSelectFreehandMinPointDistanceMap.MaxVal = 1000000 ;
            __SpinEditSelectFreehandMinPointDistanceMap.Mode = TGIS_SpinEditMode.spinUNITS ;
            __SpinEditSelectFreehandMinPointDistanceMap.Precision = 0 ;
            __SpinEditSelectFreehandMinPointDistanceMap.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditSelectFreehandMinPointDistanceMap.TabIndex = 15 ;
            __SpinEditSelectFreehandMinPointDistanceMap.TextChanged += new System.EventHandler( this.__SpinEdit1_TextChanged ) ;
            __GroupBox2.Controls.Add(__SpinEditSelectFreehandMinPointDistanceMap) ;
            
            __SpinEditSelectFreehandBufferMap = new TGIS_SpinEdit() ;
            __SpinEditSelectFreehandBufferMap.Increment = 1 ;
            __SpinEditSelectFreehandBufferMap.Location = new System.Drawing.Point(224, 112) ;
            __SpinEditSelectFreehandBufferMap.MaxVal = 1000000 ;
            __SpinEditSelectFreehandBufferMap.Mode = TGIS_SpinEditMode.spinUNITS ;
            __SpinEditSelectFreehandBufferMap.Precision = 0 ;
            __SpinEditSelectFreehandBufferMap.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditSelectFreehandBufferMap.TabIndex = 17 ;
            __SpinEditSelectFreehandBufferMap.TextChanged += new System.EventHandler( this.__SpinEdit1_TextChanged ) ;
            __GroupBox2.Controls.Add(__SpinEditSelectFreehandBufferMap) ;
            
            __SpinEditSelectFreehandMinNodeDistanceScreen = new TGIS_SpinEdit() ;
            __SpinEditSelectFreehandMinNodeDistanceScreen.Increment = 1 ;
            __SpinEditSelectFreehandMinNodeDistanceScreen.Location = new System.Drawing.Point(0, 112) ;
            __SpinEditSelectFreehandMinNodeDistanceScreen.MaxVal = 1000000 ;
            __SpinEditSelectFreehandMinNodeDistanceScreen.Mode = TGIS_SpinEditMode.spinUNITS ;
            __SpinEditSelectFreehandMinNodeDistanceScreen.Precision = 0 ;
            __SpinEditSelectFreehandMinNodeDistanceScreen.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditSelectFreehandMinNodeDistanceScreen.TabIndex = 13 ;
            __SpinEditSelectFreehandMinNodeDistanceScreen.TextChanged += new System.EventHandler( this.__SpinEdit1_TextChanged ) ;
            __GroupBox4.Controls.Add(__SpinEditSelectFreehandMinNodeDistanceScreen) ;
            
            __SpinEditEditAllRectangleMinSizeScreen = new TGIS_SpinEdit() ;
            __SpinEditEditAllRectangleMinSizeScreen.Increment = 1 ;
            __SpinEditEditAllRectangleMinSizeScreen.Location = new System.Drawing.Point(112, 112) ;
            __SpinEditEditAllRectangleMinSizeScreen.MaxVal = 1000000 ;
            __SpinEditEditAllRectangleMinSizeScreen.Mode = TGIS_SpinEditMode.spinUNITS ;
            __SpinEditEditAllRectangleMinSizeScreen.Precision = 0 ;
            __SpinEditEditAllRectangleMinSizeScreen.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditEditAllRectangleMinSizeScreen.TabIndex = 15 ;
            __SpinEditEditAllRectangleMinSizeScreen.TextChanged += new System.EventHandler( this.__SpinEdit1_TextChanged ) ;
            __GroupBox4.Controls.Add(__SpinEditEditAllRectangleMinSizeScreen) ;
            
            __SpinEditEditAllCircleMinRadiusScreen = new TGIS_SpinEdit() ;
            __SpinEditEditAllCircleMinRadiusScreen.Increment = 1 ;
            __SpinEditEditAllCircleMinRadiusScreen.Location = new System.Drawing.Point(224, 112) ;
            __SpinEditEditAllCircleMinRadiusScreen.MaxVal = 1000000 ;
            __SpinEditEditAllCircleMinRadiusScreen.Mode = TGIS_SpinEditMode.spinUNITS ;
            __SpinEditEditAllCircleMinRadiusScreen.Precision = 0 ;
            __SpinEditEditAllCircleMinRadiusScreen.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditEditAllCircleMinRadiusScreen.TabIndex = 17 ;
            __SpinEditEditAllCircleMinRadiusScreen.TextChanged += new System.EventHandler( this.__SpinEdit1_TextChanged ) ;
            __GroupBox4.Controls.Add(__SpinEditEditAllCircleMinRadiusScreen) ;
            
            __SpinEditEditSelectedTryIntersectMap = new TGIS_SpinEdit() ;
            __SpinEditEditSelectedTryIntersectMap.Location = new System.Drawing.Point(112, 16) ;
            __SpinEditEditSelectedTryIntersectMap.MinVal = System.Double.MinValue ;
            __SpinEditEditSelectedTryIntersectMap.MaxVal = System.Double.MaxValue ;
            __SpinEditEditSelectedTryIntersectMap.Mode = TGIS_SpinEditMode.spinVALUE ;
            __SpinEditEditSelectedTryIntersectMap.Precision = 99 ;
            __SpinEditEditSelectedTryIntersectMap.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditEditSelectedTryIntersectMap.TabIndex = 3 ;
            __SpinEditEditSelectedTryIntersectMap.TextChanged += new System.EventHandler( this.__SpinEdit1_TextChanged ) ;
            __GroupBox4.Controls.Add(__SpinEditEditSelectedTryIntersectMap) ;
            
            __SpinEditEditSelectedSnapMap = new TGIS_SpinEdit() ;
            __SpinEditEditSelectedSnapMap.Location = new System.Drawing.Point(224, 16) ;
            __SpinEditEditSelectedSnapMap.MinVal = System.Double.MinValue ;
            __SpinEditEditSelectedSnapMap.MaxVal = System.Double.MaxValue ;
            __SpinEditEditSelectedSnapMap.Mode = TGIS_SpinEditMode.spinVALUE ;
            __SpinEditEditSelectedSnapMap.Precision = 99 ;
            __SpinEditEditSelectedSnapMap.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditEditSelectedSnapMap.TabIndex = 5 ;
            __SpinEditEditSelectedSnapMap.TextChanged += new System.EventHandler( this.__SpinEdit1_TextChanged ) ;
            __GroupBox4.Controls.Add(__SpinEditEditSelectedSnapMap) ;
            
            __SpinEditEditSelectedMinDistanceScreen = new TGIS_SpinEdit() ;
            __SpinEditEditSelectedMinDistanceScreen.Increment = 1 ;
            __SpinEditEditSelectedMinDistanceScreen.Location = new System.Drawing.Point(0, 16) ;
            __SpinEditEditSelectedMinDistanceScreen.MinVal = -100 ;
            __SpinEditEditSelectedMinDistanceScreen.MaxVal = 100 ;
            __SpinEditEditSelectedMinDistanceScreen.Mode = TGIS_SpinEditMode.spinVALUE ;
            __SpinEditEditSelectedMinDistanceScreen.Precision = 0 ;
            __SpinEditEditSelectedMinDistanceScreen.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditEditSelectedMinDistanceScreen.TabIndex = 1 ;
            __SpinEditEditSelectedMinDistanceScreen.Value = 0 ;
            __SpinEditEditSelectedMinDistanceScreen.TextChanged += new System.EventHandler( this.__SpinEdit1_TextChanged ) ;
            __GroupBox4.Controls.Add(__SpinEditEditSelectedMinDistanceScreen) ;
            
            __SpinEditEditIntervalsInterval = new TGIS_SpinEdit() ;
            __SpinEditEditIntervalsInterval.Increment = 1 ;
            __SpinEditEditIntervalsInterval.Location = new System.Drawing.Point(112, 16) ;
            __SpinEditEditIntervalsInterval.MaxVal = 1000000 ;
            __SpinEditEditIntervalsInterval.Mode = TGIS_SpinEditMode.spinUNITS ;
            __SpinEditEditIntervalsInterval.Precision = 0 ;
            __SpinEditEditIntervalsInterval.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditEditIntervalsInterval.TabIndex = 3 ;
            __SpinEditEditIntervalsInterval.TextChanged += new System.EventHandler( this.__SpinEditIntervals_TextChanged ) ;
            __GroupBox6.Controls.Add(__SpinEditEditIntervalsInterval) ;
            
            __SpinEditEditIntervalsSlope = new TGIS_SpinEdit() ;
            __SpinEditEditIntervalsSlope.Increment = 1 ;
            __SpinEditEditIntervalsSlope.Location = new System.Drawing.Point(112, 128) ;
            __SpinEditEditIntervalsSlope.MaxVal = 1000000 ;
            __SpinEditEditIntervalsSlope.Mode = TGIS_SpinEditMode.spinUNITS ;
            __SpinEditEditIntervalsSlope.Precision = 0 ;
            __SpinEditEditIntervalsSlope.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditEditIntervalsSlope.TabIndex = 15 ;
            __SpinEditEditIntervalsSlope.TextChanged += new System.EventHandler( this.__SpinEditIntervals_TextChanged ) ;
            __GroupBox6.Controls.Add(__SpinEditEditIntervalsSlope) ;
            
            __SpinEditEditIntervalsOrigin = new TGIS_SpinEdit() ;
            __SpinEditEditIntervalsOrigin.Increment = 5 ;
            __SpinEditEditIntervalsOrigin.Location = new System.Drawing.Point(224, 128) ;
            __SpinEditEditIntervalsOrigin.MinVal = -180 ;
            __SpinEditEditIntervalsOrigin.MaxVal = 360 ;
            __SpinEditEditIntervalsOrigin.Mode = TGIS_SpinEditMode.spinVALUE ;
            __SpinEditEditIntervalsOrigin.Precision = 0 ;
            __SpinEditEditIntervalsOrigin.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditEditIntervalsOrigin.TabIndex = 17 ;
            __SpinEditEditIntervalsOrigin.TextChanged += new System.EventHandler( this.__SpinEditIntervals_TextChanged ) ;
            __GroupBox6.Controls.Add(__SpinEditEditIntervalsOrigin) ;
            
            __SpinEditEditIntervalsStep = new TGIS_SpinEdit() ;
            __SpinEditEditIntervalsStep.Increment = 1 ;
            __SpinEditEditIntervalsStep.Location = new System.Drawing.Point(112, 16) ;
            __SpinEditEditIntervalsStep.MaxVal = 1000000 ;
            __SpinEditEditIntervalsStep.Mode = TGIS_SpinEditMode.spinUNITS ;
            __SpinEditEditIntervalsStep.Precision = 0 ;
            __SpinEditEditIntervalsStep.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditEditIntervalsStep.TabIndex = 3 ;
            __SpinEditEditIntervalsStep.TextChanged += new System.EventHandler( this.__SpinEditIntervals_TextChanged ) ;
            __GroupBox3.Controls.Add(__SpinEditEditIntervalsStep) ;
            
            __SpinEditEditIntervalsPrecision = new TGIS_SpinEdit() ;
            __SpinEditEditIntervalsPrecision.Increment = 1 ;
            __SpinEditEditIntervalsPrecision.Location = new System.Drawing.Point(0, 16) ;
            __SpinEditEditIntervalsPrecision.MaxVal = 1000000 ;
            __SpinEditEditIntervalsPrecision.Mode = TGIS_SpinEditMode.spinUNITS ;
            __SpinEditEditIntervalsPrecision.Precision = 0 ;
            __SpinEditEditIntervalsPrecision.Size = new System.Drawing.Size(121, 21) ;
            __SpinEditEditIntervalsPrecision.TabIndex = 1 ;
            __SpinEditEditIntervalsPrecision.TextChanged += new System.EventHandler( this.__SpinEditIntervals_TextChanged ) ;
            __GroupBox5.Controls.Add(__SpinEditEditIntervalsPrecision) ;
            
            __SpinEditLabelPositionSlope = new TGIS_SpinEdit() ;
            __SpinEditLabelPositionSlope.Increment = 1 ;
            __SpinEditLabelPositionSlope.Location = new System.Drawing.Point(112, 80) ;
            __SpinEditLabelPositionSlope.MaxVal = 1000000 ;
            __SpinEditLabelPositionSlope.Mode = TGIS_SpinEditMode.spinUNITS ;
            __SpinEditLabelPositionSlope.Precision = 0 ;
            __SpinEditLabelPositionSlope.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditLabelPositionSlope.TabIndex = 10 ;
            __SpinEditLabelPositionSlope.TextChanged += new System.EventHandler( this.__SpinEditAlignmentAngle_TextChanged ) ;
            __GroupBox7.Controls.Add(__SpinEditLabelPositionSlope) ;
            
            __SpinEditLabelPositionOrigin = new TGIS_SpinEdit() ;
            __SpinEditLabelPositionOrigin.Increment = 5 ;
            __SpinEditLabelPositionOrigin.Location = new System.Drawing.Point(224, 80) ;
            __SpinEditLabelPositionOrigin.MinVal = -180 ;
            __SpinEditLabelPositionOrigin.MaxVal = 360 ;
            __SpinEditLabelPositionOrigin.Mode = TGIS_SpinEditMode.spinVALUE ;
            __SpinEditLabelPositionOrigin.Precision = 0 ;
            __SpinEditLabelPositionOrigin.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditLabelPositionOrigin.TabIndex = 12 ;
            __SpinEditLabelPositionOrigin.TextChanged += new System.EventHandler( this.__SpinEditAlignmentAngle_TextChanged ) ;
            __GroupBox7.Controls.Add(__SpinEditLabelPositionOrigin) ;
            
            __SpinEditLabelPositionOffsetHorz = new TGIS_SpinEdit() ;
            __SpinEditLabelPositionOffsetHorz.Increment = 1 ;
            __SpinEditLabelPositionOffsetHorz.Location = new System.Drawing.Point(0, 128) ;
            __SpinEditLabelPositionOffsetHorz.MaxVal = 1000000 ;
            __SpinEditLabelPositionOffsetHorz.Mode = TGIS_SpinEditMode.spinUNITS ;
            __SpinEditLabelPositionOffsetHorz.Precision = 0 ;
            __SpinEditLabelPositionOffsetHorz.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditLabelPositionOffsetHorz.TabIndex = 14 ;
            __SpinEditLabelPositionOffsetHorz.TextChanged += new System.EventHandler( this.__SpinEditAlignmentAngle_TextChanged ) ;
            __GroupBox7.Controls.Add(__SpinEditLabelPositionOffsetHorz) ;
            
            __SpinEditLabelPositionOffsetVert = new TGIS_SpinEdit() ;
            __SpinEditLabelPositionOffsetVert.Increment = 1 ;
            __SpinEditLabelPositionOffsetVert.Location = new System.Drawing.Point(112, 16) ;
            __SpinEditLabelPositionOffsetVert.MaxVal = 1000000 ;
            __SpinEditLabelPositionOffsetVert.Mode = TGIS_SpinEditMode.spinUNITS ;
            __SpinEditLabelPositionOffsetVert.Precision = 0 ;
            __SpinEditLabelPositionOffsetVert.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditLabelPositionOffsetVert.TabIndex = 3 ;
            __SpinEditLabelPositionOffsetVert.TextChanged += new System.EventHandler( this.__SpinEditAlignmentAngle_TextChanged ) ;
            __GroupBox18.Controls.Add(__SpinEditLabelPositionOffsetVert) ;
            
            __SpinEditLabelPositionOffsetDistance = new TGIS_SpinEdit() ;
            __SpinEditLabelPositionOffsetDistance.Increment = 1 ;
            __SpinEditLabelPositionOffsetDistance.Location = new System.Drawing.Point(112, 128) ;
            __SpinEditLabelPositionOffsetDistance.MaxVal = 1000000 ;
            __SpinEditLabelPositionOffsetDistance.Mode = TGIS_SpinEditMode.spinUNITS ;
            __SpinEditLabelPositionOffsetDistance.Precision = 0 ;
            __SpinEditLabelPositionOffsetDistance.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditLabelPositionOffsetDistance.TabIndex = 15 ;
            __SpinEditLabelPositionOffsetDistance.TextChanged += new System.EventHandler( this.__SpinEditAlignmentAngle_TextChanged ) ;
            __GroupBox18.Controls.Add(__SpinEditLabelPositionOffsetDistance) ;
            
            __SpinEditLabelPositionAlignmentAngle = new TGIS_SpinEdit() ;
            __SpinEditLabelPositionAlignmentAngle.Increment = 5 ;
            __SpinEditLabelPositionAlignmentAngle.Location = new System.Drawing.Point(224, 128) ;
            __SpinEditLabelPositionAlignmentAngle.MinVal = -180 ;
            __SpinEditLabelPositionAlignmentAngle.MaxVal = 360 ;
            __SpinEditLabelPositionAlignmentAngle.Mode = TGIS_SpinEditMode.spinVALUE ;
            __SpinEditLabelPositionAlignmentAngle.Precision = 0 ;
            __SpinEditLabelPositionAlignmentAngle.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditLabelPositionAlignmentAngle.TabIndex = 17 ;
            __SpinEditLabelPositionAlignmentAngle.TextChanged += new System.EventHandler( this.__SpinEditAlignmentAngle_TextChanged ) ;
            __GroupBox18.Controls.Add(__SpinEditLabelPositionAlignmentAngle) ;
            
            __SpinEditEditMaxKnifeDistanceScreen = new TGIS_SpinEdit() ;
            __SpinEditEditMaxKnifeDistanceScreen.Increment = 1 ;
            __SpinEditEditMaxKnifeDistanceScreen.Location = new System.Drawing.Point(8, 24) ;
            __SpinEditEditMaxKnifeDistanceScreen.MaxVal = 1000000 ;
            __SpinEditEditMaxKnifeDistanceScreen.Mode = TGIS_SpinEditMode.spinUNITS ;
            __SpinEditEditMaxKnifeDistanceScreen.Precision = 0 ;
            __SpinEditEditMaxKnifeDistanceScreen.Size = new System.Drawing.Size(121, 21) ;
            __SpinEditEditMaxKnifeDistanceScreen.TabIndex = 1 ;
            __SpinEditEditMaxKnifeDistanceScreen.TextChanged += new System.EventHandler( this.__SpinEditAlignmentAngle_TextChanged ) ;
            __GroupBox8.Controls.Add(__SpinEditEditMaxKnifeDistanceScreen) ;
            
            __SpinEditEditMinDistanceScreen = new TGIS_SpinEdit() ;
            __SpinEditEditMinDistanceScreen.Increment = 1 ;
            __SpinEditEditMinDistanceScreen.Location = new System.Drawing.Point(112, 16) ;
            __SpinEditEditMinDistanceScreen.MaxVal = 1000000 ;
            __SpinEditEditMinDistanceScreen.Mode = TGIS_SpinEditMode.spinUNITS ;
            __SpinEditEditMinDistanceScreen.Precision = 0 ;
            __SpinEditEditMinDistanceScreen.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditEditMinDistanceScreen.TabIndex = 3 ;
            __SpinEditEditMinDistanceScreen.TextChanged += new System.EventHandler( this.__SpinEditMinDistance_TextChanged ) ;
            __GroupBox9.Controls.Add(__SpinEditEditMinDistanceScreen) ;
            
            __SpinEditEditMinDistanceAngle = new TGIS_SpinEdit() ;
            __SpinEditEditMinDistanceAngle.Increment = 5 ;
            __SpinEditEditMinDistanceAngle.Location = new System.Drawing.Point(112, 128) ;
            __SpinEditEditMinDistanceAngle.MinVal = -180 ;
            __SpinEditEditMinDistanceAngle.MaxVal = 360 ;
            __SpinEditEditMinDistanceAngle.Mode = TGIS_SpinEditMode.spinVALUE ;
            __SpinEditEditMinDistanceAngle.Precision = 0 ;
            __SpinEditEditMinDistanceAngle.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditEditMinDistanceAngle.TabIndex = 15 ;
            __SpinEditEditMinDistanceAngle.TextChanged += new System.EventHandler( this.__SpinEditMinDistance_TextChanged ) ;
            __GroupBox9.Controls.Add(__SpinEditEditMinDistanceAngle) ;
            
            __SpinEditEditExtrudeAltitude = new TGIS_SpinEdit() ;
            __SpinEditEditExtrudeAltitude.Increment = 1 ;
            __SpinEditEditExtrudeAltitude.Location = new System.Drawing.Point(112, 16) ;
            __SpinEditEditExtrudeAltitude.MaxVal = 1000000 ;
            __SpinEditEditExtrudeAltitude.Mode = TGIS_SpinEditMode.spinUNITS ;
            __SpinEditEditExtrudeAltitude.Precision = 0 ;
            __SpinEditEditExtrudeAltitude.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditEditExtrudeAltitude.TabIndex = 3 ;
            __SpinEditEditExtrudeAltitude.TextChanged += new System.EventHandler( this.__SpinEditMinDistance_TextChanged ) ;
            __GroupBox10.Controls.Add(__SpinEditEditExtrudeAltitude) ;
            
            __SpinEditEditThresholdTolerance = new TGIS_SpinEdit() ;
            __SpinEditEditThresholdTolerance.Increment = 1 ;
            __SpinEditEditThresholdTolerance.Location = new System.Drawing.Point(8, 24) ;
            __SpinEditEditThresholdTolerance.MaxVal = 1000000 ;
            __SpinEditEditThresholdTolerance.Mode = TGIS_SpinEditMode.spinUNITS ;
            __SpinEditEditThresholdTolerance.Precision = 0 ;
            __SpinEditEditThresholdTolerance.Size = new System.Drawing.Size(121, 21) ;
            __SpinEditEditThresholdTolerance.TabIndex = 1 ;
            __SpinEditEditThresholdTolerance.TextChanged += new System.EventHandler( this.__SpinEditMinDistance_TextChanged ) ;
            __GroupBox13.Controls.Add(__SpinEditEditThresholdTolerance) ;
            
            __SpinEditEditStreamThreshold = new TGIS_SpinEdit() ;
            __SpinEditEditStreamThreshold.Increment = 1 ;
            __SpinEditEditStreamThreshold.Location = new System.Drawing.Point(112, 16) ;
            __SpinEditEditStreamThreshold.MaxVal = 1000000 ;
            __SpinEditEditStreamThreshold.Mode = TGIS_SpinEditMode.spinUNITS ;
            __SpinEditEditStreamThreshold.Precision = 0 ;
            __SpinEditEditStreamThreshold.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditEditStreamThreshold.TabIndex = 3 ;
            __SpinEditEditStreamThreshold.TextChanged += new System.EventHandler( this.__SpinEditStreamBuffer_TextChanged ) ;
            __GroupBox12.Controls.Add(__SpinEditEditStreamThreshold) ;
            
            __SpinEditEditStreamBuffer = new TGIS_SpinEdit() ;
            __SpinEditEditStreamBuffer.Increment = 1 ;
            __SpinEditEditStreamBuffer.Location = new System.Drawing.Point(0, 16) ;
            __SpinEditEditStreamBuffer.MaxVal = 1000000 ;
            __SpinEditEditStreamBuffer.Mode = TGIS_SpinEditMode.spinUNITS ;
            __SpinEditEditStreamBuffer.Precision = 0 ;
            __SpinEditEditStreamBuffer.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditEditStreamBuffer.TabIndex = 1 ;
            __SpinEditEditStreamBuffer.TextChanged += new System.EventHandler( this.__SpinEditStreamBuffer_TextChanged ) ;
            __GroupBox12.Controls.Add(__SpinEditEditStreamBuffer) ;
            
            __SpinEditLabelGapWidth = new TGIS_SpinEdit() ;
            __SpinEditLabelGapWidth.Increment = 1 ;
            __SpinEditLabelGapWidth.Location = new System.Drawing.Point(112, 16) ;
            __SpinEditLabelGapWidth.MaxVal = 1000000 ;
            __SpinEditLabelGapWidth.Mode = TGIS_SpinEditMode.spinUNITS ;
            __SpinEditLabelGapWidth.Precision = 0 ;
            __SpinEditLabelGapWidth.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditLabelGapWidth.TabIndex = 3 ;
            __SpinEditLabelGapWidth.TextChanged += new System.EventHandler( this.__SpinEditStreamBuffer_TextChanged ) ;
            __GroupBox14.Controls.Add(__SpinEditLabelGapWidth) ;
            
            __SpinEditEditInsertPoiAltitude = new TGIS_SpinEdit() ;
            __SpinEditEditInsertPoiAltitude.Increment = 1 ;
            __SpinEditEditInsertPoiAltitude.Location = new System.Drawing.Point(8, 24) ;
            __SpinEditEditInsertPoiAltitude.MaxVal = 1000000 ;
            __SpinEditEditInsertPoiAltitude.Mode = TGIS_SpinEditMode.spinUNITS ;
            __SpinEditEditInsertPoiAltitude.Precision = 0 ;
            __SpinEditEditInsertPoiAltitude.Size = new System.Drawing.Size(121, 21) ;
            __SpinEditEditInsertPoiAltitude.TabIndex = 1 ;
            __SpinEditEditInsertPoiAltitude.TextChanged += new System.EventHandler( this.__SpinEditStreamBuffer_TextChanged ) ;
            __GroupBox15.Controls.Add(__SpinEditEditInsertPoiAltitude) ;
            
            __SpinEditMarkerOriginX = new TGIS_SpinEdit() ;
            __SpinEditMarkerOriginX.Increment = 1 ;
            __SpinEditMarkerOriginX.Location = new System.Drawing.Point(112, 16) ;
            __SpinEditMarkerOriginX.MaxVal = 1000000 ;
            __SpinEditMarkerOriginX.Mode = TGIS_SpinEditMode.spinUNITS ;
            __SpinEditMarkerOriginX.Precision = 0 ;
            __SpinEditMarkerOriginX.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditMarkerOriginX.TabIndex = 3 ;
            __SpinEditMarkerOriginX.TextChanged += new System.EventHandler( this.__SpinEditMarkerOriginX_TextChanged ) ;
            __GroupBox16.Controls.Add(__SpinEditMarkerOriginX) ;
            
            __SpinEditOffset1 = new TGIS_SpinEdit() ;
            __SpinEditOffset1.Increment = 5 ;
            __SpinEditOffset1.Location = new System.Drawing.Point(8, 24) ;
            __SpinEditOffset1.MinVal = -100 ;
            __SpinEditOffset1.MaxVal = 100 ;
            __SpinEditOffset1.Mode = TGIS_SpinEditMode.spinVALUE ;
            __SpinEditOffset1.Precision = 0 ;
            __SpinEditOffset1.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditOffset1.TabIndex = 1 ;
            __SpinEditOffset1.TextChanged += new System.EventHandler( this.__SpinEditOffset_TextChanged ) ;
            __GroupBox11.Controls.Add(__SpinEditOffset1) ;
            
            __SpinEditOffset2 = new TGIS_SpinEdit() ;
            __SpinEditOffset2.Increment = 5 ;
            __SpinEditOffset2.Location = new System.Drawing.Point(120, 24) ;
            __SpinEditOffset2.MinVal = -100 ;
            __SpinEditOffset2.MaxVal = 100 ;
            __SpinEditOffset2.Mode = TGIS_SpinEditMode.spinVALUE ;
            __SpinEditOffset2.Precision = 0 ;
            __SpinEditOffset2.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditOffset2.TabIndex = 3 ;
            __SpinEditOffset2.TextChanged += new System.EventHandler( this.__SpinEditOffset_TextChanged ) ;
            __GroupBox11.Controls.Add(__SpinEditOffset2) ;
            
            __SpinEditOffset3 = new TGIS_SpinEdit() ;
            __SpinEditOffset3.Increment = 5 ;
            __SpinEditOffset3.Location = new System.Drawing.Point(232, 24) ;
            __SpinEditOffset3.MinVal = -100 ;
            __SpinEditOffset3.MaxVal = 100 ;
            __SpinEditOffset3.Mode = TGIS_SpinEditMode.spinVALUE ;
            __SpinEditOffset3.Precision = 0 ;
            __SpinEditOffset3.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditOffset3.TabIndex = 5 ;
            __SpinEditOffset3.TextChanged += new System.EventHandler( this.__SpinEditOffset_TextChanged ) ;
            __GroupBox11.Controls.Add(__SpinEditOffset3) ;
            
            __SpinEditOffset4 = new TGIS_SpinEdit() ;
            __SpinEditOffset4.Increment = 5 ;
            __SpinEditOffset4.Location = new System.Drawing.Point(8, 72) ;
            __SpinEditOffset4.MinVal = -100 ;
            __SpinEditOffset4.MaxVal = 100 ;
            __SpinEditOffset4.Mode = TGIS_SpinEditMode.spinVALUE ;
            __SpinEditOffset4.Precision = 0 ;
            __SpinEditOffset4.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditOffset4.TabIndex = 7 ;
            __SpinEditOffset4.TextChanged += new System.EventHandler( this.__SpinEditOffset_TextChanged ) ;
            __GroupBox11.Controls.Add(__SpinEditOffset4) ;
            
            __SpinEditOffset5 = new TGIS_SpinEdit() ;
            __SpinEditOffset5.Increment = 5 ;
            __SpinEditOffset5.Location = new System.Drawing.Point(120, 72) ;
            __SpinEditOffset5.MinVal = -100 ;
            __SpinEditOffset5.MaxVal = 100 ;
            __SpinEditOffset5.Mode = TGIS_SpinEditMode.spinVALUE ;
            __SpinEditOffset5.Precision = 0 ;
            __SpinEditOffset5.Size = new System.Drawing.Size(97, 21) ;
            __SpinEditOffset5.TabIndex = 9 ;
            __SpinEditOffset5.TextChanged += new System.EventHandler( this.__SpinEditOffset_TextChanged ) ;
            __GroupBox11.Controls.Add(__SpinEditOffset5) ;
            
            __SpinEditEditTransformPerpendicular = new TGIS_SpinEdit() ;
            __SpinEditEditTransformPerpendicular.Location = new System.Drawing.Point(72, 32) ;
            __SpinEditEditTransformPerpendicular.MinVal = System.Double.MinValue ;
            __SpinEditEditTransformPerpendicular.MaxVal = System.Double.MaxValue ;
            __SpinEditEditTransformPerpendicular.Mode = TGIS_SpinEditMode.spinVALUE ;
            __SpinEditEditTransformPerpendicular.Precision = 99 ;
            __SpinEditEditTransformPerpendicular.Size = new System.Drawing.Size(57, 21) ;
            __SpinEditEditTransformPerpendicular.TabIndex = 5 ;
            __SpinEditEditTransformPerpendicular.TextChanged += new System.EventHandler( this.__SpinEditTransform_TextChanged ) ;
            __GroupBox17.Controls.Add(__SpinEditEditTransformPerpendicular) ;
            
            __SpinEditEditTransformDistance = new TGIS_SpinEdit() ;
            __SpinEditEditTransformDistance.Location = new System.Drawing.Point(128, 32) ;
            __SpinEditEditTransformDistance.MinVal = System.Double.MinValue ;
            __SpinEditEditTransformDistance.MaxVal = System.Double.MaxValue ;
            __SpinEditEditTransformDistance.Mode = TGIS_SpinEditMode.spinVALUE ;
            __SpinEditEditTransformDistance.Precision = 99 ;
            __SpinEditEditTransformDistance.Size = new System.Drawing.Size(57, 21) ;
            __SpinEditEditTransformDistance.TabIndex = 7 ;
            __SpinEditEditTransformDistance.TextChanged += new System.EventHandler( this.__SpinEditTransform_TextChanged ) ;
            __GroupBox17.Controls.Add(__SpinEditEditTransformDistance) ;
            
            __TGIS_ViewerWnd1 = new TGIS_ViewerWnd() ;
            __TGIS_ViewerWnd1.AutoCenter = false ;
            __TGIS_ViewerWnd1.BackColor = System.Drawing.SystemColors.Control ;
            __TGIS_ViewerWnd1.BigExtentMargin = -10 ;
            __TGIS_ViewerWnd1.BorderStyle = System.Windows.Forms.BorderStyle.None ;
            __TGIS_ViewerWnd1.CachedPaint = true ;
            __TGIS_ViewerWnd1.CodePage = 0 ;
            __TGIS_ViewerWnd1.Copyright = 
"VABhAHQAdQBrAEcASQBTACAARABlAHYAZQBsAG8AcABlAHIAIABLAGUAcgBuAGUAbAAuACAAJABWAGUAcgBzAGkAbwBuADoAIABEAEsAIAA4AC4AMQAzAC4AMQA1ACAAJAAgACQAQwBvAHAAeQByAGkAZwBoAHQAIAAgACAAKABjACkAMQA5ADkANwAtADIAMAAwADAAIABUAEEAVABVAEsALAAgACgAYwApADIAMAAwADAALQAyADAAMAA4ACAAVABhAHQAdQBrAEcASQBTACAASQBuAGMALgAgAEEATABMACAAUgBJAEcASABUAFMAIABSAEUAUwBFAFIAVgBFAEQALgAgACQA" ;
            __TGIS_ViewerWnd1.Cursor = System.Windows.Forms.Cursors.Default ;
            __TGIS_ViewerWnd1.CursorForDrag = System.Windows.Forms.Cursors.Default ;
            __TGIS_ViewerWnd1.CursorForEdit = System.Windows.Forms.Cursors.Default ;
            __TGIS_ViewerWnd1.CursorForSelect = System.Windows.Forms.Cursors.Default ;
            __TGIS_ViewerWnd1.CursorForZoom = System.Windows.Forms.Cursors.Default ;
            __TGIS_ViewerWnd1.Device = TGIS_Device.gisDeviceWindow ;
            __TGIS_ViewerWnd1.Enabled = false ;
            __TGIS_ViewerWnd1.FullPaint = true ;
            __TGIS_ViewerWnd1.IncrementalPaint = false ;
            __TGIS_ViewerWnd1.InterruptByEsc = true ;
            __TGIS_ViewerWnd1.Location = new System.Drawing.Point(360, 136) ;
            __TGIS_ViewerWnd1.Mode = TGIS_ViewerMode.gisSelect ;
            __TGIS_ViewerWnd1.ModeMouseButton = System.Windows.Forms.MouseButtons.Left ;
            __TGIS_ViewerWnd1.Name = "GisPreview" ;
            __TGIS_ViewerWnd1.OldCachedPaint = false ;
            __TGIS_ViewerWnd1.OutCodePage = 0 ;
            __TGIS_ViewerWnd1.PrinterTileSize = 512 ;
            __TGIS_ViewerWnd1.PrintFooter = null ;
            __TGIS_ViewerWnd1.PrintFooterFont = new System.Drawing.Font("", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0))) ;
            __TGIS_ViewerWnd1.PrintFooterFontColor = System.Drawing.SystemColors.WindowText ;
            __TGIS_ViewerWnd1.PrintSubtitle = null ;
            __TGIS_ViewerWnd1.PrintSubtitleFont = new System.Drawing.Font("", 14F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0))) ;
            __TGIS_ViewerWnd1.PrintSubtitleFontColor = System.Drawing.SystemColors.WindowText ;
            __TGIS_ViewerWnd1.PrintTitle = null ;
            __TGIS_ViewerWnd1.PrintTitleFont = new System.Drawing.Font("", 18F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0))) ;
            __TGIS_ViewerWnd1.PrintTitleFontColor = System.Drawing.SystemColors.WindowText ;
            __TGIS_ViewerWnd1.Projection = null ;
            __TGIS_ViewerWnd1.RestrictedDrag = true ;
            __TGIS_ViewerWnd1.RotationAngle = 0 ;
            __TGIS_ViewerWnd1.ScaleAsFloat = 1 ;
            __TGIS_ViewerWnd1.ScaleAsText = "1:1" ;
            __TGIS_ViewerWnd1.ScrollBars = System.Windows.Forms.ScrollBars.None ;
            __TGIS_ViewerWnd1.SelectionColor = System.Drawing.Color.White ;
            __TGIS_ViewerWnd1.SelectionOutlineOnly = false ;
            __TGIS_ViewerWnd1.SelectionTransparency = 100 ;
            __TGIS_ViewerWnd1.SelectionWidth = 100 ;
            __TGIS_ViewerWnd1.Size = new System.Drawing.Size(89, 145) ;
            __TGIS_ViewerWnd1.TabIndex = 10 ;
            __TGIS_ViewerWnd1.UseRTree = false ;
            __TGIS_ViewerWnd1.Zoom = 1 ;
            __TGIS_ViewerWnd1.ZoomEx = 15 ;
            this.Controls.Add(__TGIS_ViewerWnd1) ;
        }
        #endregion
    }
}
