/*
 * Wraps a picture as a map symbol, loaded either from a file or from a stream. Each constructor
 * splits the name on '?' so that a trailing parameter can set transparency, and records the
 * graphic's height as nativeHeight. The nested factory lets the symbol framework create instances
 * through its class-reference mechanism. Width and height scale the picture size by pixelScale,
 * Draw stretches the graphic into a rectangle centred on a point while the canvas is locked, and
 * Dispose frees the picture.
 */
namespace LorlaRel.NDK
{
    /// <summary>
    ///   Symbol defined as a picture.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisSymbol")]
    public class TGIS_SymbolPicture : TGIS_SymbolAbstract, System.IDisposable
    {
        #region Public static

        /// <summary>
        ///   Class for dynamic creation of TGIS_SymbolPicture objects.
        /// </summary>
        [System.CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisibleAttribute(false)]
        public class PictureFactory : TGIS_SymbolAbstract.SymbolClassRef
        {
            /// <summary>
            ///   Internal variable.
            /// </summary>
            public static TGIS_SymbolPicture.PictureFactory Instance56;
            /// <summary>
            ///   Default constructor.
            /// </summary>
            public PictureFactory() : base()
            {
                // The type handle and parent reference tell the class-reference machinery which
                // concrete type this factory builds, and chain it under the abstract symbol's
                // factory.
                FInstanceTypeHandle = typeof(LorlaRel.NDK.TGIS_SymbolPicture).TypeHandle;
                FClassParent = LorlaRel.NDK.TGIS_SymbolAbstract.SymbolClassRef.Instance;
            }
            /// <summary>
            ///   Returns a new instance of TGIS_SymbolPicture class.
            /// </summary>
            /// <returns>
            ///   Newly created TGIS_SymbolPicture instance.
            /// </returns>
            public virtual object CreateObject
            (
               [System.Runtime.InteropServices.In] string _name
            )
            {
                object result = default(object);
                // Delegates to the file-based constructor, so a load failure surfaces here as an
                // exception.
                result = new LorlaRel.NDK.TGIS_SymbolPicture(_name);
                return result;
            }
            /// <summary>
            ///   Returns a new instance of TGIS_SymbolPicture class.
            /// </summary>
            /// <returns>
            ///   Newly created TGIS_SymbolPicture instance.
            /// </returns>
            public virtual object CreatePictureFromStream
            (
               [System.Runtime.InteropServices.In] string _name,
               [System.Runtime.InteropServices.In] System.IO.Stream _stream
            )
            {
                object result = default(object);
                // The name still matters here: its extension picks the graphic class, and its '?'
                // part can set transparency.
                result = new LorlaRel.NDK.TGIS_SymbolPicture(_name, _stream);
                return result;
            }
            static PictureFactory()
            {
                // Runs once, when the factory type is first touched, so Instance56 is ready before
                // any outside code reads it.
                LorlaRel.NDK.TGIS_SymbolPicture.PictureFactory.Instance56 = new LorlaRel.NDK.TGIS_SymbolPicture.PictureFactory();
                // Forces the symbol class's static constructor, which in turn runs the GisSymbol
                // unit's static setup.
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.TGIS_SymbolPicture).TypeHandle);
            }
        }
        #endregion Public static

        #region Constructors

        /// <summary>
        ///   Class constructor.
        /// </summary>
        /// <param name="_name">
        ///   filename with parameters (e.g. filename.jpg?trans=1)
        /// </param>
        public TGIS_SymbolPicture
        (
            [System.Runtime.InteropServices.In] string _name
        ) : base(LorlaRel.NDK.Units.GisDefs.GetPathAbsolute("", _name))
        {
            // Marks the picture as loaded from a file; the stream constructor sets this to false.
            fileBased = true;
            picture = new Elrevia.Vcl.TPicture();
            try
            {
                LorlaRel.NDK.TGIS_Tokenizer paramlist;
                paramlist = new LorlaRel.NDK.TGIS_Tokenizer();
                try
                {
                    // Splitting on '?' turns a name such as "filename.jpg?trans=1" into two
                    // tokens: the path and the parameter string.
                    paramlist.Execute(_name, new char[] { '?' }, true);
                    // The first token is the file to load. A second token, if present, goes to
                    // ParamBoolean with true as the default.
                    if (paramlist.Result.Count >= 1)
                        picture.LoadFromFile(paramlist.Result[0]);
                    if (paramlist.Result.Count >= 2)
                        picture.Graphic.Transparent = LorlaRel.NDK.Units.GisParams.ParamBoolean(paramlist.Result[1], true);
                }
                finally
                {
                    // The tokenizer is freed in finally, whether or not loading succeeded.
                    paramlist.Free();
                }

                // Reached only after a successful load, so nativeHeight always describes a loaded
                // graphic.
                nativeHeight = picture.Graphic.Height;
            }
            catch (System.Exception e)
            {
                // Exceptions from non-CLS code arrive wrapped in RuntimeWrappedException.
                // Unwrapping stores the original thrown object as CurrentException.
                object wrapped = 
                    e is System.Runtime.CompilerServices.RuntimeWrappedException ? 
                    ((System.Runtime.CompilerServices.RuntimeWrappedException)e).WrappedException : e;
                
                Elrevia.Delphi.Units.System.CurrentException = wrapped;

                // FreeObject takes a ref object, so picture goes through a local and is read back
                // afterwards. Releasing it before rethrowing keeps a failed constructor from
                // holding a picture.
                object obj = picture;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj);
                picture = obj as Elrevia.Vcl.TPicture;

                // A bare throw rethrows with the original stack trace intact.
                throw;
            }
        }


        /// <summary>
        ///   Class constructor.
        /// </summary>
        /// <param name="_name">
        ///   filename with parameters (e.g. filename.jpg?trans=1)
        /// </param>
        /// <param name="_stream">
        ///   input stream
        /// </param>
        public TGIS_SymbolPicture
        (
            [System.Runtime.InteropServices.In] string _name,
            [System.Runtime.InteropServices.In] System.IO.Stream _stream
        ) : base(LorlaRel.NDK.Units.GisDefs.GetPathAbsolute("", _name))
        {
            fileBased = false;
            picture = new Elrevia.Vcl.TPicture();
            try
            {
                LorlaRel.NDK.TGIS_Tokenizer paramlist;
                paramlist = new LorlaRel.NDK.TGIS_Tokenizer();
                try
                {
                    paramlist.Execute(_name, new char[] { '?' }, true);
                    string fileExt;
                    // Only the first token's extension is examined, so parameters after '?' never
                    // affect which graphic class is chosen.
                    fileExt = LorlaRel.NDK.Units.GisDefs.GetFileExt(paramlist.Result[0]);
                    string fileType;
                    // Upper-casing makes the comparisons below case-insensitive. A null extension
                    // becomes an empty string instead.
                    if (Elrevia.Delphi.Units.System.StrCompare(fileExt, null) != 0)
                    {
                        fileType = fileExt.ToUpper();
                    }
                    else
                    {
                        fileType = "";
                    }
                    // Removes the first character (1-based position, count 1) before the type
                    // string is compared.
                    Elrevia.Delphi.Units.System.StrDelete(ref fileType, 1, 1);
                    Elrevia.Vcl.TGraphic.TGraphicClass graphicClass;
                    // Compared against encoded constants. The first selects the bitmap class, the
                    // next two the metafile class and the fourth the icon class.
                    if (Elrevia.Delphi.Units.System.StrCompare(fileType, TextHelpers.DecodeBase64Unicode("QgBNAFAA")) == 0)
                    {
                        graphicClass = Elrevia.Vcl.TBitmap.BitmapClassFactory.Instance7;
                    }
                    else
                    {
                        if (Elrevia.Delphi.Units.System.StrCompare(fileType, TextHelpers.DecodeBase64Unicode("VwBNAEYA")) == 0)
                        {
                            graphicClass = Elrevia.Vcl.TMetafile.MetafileFactory.Instance8;
                        }
                        else
                        {
                            if (Elrevia.Delphi.Units.System.StrCompare(fileType, TextHelpers.DecodeBase64Unicode("RQBNAEYA")) == 0)
                            {
                                graphicClass = Elrevia.Vcl.TMetafile.MetafileFactory.Instance8;
                            }
                            else
                            {
                                if (Elrevia.Delphi.Units.System.StrCompare(fileType, TextHelpers.DecodeBase64Unicode("SQBDAE8A")) == 0)
                                {
                                    graphicClass = Elrevia.Vcl.TIcon.IconFactory.Instance;
                                }
                                else
                                {
                                    // An unmatched extension leaves graphicClass null. The
                                    // constructor then finishes without throwing, with no graphic
                                    // assigned and nativeHeight not set here.
                                    graphicClass = null;
                                }
                            }
                        }
                    }
                    if (graphicClass != null)
                    {
                        Elrevia.Vcl.TGraphic graphic
                        = graphicClass.CreateInstance() as Elrevia.Vcl.TGraphic;
                        try
                        {
                            // With a null stream nothing is loaded, but the empty graphic instance
                            // is still assigned to the picture below.
                            if (_stream != null)
                            {
                                graphic.LoadFromStream((Elrevia.Vcl.TStream)_stream);
                            }
                        }
                        catch (System.Exception loadError)
                        {
                            object wrappedLoadError 
                            = loadError is System.Runtime.CompilerServices.RuntimeWrappedException ? 
                            ((System.Runtime.CompilerServices.RuntimeWrappedException)loadError).WrappedException : 
                            loadError;
                            
                            Elrevia.Delphi.Units.System.CurrentException = wrappedLoadError;
                            
                            // The graphic is not yet handed to picture, so it is freed here. The
                            // outer catch then frees the picture itself.
                            graphic.Free();
                            throw;
                        }
                        // Hands the loaded graphic to the picture, which Draw later renders.
                        picture.Graphic = graphic;
                        if (picture.Graphic != null)
                        {
                            // Transparency is applied only when a '?' parameter was given, with
                            // the default true passed to ParamBoolean.
                            if (paramlist.Result.Count >= 2)
                                picture.Graphic.Transparent = 
                                LorlaRel.NDK.Units.GisParams.ParamBoolean(paramlist.Result[1], true);
                            nativeHeight = picture.Graphic.Height;
                        }
                    }
                }
                finally
                {
                    // Freed on every path, including when the graphic load rethrows.
                    paramlist.Free();
                }
            }
            catch (System.Exception e)
            {
                object wrapped = 
                    e is System.Runtime.CompilerServices.RuntimeWrappedException ? 
                    ((System.Runtime.CompilerServices.RuntimeWrappedException)e).WrappedException : e;
                
                Elrevia.Delphi.Units.System.CurrentException = wrapped;

                object obj = picture;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj);
                picture = obj as Elrevia.Vcl.TPicture;

                throw;
            }
        }


        #endregion  //Constructors

        #region Unit
        /// <summary>
        /// Makes sure the GisSymbol unit's static initialisation runs before this class is used.
        /// </summary>
        static TGIS_SymbolPicture()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
            typeof(LorlaRel.NDK.Units.GisSymbol).TypeHandle);
        }
        #endregion Unit

        #region Public

        /// <summary>
        /// Owned by this symbol. It is released by Dispose, or by a constructor's catch block when
        /// loading fails.
        /// </summary>
        internal Elrevia.Vcl.TPicture picture;
        /// <summary>
        /// Guards Dispose so the picture is freed at most once.
        /// </summary>
        internal protected bool Disposed_;

        #region Public :overrides

        /// <inheritdoc/>
        protected internal override int getRealWidth()
        {
            int result = default(int);
            // For example, a 32-pixel-wide picture with pixelScale 1.5 gives 48. Math.Round
            // defaults to banker's rounding, so 2.5 becomes 2.
            result = (int)System.Math.Round(picture.Width * pixelScale);
            return result;
        }

        /// <inheritdoc/>
        protected internal override int getRealHeight()
        {
            int result = default(int);
            // Same scaling as the width: the picture height times pixelScale, rounded to an
            // integer.
            result = (int)System.Math.Round(picture.Height * pixelScale);
            return result;
        }



        /// <inheritdoc/>
        protected internal override void prepareRotate
        (
            [System.Runtime.InteropServices.In] double _angle
        )
        {
            // The angle is ignored; only the position derived from labelPosition is re-applied.
            setPosition(labelPosition);
        }

        /// <summary>
        ///   Destroy the instance and free all the resources.
        /// </summary>
        public virtual void Dispose()
        {
            // Repeated calls do nothing once Disposed_ is true.
            if (!Disposed_)
            {
                // The same ref-object pattern as in the constructors: free through a local, then
                // read it back.
                object obj = picture;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj);
                picture = obj as Elrevia.Vcl.TPicture;

                Disposed_ = true;
            }
        }

        /// <summary>
        ///   Draw a symbol in position.
        /// </summary>
        /// <param name="_x">
        ///   x coordinate of image center
        /// </param>
        /// <param name="_y">
        ///   y coordinate of image center
        /// </param>
        public override void Draw
        (
            [System.Runtime.InteropServices.In] int _x,
            [System.Runtime.InteropServices.In] int _y
        )
        {
            // Symbols smaller than one pixel are skipped entirely.
            if (!(sizeInPixels < 1.0f))
            {
                Elrevia.Vcl.TRect trct;
                // Width / 2 is integer division. With _x 100, Width 15 and offset.X 0, Left is 93
                // and Right is 107, so odd widths come out one pixel narrower.
                trct.Left = _x - Width / 2 + offset.X;
                trct.Right = _x + Width / 2 + offset.X;
                trct.Top = _y - Height / 2 + offset.Y;
                trct.Bottom = _y + Height / 2 + offset.Y;
                // The canvas is locked before drawing and unlocked in finally, even if StretchDraw
                // throws.
                canvas.Lock();
                try 
                {
                    // StretchDraw scales the graphic to fill the computed rectangle, whatever its
                    // native size.
                    canvas.StretchDraw(trct, picture.Graphic);
                }
                finally
                {
                    canvas.Unlock();
                }
            }
        }

        #endregion  //Public :overrides

        #endregion Public
    }
    
}
