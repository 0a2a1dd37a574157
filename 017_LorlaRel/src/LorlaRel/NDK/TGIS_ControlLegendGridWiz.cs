/*
 * Implements a modal dialog that builds a pixel layer's altitude color zones from a minimum, an
 * optional middle value, a maximum, a zone step and a legend step. Execute stores the layer, the
 * target parameters and the help callback, seeds the spin edits from the layer's height range and
 * shows the form. The constructor must build the designer controls first, then the spin edits,
 * then the texts and button colors, because each stage uses controls made by the one before. Each
 * color button keeps its Color in Tag, which bApplyClick reads. On Apply, zone strings go into a
 * scratch parameter object, which is assigned to the caller's parameters before the dialog closes
 * with OK.
 */
namespace LorlaRel.NDK
{
  using System ;
  using Elrevia.Delphi;
  using System.Drawing;
  using System.Windows.Forms;
  using System.ComponentModel ;
  using Elrevia.Vcl;
  using Elrevia.Vcl.Units;
  using Math = System.Math;
  using Graphics = System.Drawing.Graphics;
  using LorlaRel.NDK.Units;
  using System.Runtime.InteropServices;



    [Elrevia.Delphi.TUnitName( "LorlaRel.NDK.GisControlLegendGridWizWFrm" )]
    /// <summary>
	/// Internal form for the Grid Wizard Editor.
	/// </summary>	
    public class TGIS_ControlLegendGridWiz : System.Windows.Forms.Form
    {
        #region private

            private System.ComponentModel.Container components;
            
            private Button bCancel ;
            private Button bHelp ;
            private Panel pnlMain ;
            private Label lblMin ;
            private Button btnMinColor ;
            private TGIS_SpinEdit speMin ;
            private CheckBox chkAvg ;
            private Button btnAvgColor ;
            private TGIS_SpinEdit speAvg ;
            private Button btnMaxColor ;
            private TGIS_SpinEdit speMax ;
            private Label lblMax ;
            private Label lblStep ;
            private TGIS_SpinEdit speStep ;
            private Label lblLegendStep ;
            private TGIS_SpinEdit speLegendStep ;
            private Button bPrev ;
            private Button bNext ;
            private Button bApply ;
            /// <summary>
            /// One color dialog serves all three color buttons; SelectColor preloads it with the
            /// clicked button's current color each time.
            /// </summary>
            private ColorDialog dlgColor ;

        #endregion //private

        #region internal fields

            /// <summary>
            /// Help callback passed to Execute; bHelpClick checks it for null, so a missing handler
            /// makes Help and F1 do nothing.
            /// </summary>
            protected internal TGIS_HelpEvent pOnHelp ;
            /// <summary>
            /// Layer given to Execute; only its MinHeight and MaxHeight are read, to seed the spin
            /// edits.
            /// </summary>
            internal TGIS_LayerPixel pLayer ;
            /// <summary>
            /// Caller-owned parameters that receive the generated zones. They must be set through
            /// Execute before Apply is pressed, since bApplyClick reads GridBand and GridNoValue
            /// from them.
            /// </summary>
            internal TGIS_ParamsSectionPixel pParams ;
            /// <summary>
            /// Current wizard page index. UpdateButtons shows Apply instead of Next on page 0 and
            /// enables Previous only above 0.
            /// </summary>
            internal int pStep ;

        #endregion //internal fields

        #region constructor

            /// <summary>
            /// The three initialization steps must run in this order: InitializeSpinEdits adds to
            /// pnlMain, which InitializeComponent creates, and InitializeTexts writes texts and
            /// colors onto controls from both.
            /// </summary>
            public TGIS_ControlLegendGridWiz()
            {
              InitializeComponent() ;
              InitializeSpinEdits() ;
              InitializeTexts() ;
            }

        #endregion //constructor

        #region Designer

            #region InitializeComponent
            
