namespace LorlaRel.NDK
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Runtime.InteropServices;

    /// <summary>
    ///   Bitmap used by the parameters (fill and outline patterns): the image and the file it
    ///   was read from. Each TGIS_Bitmap owns its own copy of the image.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisParams")]
    public class TGIS_Bitmap : IDisposable
    {
        internal Bitmap bitmap ;
        internal string path ;
        protected internal bool Disposed_ ;

        /// <summary>
        ///   Create an empty bitmap.
        /// </summary>
        public TGIS_Bitmap()
        {
            bitmap = null ;
            path = "" ;
        }

        /// <summary>
        ///   Create a bitmap holding a copy of an image.
        /// </summary>
        /// <param name="_image">source image</param>
        public TGIS_Bitmap( [In] Image _image ) : this()
        {
            if ( _image != null ) {
                bitmap = new Bitmap( _image ) ;
            }
        }

        /// <summary>
        ///   Create a bitmap holding a copy of another one.
        /// </summary>
        /// <param name="_source">source bitmap</param>
        public TGIS_Bitmap( [In] TGIS_Bitmap _source ) : this()
        {
            if ( _source != null ) {
                if ( _source.bitmap != null ) {
                    bitmap = new Bitmap( _source.bitmap ) ;
                }
                path = _source.path ;
            }
        }

        /// <summary>
        ///   Read the image from a file.
        /// </summary>
        /// <param name="_path">file name</param>
        public void LoadFromFile( [In] string _path )
        {
            Bitmap loaded ;
            using ( Image img = Image.FromFile( _path ) ) {
                loaded = new Bitmap( img ) ;
            }
            if ( bitmap != null ) {
                bitmap.Dispose() ;
            }
            bitmap = loaded ;
            path = _path ;
        }

        /// <summary>
        ///   Free the instance.
        /// </summary>
        public virtual void Dispose()
        {
            if ( !Disposed_ ) {
                if ( bitmap != null ) {
                    bitmap.Dispose() ;
                    bitmap = null ;
                }
                Disposed_ = true ;
            }
        }

        /// <summary>
        ///   Free the instance.
        /// </summary>
        public void Free()
        {
            Elrevia.Delphi.TObjectHelper.Free( this ) ;
        }

        /// <summary>
        ///   Image, or null when empty.
        /// </summary>
        [Browsable(false)]
        public Bitmap Bitmap
        {
            get { return bitmap ; }
        }

        /// <summary>
        ///   File the image was read from; empty when not read from a file.
        /// </summary>
        [Browsable(false)]
        public string Path
        {
            get { return path ; }
        }

        /// <summary>
        ///   Image width in pixels.
        /// </summary>
        [Browsable(false)]
        public int Width
        {
            get { return bitmap == null ? 0 : bitmap.Width ; }
        }

        /// <summary>
        ///   Image height in pixels.
        /// </summary>
        [Browsable(false)]
        public int Height
        {
            get { return bitmap == null ? 0 : bitmap.Height ; }
        }
    }
}