                /// <summary>
                /// Required method for Designer support - do not modify
                /// the contents of this method with the code editor.
                /// </summary>
                private void InitializeComponent()
                {
                  bCancel = new Button() ;
                  bHelp = new Button() ;
                  pnlMain = new Panel() ;
                  lblLegendStep = new Label() ;
                  lblStep = new Label() ;
                  lblMax = new Label() ;
                  btnMaxColor = new Button() ;
                  btnAvgColor = new Button() ;
                  chkAvg = new CheckBox() ;
                  btnMinColor = new Button() ;
                  lblMin = new Label() ;
                  bPrev = new Button() ;
                  bNext = new Button() ;
                  bApply = new Button() ;
                  dlgColor = new ColorDialog() ;
                  pnlMain.SuspendLayout() ;
                  this.SuspendLayout() ;
                  // 
                  // bCancel
                  // 
                  bCancel.DialogResult = DialogResult.Cancel ;
                  bCancel.Location = new System.Drawing.Point(368, 8) ;
                  bCancel.Name = cs.akt("") ;
                  bCancel.Size = new System.Drawing.Size(73, 25) ;
                  bCancel.TabIndex = 0 ;
                  bCancel.Text = cs.akt("") ;
                  bCancel.Click += new System.EventHandler(bCancelClick) ;
                  // 
                  // bHelp
                  // 
                  bHelp.Location = new System.Drawing.Point(368, 40) ;
                  bHelp.Name = cs.akt("") ;
                  bHelp.Size = new System.Drawing.Size(73, 25) ;
                  bHelp.TabIndex = 1 ;
                  bHelp.Text = cs.akt("") ;
                  bHelp.Click += new System.EventHandler(bHelpClick) ;
                  // 
                  // pnlMain
                  // 
                  pnlMain.BorderStyle = BorderStyle.FixedSingle ;
                  pnlMain.Controls.Add((Control)lblLegendStep) ;
                  pnlMain.Controls.Add((Control)lblStep) ;
                  pnlMain.Controls.Add((Control)lblMax) ;
                  pnlMain.Controls.Add((Control)btnMaxColor) ;
                  pnlMain.Controls.Add((Control)btnAvgColor) ;
                  pnlMain.Controls.Add((Control)chkAvg) ;
                  pnlMain.Controls.Add((Control)btnMinColor) ;
                  pnlMain.Controls.Add((Control)lblMin) ;
                  pnlMain.ForeColor = SystemColors.ControlText ;
                  pnlMain.Location = new System.Drawing.Point(8, 8) ;
                  pnlMain.Name = cs.akt("") ;
                  pnlMain.Size = new System.Drawing.Size(353, 217) ;
                  pnlMain.TabIndex = 2 ;
                  // 
                  // lblLegendStep
                  // 
                  lblLegendStep.Location = new System.Drawing.Point(240, 64) ;
                  lblLegendStep.Name = cs.akt("") ;
                  lblLegendStep.Size = new System.Drawing.Size(46, 13) ;
                  lblLegendStep.TabIndex = 10 ;
                  lblLegendStep.Text = cs.akt("") ;
                  // 
                  // lblStep
                  // 
                  lblStep.Location = new System.Drawing.Point(240, 16) ;
                  lblStep.Name = cs.akt("") ;
                  lblStep.Size = new System.Drawing.Size(32, 13) ;
                  lblStep.TabIndex = 9 ;
                  lblStep.Text = cs.akt("") ;
                  // 
                  // lblMax
                  // 
                  lblMax.Location = new System.Drawing.Point(16, 112) ;
                  lblMax.Name = cs.akt("") ;
                  lblMax.Size = new System.Drawing.Size(30, 13) ;
                  lblMax.TabIndex = 7 ;
                  lblMax.Text = cs.akt("") ;
                  // 
                  // btnMaxColor
                  // 
                  btnMaxColor.Location = new System.Drawing.Point(128, 128) ;
                  btnMaxColor.Name = cs.akt("") ;
                  btnMaxColor.Size = new System.Drawing.Size(33, 21) ;
                  btnMaxColor.TabIndex = 6 ;
                  btnMaxColor.Click += new System.EventHandler(ColorButtonClick) ;
                  // 
                  // btnAvgColor
                  // 
                  btnAvgColor.Location = new System.Drawing.Point(128, 80) ;
                  btnAvgColor.Name = cs.akt("") ;
                  btnAvgColor.Size = new System.Drawing.Size(33, 21) ;
                  btnAvgColor.TabIndex = 5 ;
                  btnAvgColor.Click += new System.EventHandler(ColorButtonClick) ;
                  // 
                  // chkAvg
                  // 
                  chkAvg.Checked = true ;
                  chkAvg.CheckState = CheckState.Checked ;
                  chkAvg.Location = new System.Drawing.Point(16, 64) ;
                  chkAvg.Name = cs.akt("") ;
                  chkAvg.Size = new System.Drawing.Size(145, 17) ;
                  chkAvg.TabIndex = 3 ;
                  chkAvg.Text = cs.akt("") ;
                  // 
                  // btnMinColor
                  // 
                  btnMinColor.Location = new System.Drawing.Point(128, 32) ;
                  btnMinColor.Name = cs.akt("") ;
                  btnMinColor.Size = new System.Drawing.Size(33, 21) ;
                  btnMinColor.TabIndex = 2 ;
                  btnMinColor.Click += new System.EventHandler(ColorButtonClick) ;
                  // 
                  // lblMin
                  // 
                  lblMin.Location = new System.Drawing.Point(16, 16) ;
                  lblMin.Name = cs.akt("") ;
                  lblMin.Size = new System.Drawing.Size(27, 13) ;
                  lblMin.TabIndex = 0 ;
                  lblMin.Text = cs.akt("") ;
                  // 
                  // bPrev
                  // 
                  bPrev.Location = new System.Drawing.Point(200, 192) ;
                  bPrev.Name = cs.akt("") ;
                  bPrev.Size = new System.Drawing.Size(73, 25) ;
                  bPrev.TabIndex = 3 ;
                  bPrev.Text = cs.akt("") ;
                  bPrev.Click += new System.EventHandler(bPrevClick) ;
                  // 
                  // bNext
                  // 
                  bNext.Location = new System.Drawing.Point(280, 192) ;
                  bNext.Name = cs.akt("") ;
                  bNext.Size = new System.Drawing.Size(73, 25) ;
                  bNext.TabIndex = 4 ;
                  bNext.Text = cs.akt("") ;
                  bNext.Click += new System.EventHandler(bNextClick) ;
                  // 
                  // bApply
                  // 
                  bApply.Location = new System.Drawing.Point(280, 232) ;
                  bApply.Name = cs.akt("") ;
                  bApply.Size = new System.Drawing.Size(73, 25) ;
                  bApply.TabIndex = 5 ;
                  bApply.Text = cs.akt("") ;
                  bApply.Click += new System.EventHandler(bApplyClick) ;
                  // 
                  // TGIS_ControlLegendGridWiz
                  // 
                  this.AcceptButton = (IButtonControl)bApply ;
                  this.AutoScaleBaseSize = new System.Drawing.Size(5, 13) ;
                  this.CancelButton = (IButtonControl)bCancel ;
                  this.ClientSize = new System.Drawing.Size(656, 438) ;
                  this.Controls.Add((Control)bApply) ;
                  this.Controls.Add((Control)bNext) ;
                  this.Controls.Add((Control)bPrev) ;
                  this.Controls.Add((Control)pnlMain) ;
                  this.Controls.Add((Control)bHelp) ;
                  this.Controls.Add((Control)bCancel) ;
                  this.FormBorderStyle = FormBorderStyle.FixedDialog ;
                  this.KeyPreview = true ;
                  this.Location = new System.Drawing.Point(242, 245) ;
                  this.MaximizeBox = false ;
                  this.MinimizeBox = false ;
                  this.Name = cs.akt("") ;
                  this.ShowInTaskbar = false ;
                  this.StartPosition = FormStartPosition.CenterScreen ;
                  this.Text = cs.akt("") ;
                  this.KeyDown += new System.Windows.Forms.KeyEventHandler(FormKeyDown) ;
                  pnlMain.ResumeLayout(false) ;
                  this.ResumeLayout(false) ;

                }

            #endregion //InitializeComponent

        #endregion //Designer

        #region Private

            /// <summary>
            /// KeyPreview is set on the form, so these keys reach this handler before the focused
            /// control handles them.
            /// </summary>
            private void FormKeyDown( object b, System.Windows.Forms.KeyEventArgs c )
            {
            	// Escape cancels, Return advances a page, and F1 raises the help event, reusing
            	// the button handlers with the key event data as their EventArgs.
            	if ( c.KeyCode == Keys.Escape ) 			            	
            		bCancelClick( b , c ) ;			            	
            	else if ( c.KeyCode == Keys.Return ) 			            	
            		NextPage( b ) ;			            	
            	else if ( c.KeyCode == Keys.F1 ) 			            	
            		bHelpClick( b , c ) ;			            	
            }

            private void bCancelClick( object b, System.EventArgs c )
            {
              // Setting DialogResult on a modal form closes it, and ShowDialog in Execute then
              // returns Cancel.
              DialogResult = DialogResult.Cancel ;
            }
            
            private void bHelpClick( object b, System.EventArgs c )
            {
              // The form's Name is passed to the handler in the help event arguments.
              if( pOnHelp!=null )
                pOnHelp( this, new TGIS_HelpEventArgs( this.Name ) ) ;
            }

            /// <summary>
            /// Turns the spin edit values into a list of altitude zones. Each zone is a string
            /// holding a lower bound, an upper bound and a color, plus a legend caption when the
            /// zone reaches the next legend mark. With the middle box checked, the colors run from
            /// the min color to the middle color and then on to the max color; otherwise they run
            /// straight from min to max.
            /// </summary>
            private void bApplyClick( object b, System.EventArgs c )
            {
              StepDecimals _ds = new StepDecimals();
              // Counts the decimals in the step's text, so that every bound below is rounded to
              // the same precision as the step. This keeps repeated additions from gathering
              // floating-point noise such as 0.30000000000000004.
              CountStepDecimals( ref _ds, this ) ;
              TGIS_ParamsSectionPixel p ;
              double _pMin ;
              double _pMax ;
              // A zero or negative step would never move _pMax upward, so the loops below would
              // not end; such a step is replaced by 1.
              if ( speStep.Value     <= 0.0 ) 
                speStep.Value     = 1.0 ;
              // A negative legend step would move the legend mark backward; clamping to 0 keeps
              // _mpos from decreasing.
              if ( speLegendStep.Value <  0.0 ) 
                speLegendStep.Value = 0.0 ;
              p = new TGIS_ParamsSectionPixel() ;
              
              try
              {
                // The scratch object starts empty apart from these two values, which are carried
                // over from the current settings so that the new ones keep the same band and
                // no-value setting.
                p.Pixel.GridBand = pParams.Pixel.GridBand ;
                p.Pixel.GridNoValue = pParams.Pixel.GridNoValue ;
                string _colformat ;
                double _mpos ;
                // _mpos is the next legend mark. Any zone whose upper bound reaches it gets a
                // caption, and the mark then advances by one legend step.
                if ( chkAvg.Checked ) 			            		
                {
                  // All three values start at the rounded minimum. For example, a step text of
                  // "0.5" gives one decimal, so a minimum of 3.14 becomes 3.1.
                  _mpos = RoundToDecimals(ref _ds, speMin.Value ); 
                  _pMin = RoundToDecimals(ref _ds, speMin.Value ); 
                  _pMax = RoundToDecimals(ref _ds, speMin.Value ); 
                  // The test uses the upper bound from the previous pass, so the last zone of this
                  // loop ends up to one step past speAvg. With min 0, avg 50 and step 10, zones
                  // run 0-10 through 50-60.
                  while( _pMax <= speAvg.Value ) 			            			
                  {
                    _pMax = RoundToDecimals(ref _ds, _pMin + speStep.Value ); 
                    // Example with legend step 25 and min 0: the zone 0-10 reaches mark 0 and gets
                    // a caption, moving the mark to 25; 10-20 has none; 20-30 gets one and moves
                    // the mark to 50.
                    if ( _pMax >= _mpos ) 			            				
                    {
                      _colformat = @"%s,%s,%s,%s" ; 
                      _mpos = _mpos + speLegendStep.Value ; 
                    }
                    else			            				
                      _colformat = @"%s,%s,%s" ; 
                    // Each zone's color is interpolated between the min and middle button colors
                    // at the zone's lower bound, scaled over speMin..speAvg. The four-placeholder
                    // format also takes the fourth argument, the lower bound as text, as its
                    // caption.
                    p.Pixel.AltitudeMapZones.Add( Elrevia.Vcl.Units.SysUtils.Format( _colformat,
                                                            new object[]{
                                                              GisDefs.DotFloatToStr( _pMin ),
                                                              GisDefs.DotFloatToStr( _pMax ),
                                                              GisParams.ConstructParamColor(
                                                              	GisDefs.GradientColor(
                                                              		(Elrevia.Vcl.TColor)ColorTranslator.ToWin32((Color)(btnMinColor.Tag)),
                                                              		(Elrevia.Vcl.TColor)ColorTranslator.ToWin32((Color)(btnAvgColor.Tag)),
                                                              		speMin.Value, speAvg.Value, _pMin
                                                              	)
                                                               ),   
                                                              GisDefs.DotFloatToStr( _pMin ) 
                                                              } ) ) ;
                    // Each zone starts where the previous one ended, so the zones are contiguous.
                    _pMin = _pMax ;
                  }
                  // The second half restarts at the rounded middle value, while _mpos carries on
                  // from the first half so the legend marks keep their spacing.
                  _pMin = RoundToDecimals(ref _ds, speAvg.Value ); 
                  _pMax = RoundToDecimals(ref _ds, speAvg.Value ); 
                  // Unlike the first loop, this one tests the lower bound, so it stops once a zone
                  // starts at or above speMax; the last zone may still end past speMax.
                  while( _pMin < speMax.Value ) 			            			
                  {
                    _pMax = RoundToDecimals(ref _ds, _pMin + speStep.Value ); 
                    if ( _pMax >= _mpos ) 			            				
                    {
                      _colformat = @"%s,%s,%s,%s" ; 
                      _mpos = _mpos + speLegendStep.Value ; 
                    }
                    else			            				
                      _colformat = @"%s,%s,%s" ; 
                    // Colors here are interpolated between the middle and max button colors over
                    // speAvg..speMax, again at the zone's lower bound.
                    p.Pixel.AltitudeMapZones.Add( Elrevia.Vcl.Units.SysUtils.Format( _colformat,
                                                              new object[]{
                                                                GisDefs.DotFloatToStr( _pMin ),
                                                                GisDefs.DotFloatToStr( _pMax ),
                                                                GisParams.ConstructParamColor(
                                                                  GisDefs.GradientColor(
                                                                  (Elrevia.Vcl.TColor)ColorTranslator.ToWin32((Color)(btnAvgColor.Tag)),
                                                                  (Elrevia.Vcl.TColor)ColorTranslator.ToWin32((Color)(btnMaxColor.Tag)),
                                                                  speAvg.Value, speMax.Value, _pMin
                                                                )
                                                              ),   
                                                                GisDefs.DotFloatToStr( _pMin ) 

                                                              } ) ) ;
                    _pMin = _pMax ;
                  }
                  // After the loop _pMin equals _pMax, so this closing zone spans the single last
                  // upper bound. It always carries a caption, and its color is interpolated from
                  // min to max at that bound.
                  _colformat = @"%s,%s,%s,%s" ; 
                  p.Pixel.AltitudeMapZones.Add( Elrevia.Vcl.Units.SysUtils.Format( _colformat,
                                                            new object[]{
                                                              GisDefs.DotFloatToStr( _pMin ),
                                                              GisDefs.DotFloatToStr( _pMax ),
                                                              GisParams.ConstructParamColor(  
                                                              	GisDefs.GradientColor(
                                                              		(Elrevia.Vcl.TColor)ColorTranslator.ToWin32((Color)(btnMinColor.Tag)),
                                                              		(Elrevia.Vcl.TColor)ColorTranslator.ToWin32((Color)(btnMaxColor.Tag)),
                                                              		speMin.Value, speMax.Value, _pMax
                                                              	)
                                                              
                                                               ),
                                                              GisDefs.DotFloatToStr( _pMax ) 
                                                            } ) ) ;
                }
                else			            	
                {
                  // Without a middle value, a single pass covers the whole range from speMin.
                  _mpos = RoundToDecimals(ref _ds, speMin.Value ); 
                  _pMin = RoundToDecimals(ref _ds, speMin.Value ); 
                  _pMax = RoundToDecimals(ref _ds, speMin.Value ); 
                  // As in the first loop, the test uses the previous upper bound, so one more zone
                  // is added after the bound passes speMax.
                  while( _pMax <= speMax.Value ) 			            			
                  {
                    _pMax = RoundToDecimals(ref _ds, _pMin + speStep.Value ); 
                    if ( _pMax >= _mpos ) 			            				
                    {
                      _colformat = @"%s,%s,%s,%s" ; 
                      _mpos = _mpos + speLegendStep.Value ; 
                    }
                    else			            				
                      _colformat = @"%s,%s,%s" ; 
                    // The color is interpolated across the whole speMin..speMax range, from the
                    // min button color to the max button color, at each zone's lower bound.
                    p.Pixel.AltitudeMapZones.Add( Elrevia.Vcl.Units.SysUtils.Format( _colformat,
                                                              new object[]{
                                                                GisDefs.DotFloatToStr( _pMin ),
                                                                GisDefs.DotFloatToStr( _pMax ),
                                                                GisParams.ConstructParamColor(  GisDefs.GradientColor(
                                                              		(Elrevia.Vcl.TColor)ColorTranslator.ToWin32((Color)(btnMinColor.Tag)),
                                                              		(Elrevia.Vcl.TColor)ColorTranslator.ToWin32((Color)(btnMaxColor.Tag)),
                                                              		speMin.Value, speMax.Value, _pMin
                                                              	)),   
                                                                GisDefs.DotFloatToStr( _pMin ) 
                                                              } ) ) ;
                    _pMin = _pMax ;
                  }
                  // As in the other branch, this zone starts and ends at the last upper bound and
                  // always gets a caption.
                  _colformat = @"%s,%s,%s,%s" ; 
                  p.Pixel.AltitudeMapZones.Add( Elrevia.Vcl.Units.SysUtils.Format( _colformat,
                                                            new object[]{
                                                              GisDefs.DotFloatToStr( _pMin ),
                                                              GisDefs.DotFloatToStr( _pMax ),
                                                              GisParams.ConstructParamColor(  
                                                              	GisDefs.GradientColor(
                                                              		(Elrevia.Vcl.TColor)ColorTranslator.ToWin32((Color)(btnMinColor.Tag)),
                                                              		(Elrevia.Vcl.TColor)ColorTranslator.ToWin32((Color)(btnMaxColor.Tag)),
                                                              		speMin.Value, speMax.Value, _pMax
                                                              	)
                                                              
                                                               ),
                                                              GisDefs.DotFloatToStr( _pMax ) 
                                                            } ) ) ;
                }
                // This is the only line that changes the caller's parameters, so an exception
                // while building zones leaves pParams as it was.
                pParams.Assign( p ) ;
              }
              finally
              {
                // Frees the scratch object whether or not building the zones threw.
                p.Free() ;
              }
              // Reached only when no exception escaped, so a failure leaves the dialog open.
              DialogResult = DialogResult.OK ;
            }
            
            private void bPrevClick( object b, System.EventArgs c )
            {
              // Page changes are always followed by UpdateButtons so that Previous, Next and Apply
              // match the new pStep.
              PreviousPage( b ) ;
              UpdateButtons( b ) ;
            }

            private void bNextClick( object b, System.EventArgs c )
            {
              NextPage( b ) ;
              UpdateButtons( b ) ;
            }

        #endregion //Private

        #region protected 

            protected override void Dispose( bool Disposing )
            {
              // components is disposed only on an explicit Dispose call, not during finalization.
              if ( Disposing && (components != null ) ) 
              { 			                
                components.Dispose() ; 			                
              }
              
              base.Dispose ( Disposing ) ; 			                                        
            }

        #endregion //protected

        #region internal 

            internal void NextPage( object b )
            {
            }
            
            internal void PreviousPage( object b )
            {
            }

            /// <summary>
            /// Brings button state into line with pStep and the middle-value checkbox. Execute
            /// calls it once before showing the form, and the Previous and Next handlers call it
            /// after each page change.
            /// </summary>
            internal void UpdateButtons( object b )
            {
              int Count = pStep ;			            
            
              // On page 0 Apply is shown in Next's place; Execute already moved Apply to Next's
              // location.
              if ( Count == 0 ) 			            	
              {
                bNext.Enabled = true ;			            	
                bApply.Visible = true ;			            	
                bNext.Visible = false ;			            	
              }
              
              bPrev.Enabled = pStep     > 0 ; 			            
              
              // The middle value and its color button are usable only while the middle-value
              // checkbox is checked, which matches bApplyClick using them only in that case.
              speAvg.Enabled = chkAvg.Checked ; 			            
              btnAvgColor.Enabled = chkAvg.Checked ; 			            
            }
            
            /// <summary>
            /// Shared by all three color buttons; the sender tells SelectColor which button to
            /// recolor.
            /// </summary>
            internal void ColorButtonClick( object b, System.EventArgs c )
            {
              SelectColor( b ) ;
            }

            /// <summary>
            /// The spin edits are created here rather than in InitializeComponent, so this must run
            /// after pnlMain exists.
            /// </summary>
            internal void InitializeSpinEdits()
            {
              speMin = new TGIS_SpinEdit() ;
              // All five spin edits share the same setup: zero increment, 20-digit precision and a
              // range of about plus or minus 1e308, so any height value fits. Their TabIndex
              // values interleave with the designer controls on pnlMain.
              speMin.Increment = 0.0 ;
              speMin.Location = new System.Drawing.Point(16, 32) ;
              speMin.MinVal = -1.0E308 ;
              speMin.MaxVal = 1.0E308 ;
              speMin.Mode = TGIS_SpinEditMode.spinVALUE ;
              speMin.Precision = 20 ;
              speMin.Size = new System.Drawing.Size(105, 21) ;
              speMin.TabIndex = 1 ;
              pnlMain.Controls.Add(speMin) ; 
              speAvg = new TGIS_SpinEdit() ;
              speAvg.Increment = 0.0 ;
              speAvg.Location = new System.Drawing.Point(16, 80) ;
              speAvg.MinVal = -1.0E308 ;
              speAvg.MaxVal = 1.0E308 ;
              speAvg.Mode = TGIS_SpinEditMode.spinVALUE ;
              speAvg.Precision = 20 ;
              speAvg.Size = new System.Drawing.Size(105, 21) ;
              speAvg.TabIndex = 4 ;
              pnlMain.Controls.Add(speAvg) ; 
              speMax = new TGIS_SpinEdit() ;
              speMax.Increment = 0.0 ;
              speMax.Location = new System.Drawing.Point(16, 128) ;
              speMax.MinVal = -1.0E308 ;
              speMax.MaxVal = 1.0E308 ;
              speMax.Mode = TGIS_SpinEditMode.spinVALUE ;
              speMax.Precision = 20 ;
              speMax.Size = new System.Drawing.Size(105, 21) ;
              speMax.TabIndex = 8 ;
              pnlMain.Controls.Add(speMax) ; 
              speStep = new TGIS_SpinEdit() ;
              speStep.Increment = 0.0 ;
              speStep.Location = new System.Drawing.Point(240, 32) ;
              speStep.MinVal = -1.0E308 ;
              speStep.MaxVal = 1.0E308 ;
              speStep.Mode = TGIS_SpinEditMode.spinVALUE ;
              speStep.Precision = 20 ;
              speStep.Size = new System.Drawing.Size(105, 21) ;
              speStep.TabIndex = 10 ;
              pnlMain.Controls.Add(speStep) ; 
              speLegendStep = new TGIS_SpinEdit() ;
              speLegendStep.Increment = 0.0 ;
              speLegendStep.Location = new System.Drawing.Point(240, 80) ;
              speLegendStep.MinVal = -1.0E308 ;
              speLegendStep.MaxVal = 1.0E308 ;
              speLegendStep.Mode = TGIS_SpinEditMode.spinVALUE ;
              speLegendStep.Precision = 20 ;
              speLegendStep.Size = new System.Drawing.Size(105, 21) ;
              speLegendStep.TabIndex = 12 ;
              pnlMain.Controls.Add(speLegendStep) ; 
            }
            
            internal void InitializeTexts()
            {
              // Rebuilds the font with the same name, size and style but the localized GDI
              // charset, so translated texts render in the right script.
              this.Font = new System.Drawing.Font( this.Font.Name, this.Font.Size, this.Font.Style, this.Font.Unit, (byte)LorlaRel.NDK.Units.GisResource.GisLocalizedCharset(), this.Font.GdiVerticalFont ) ;
              
              this.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_WIZARD_GRID ;			            
              bHelp.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_BTN_HELP ;			            
              bCancel.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_BTN_CANCEL ;			            
              bApply.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_BTN_APPLY ;			            
              bNext.Text = LorlaRel.NDK.Units.GisControlLegendWinForm.PrepareLabel(LorlaRel.NDK.Units.GisResource.GIS_RS_BTN_NEXT) ;			            
              bPrev.Text = LorlaRel.NDK.Units.GisControlLegendWinForm.PrepareLabel(LorlaRel.NDK.Units.GisResource.GIS_RS_BTN_PREVIOUS) ;			            
              lblMin.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_WIZARD_LBLMIN ;			            
              chkAvg.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_WIZARD_CHKAVG ;			            
              lblMax.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_WIZARD_LBLMAX ;			            
              lblStep.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_WIZARD_LBLSTEP ;			            
              lblLegendStep.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_WIZARD_LBLLEGSTEP ;			            
              				              			              
              // Sets each button's initial Color in Tag. bApplyClick casts these Tags to Color, so
              // every color button must go through SetButtonColor before Apply can succeed.
              SetButtonColor( btnMinColor, Color.Blue ) ;			            	
              SetButtonColor( btnAvgColor, Color.Green ) ;		            	            	
              SetButtonColor( btnAvgColor, Color.Green ) ;		            	            	
              SetButtonColor( btnMaxColor, Color.Red ) ;		            	            	
            }
            
            
            /// <summary>
            /// Shows color c as a filled swatch centered on button b and stores c in b.Tag. Both
            /// the initial setup and SelectColor go through this method, so Tag always matches the
            /// swatch.
            /// </summary>
            internal void SetButtonColor( Button b, Color c )
            {
              int Image_width, Image_height ;
              Bitmap Image_ ;
              Brush Brush_ ;
              Pen Pen_ ;
              Graphics Canvas_ ;
              Rectangle pr = b.DisplayRectangle;
              // The swatch is 12 pixels smaller than the button's display area in each direction.
              // For a 33 by 21 button that gives 21 by 9; a button 12 pixels or smaller in either
              // direction would give a size the Bitmap constructor rejects.
              Image_width = pr.Width - 12;
              Image_height = b.DisplayRectangle.Height - 12;
              
              Image_ = new Bitmap(Image_width, Image_height);
              Brush_ = new SolidBrush(c);
              
              if (ColorTranslator.ToWin32(c) == 67606) 			            		
                Pen_ = new Pen ( ColorTranslator.FromWin32(67605) ,1f );			            		
              else			            		
                Pen_ = new Pen ( ColorTranslator.FromWin32(67606) ,1f );			            		
              
              Canvas_ = Graphics.FromImage(Image_);
              Canvas_.FillRectangle(Brush_, 0, 0, Image_width , Image_height );
              
              b.Image = Image_;
              
              b.ImageAlign = ContentAlignment.MiddleCenter;
              
              // Boxes the Color into Tag; bApplyClick and SelectColor unbox it later.
              b.Tag = (object)c ;
            }
            

            /// <summary>
            /// Opens the shared color dialog on the clicked button and returns true only if the
            /// user confirmed a color.
            /// </summary>
            internal bool SelectColor( object b )
            {
              bool Result = false;
              // If Tag does not hold a Color, the dialog starts from default(Color), which is
              // Color.Empty.
              dlgColor.Color = ( ((Button)(b)).Tag is Color ) ? ((Color)(( (Button)(b)) .Tag)) : (default(Color));
              if ( dlgColor.ShowDialog() == DialogResult.OK ) 			            	
              {
                SetButtonColor( ( b as Button ) , (Color)(dlgColor.Color));			            	
                Result = true;			            	
              }
              return Result;
            }

        #endregion //internal


        #region public

            /// <summary>
            /// Shows the wizard for the given layer and returns how it closed. On OK, _params holds
            /// the new zones; on Cancel it is unchanged.
            /// </summary>
            public DialogResult Execute(
              TGIS_LayerPixel _layer,
              TGIS_ParamsSectionPixel _params,
              TGIS_HelpEvent _onhelp)
            {
              DialogResult Result;
              pLayer = _layer;
              pParams = _params;
              pOnHelp = _onhelp;
              
              // Apply stays hidden until UpdateButtons shows it, and it takes Next's position so
              // the two occupy the same place.
              bApply.Visible = false;
              bApply.Left = bNext.Left;
              bApply.Top = bNext.Top;
              
              // The client area is fitted to the panel and the side buttons with a margin equal to
              // pnlMain.Left. With the designer values that gives 368+73+8 = 449 wide and 8+217+8
              // = 233 high, which replaces the 656 by 438 set by the designer.
              this.ClientSize = new Size( bCancel.Left + bCancel.Width + pnlMain.Left, pnlMain.Top + pnlMain.Height + pnlMain.Top ) ;			            
              
              speMin.Value = _layer.MinHeight;
              // The middle value starts halfway through the range, and the step and legend step at
              // one hundredth and one tenth of it. For heights 100..300 that gives 200, 2 and 20.
              // Equal heights give a zero step, which bApplyClick replaces with 1.
              speAvg.Value = (_layer.MaxHeight - _layer.MinHeight) / 2.0 + _layer.MinHeight;
              speMax.Value = _layer.MaxHeight;
              speStep.Value = (_layer.MaxHeight - _layer.MinHeight) / 100.0;
              speLegendStep.Value = (_layer.MaxHeight - _layer.MinHeight) / 10.0;
              
              UpdateButtons( null );

              // Blocks until a handler sets DialogResult or the user closes the form.
              Result = ShowDialog() ;
              return Result;
            }

        #endregion //public

        #region helpers

            /// <summary>
            /// Counts the digits after the first '.' or ',' in the step spin edit's text and stores
            /// the count in b.dfu. It stops at the first non-digit after the separator, so "0.250"
            /// gives 3, "12" gives 0 and "1.5e3" gives 1.
            /// </summary>
            private static
            void CountStepDecimals( 
              ref StepDecimals b,
              TGIS_ControlLegendGridWiz c )
            {
              int i;
              int step;
              
              string vvalue;
              // The text is read rather than the numeric value, so the count reflects the digits
              // shown to the user.
              vvalue = c.speStep.Text;
              
              b.dfu =0;
              
              step =0;
              // A null text leaves dfu at 0. The loop is 1-based, so each character is read at
              // i-1.
              for ( i=1; i<=( (vvalue == null ) ? 0 : vvalue.Length ); i++ ) 			            
              {
                   switch (step) 			                    
                    {
                      case 0:
                        if ((vvalue[i-1] == '.')  || 					                      
                            (vvalue[i-1] == ','))
                          step =1;					                      				                     
                        break;
                      case 1:			                    	
                        {
                          if ((vvalue[i-1] < '0') || (vvalue[i-1] > '9'))  			                    			
                            return ; 			                    			
                          else			                    			
                            b.dfu++ ; 			                    			
                        }
                        break;
                      default: break ;
                    }
              }
            }
            		            		
    		
            /// <summary>
            /// Rounds c to b.dfu decimal places: it scales by 10 to that power, rounds to a whole
            /// number and scales back. With dfu 2, 3.14159 becomes 314.159, then 314, then 3.14.
            /// </summary>
            private static
            double RoundToDecimals( 
              ref StepDecimals b,
               double c) 
            {
              double result_;
              
              double mult_ ;
              mult_ = Math.Pow(10, b.dfu );
              // Math.Round without a mode rounds halves to even, so with dfu 0 a value of 2.5
              // becomes 2. The checked cast throws OverflowException when the scaled value does
              // not fit in a long, for example near the 1e308 spin edit limits.
              result_ = ((double)checked( (long)Math.Round( c * mult_ ) ) )/ mult_ ;
              
              return result_;
            }
        #endregion //helpers
		
    #region Nested Classes
      [ComVisible(false)]
      [CLSCompliant(false)]
      public class yw : Elrevia.Delphi.ClassRef
      {
        /// <summary>
        /// Single instance created by the static constructor below.
        /// </summary>
        public static yw dpm ;
        public yw()
        {
        	// Each instance records the wizard's type handle in the inherited FInstanceTypeHandle
        	// field.
        	FInstanceTypeHandle = typeof( TGIS_ControlLegendGridWiz ).TypeHandle;
        }

        static yw()
        {
        	dpm = new LorlaRel.NDK.TGIS_ControlLegendGridWiz.yw() ;
        }
        
        /// <summary>
        /// Creates and returns a new wizard form, typed as object.
        /// </summary>
        public virtual object akz()
        {
            object Result = new TGIS_ControlLegendGridWiz();
            return Result;
        }
      }
    #endregion //Nested Classes

    }
}
