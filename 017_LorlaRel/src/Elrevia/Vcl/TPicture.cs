using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.Reflection;
using Elrevia.Vcl;
using Elrevia.Delphi;
namespace Elrevia.Vcl
{
	/// <Description>
	/// TPicture is a container class for the different graphic objects in
	/// the graphics unit. A picture object can contain one bitmap or
	/// icon object at a time. This makes TPicture useful for indirectly
	/// storing and drawing bitmap or icon objects, such as those used
	/// for the Graphic properties of a paintbox or image control.
	/// </Description>
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Graphics")]
	public class TPicture : System.MarshalByRefObject, IDisposable, IPersistentComponent, IStreamPersist
	{

        #region Nested type: PictureClass
		#region type: PictureClass
		/// <summary>
		/// Class type for <see cref="TPicture">TPicture</see> class.
		/// </summary>
		/// <remarks>
		/// <para>
		/// TPicture is a container class for the different graphic objects in
		/// the graphics unit. A picture object can contain one bitmap or
		/// icon object at a time. This makes TPicture useful for indirectly
		/// storing and drawing bitmap or icon objects, such as those used
		/// for the Graphic properties of a paintbox or image control.
		/// </para>
		/// </remarks>
		[System.CLSCompliant(false)]
		[System.Runtime.InteropServices.ComVisible(false)]
		public class PictureClass: Elrevia.Delphi.ClassRef
		{

            public static TPicture.PictureClass Instance;

			public PictureClass()
			{
				FInstanceTypeHandle = typeof(TPicture).TypeHandle;
			} // TPicture.PictureClass.Create

            static PictureClass()
			{
				Instance = new TPicture.PictureClass();
				RuntimeHelpers.RunClassConstructor
						(typeof(TPicture).TypeHandle);
			}

			public virtual object CreateInstance()
			{
				object Result = new TPicture();
				return Result;
			}
		}
		#endregion type: PictureClass
		#endregion Nested type: PictureClass

		#region v1997
		protected internal bool Disposed_;
		#endregion v1997


		#region v1996
		internal TNotifyEvent changeHandler;
		#endregion v1996


		#region v1621
		internal IChangeNotifier changeNotifier;
		#endregion v1621


		#region v1616
		internal TProgressEvent progressHandler;
		#endregion v1616


		#region v1131
		internal TGraphic currentGraphic;
		#endregion v1131


		#region f1585
		internal void EnsureGraphicType([TAliasType(typeof(TGraphic.TGraphicClass))] TGraphic.TGraphicClass GraphicClass)
		{
			if(!GraphicClass.InstanceType().IsInstanceOfType(Graphic))
			{
				currentGraphic.Free();
				currentGraphic = null;
				currentGraphic = GraphicClass.CreateInstance() as TGraphic;
				currentGraphic.set_OnChange(new TNotifyEvent(this.Changed));
				currentGraphic.set_OnProgress(new TProgressEvent(this.Progress));
				Changed(this);
			}
		}
		#endregion f1585


		#region f1583
		internal TBitmap GetBitmapGraphic()
		{
			TBitmap Result = default(TBitmap);
			EnsureGraphicType(TBitmap.BitmapClassFactory.Instance7);
			Result = (object)Graphic as TBitmap;
			return Result;
		}
		#endregion f1583


		#region f1569
		internal void SetBitmap(TBitmap Value)
		{
			SetGraphic(Value);
		}
		#endregion f1569


		#region f1559
		protected internal virtual void Changed(object Sender)
		{
            if(changeHandler != null)
                changeHandler(this);
            if (changeNotifier != null)
                changeNotifier.Changed();
		}
		#endregion f1559


		#region f1539
		internal int ReadHeight()
		{
			int Result = 0;
			if(currentGraphic != null)
				Result = currentGraphic.Height;
			return Result;
		}
		#endregion f1539


		#region f1521
		internal TIcon ReadIcon()
		{
			TIcon Result = default(TIcon);
			EnsureGraphicType(TIcon.IconClassFactory.Instance);
			Result = (object)Graphic as TIcon;
			return Result;
		}
		#endregion f1521


		#region f1503
		internal void SetIcon(TIcon Value)
		{
			SetGraphic(Value);
		}
		#endregion f1503


		#region f1490
		internal TMetafile ReadMetafile()
		{
			TMetafile Result = default(TMetafile);
			EnsureGraphicType(TMetafile.MetafileFactory.Instance8);
			Result = (object)Graphic as TMetafile;
			return Result;
		}
		#endregion f1490


		#region f1472
		internal void SetMetafile(TMetafile Value)
		{
			SetGraphic(Value);
		}
		#endregion f1472


		#region f1457
		internal int ReadWidth()
		{
			int Result = 0;
			if(currentGraphic != null)
				Result = currentGraphic.Width;
			return Result;
		}
		#endregion f1457


		#region f1420
		internal void LoadGraphicData(TStream Stream)
		{
			TGraphic newGraphic;
			TGraphic.TGraphicClass graphicClass;
			string className;
			byte nameLength = 0;
			Stream.Read(ref nameLength, 1);
			byte[] NameBuf = new byte[nameLength];
			Stream.Read(ref NameBuf, nameLength);
			className = Elrevia.Delphi.Units.System.StringOf(NameBuf);
			graphicClass = Elrevia.Vcl.Units.Graphics.FileFormats.FindClassName(className);
			newGraphic = null;
			if(graphicClass != null)
			{
				newGraphic = graphicClass.CreateInstance() as TGraphic;
				try
				{
					newGraphic.ReadData(Stream);
				}
				catch (System.Exception exception)
				{
					object obj2 = (exception is System.Runtime.CompilerServices.RuntimeWrappedException) ? ((System.Runtime.CompilerServices.RuntimeWrappedException)exception).WrappedException : exception;
					Elrevia.Delphi.Units.System.ExceptObject = obj2;
					newGraphic.Free();
					throw;
				}
			}
			currentGraphic.Free();
			currentGraphic = newGraphic;
			if(newGraphic != null)
			{
				newGraphic.set_OnChange(new TNotifyEvent(this.Changed));
				newGraphic.set_OnProgress(new TProgressEvent(this.Progress));
			}
			Changed(this);
		}
		#endregion f1420


		#region f1409
		internal void SetGraphic(TGraphic Value)
		{
			TGraphic newGraphic = null;
			if(Value != null)
			{
				newGraphic = (Value.ClassType() as TGraphic.TGraphicClass).CreateInstance() as TGraphic;
				newGraphic.Assign(Value);
				newGraphic.set_OnChange(new TNotifyEvent(this.Changed));
				newGraphic.set_OnProgress(new TProgressEvent(this.Progress));
			}
			try
			{
				currentGraphic.Free();
				currentGraphic = newGraphic;
				Changed(this);
			}
			catch (System.Exception exception)
			{
				object obj2 = (exception is System.Runtime.CompilerServices.RuntimeWrappedException) ? ((System.Runtime.CompilerServices.RuntimeWrappedException)exception).WrappedException : exception;
				Elrevia.Delphi.Units.System.ExceptObject = obj2;
				newGraphic.Free();
				throw;
			}
		}
		#endregion f1409


		#region f1374
		internal void SaveGraphicData(TStream Stream)
		{
			int n;
			string s;
			if(Graphic != null)
				s = TGraphic.ClassName
				    ((object)Elrevia.Delphi.Units.System.GetClassRef(Graphic)
				          as TGraphic.TGraphicClass);
			else
				s = "";
			byte[] NameBuf = Elrevia.Delphi.Units.System.BytesOf(s);
			n = NameBuf != null?NameBuf.Length:0;
			Stream.Write(n,1);
			Stream.Write(NameBuf,n);
			if(Graphic != null)
				Graphic.WriteData(Stream);
		}
		#endregion f1374

        private static bool ShouldWriteData([System.Runtime.InteropServices.In]TPicture b, [System.Runtime.InteropServices.In]ref FilerModels.FilerHolder c)
        {
            bool Result;
            if (c.Filer.Ancestor != null)
            {
                Result = true;
                if (c.Filer.Ancestor is TPicture)
                {
                    TPicture picture = c.Filer.Ancestor as TPicture;
                    int value;
                    if (object.Equals(b.Graphic, picture.Graphic) || ((b.Graphic != null) && ((picture.Graphic != null) && b.Graphic.Equals(picture.Graphic))))
                    {
                        value = 0;
                    }
                    else
                    {
                        value = 1;
                    }
                    Result = value != 0;
                }
            }
            else
            {
                Result = b.Graphic != null;
            }
            return Result;
        }

		#region f1359
		protected internal virtual void DefineProperties(TFiler Filer)
		{
            FilerModels.FilerHolder filerHolder;
            filerHolder.Filer = Filer;
			filerHolder.Filer.DefineBinaryProperty(TextHelpers.DecodeBase64Unicode("RABhAH" +
			"QAYQA="), new TStreamProc( this.LoadGraphicData), new TStreamProc(
			    this.SaveGraphicData), ShouldWriteData( this, ref filerHolder));
		}
		void IPersistentComponent.DefineProperties(TFiler Filer)
		{
			this.DefineProperties(Filer);
		}
		#endregion f1359


		#region f1352
		public virtual void Assign(System.MarshalByRefObject Source)
		{
			if(Source == null)
				SetGraphic(null);
			else if(Source is TPicture)
				SetGraphic((Source as TPicture).Graphic);
			else if(Source is TGraphic)
				SetGraphic(Source as TGraphic);
			else
				TPersistentHelper.Assign(this,Source);
		}
		#endregion f1352


		#region f1351
		protected internal virtual void AssignTo(System.MarshalByRefObject Dest)
		{
			if
			(Elrevia.Delphi.TObjectHelper.ClassType(Dest).InstanceType().
			    IsInstanceOfType(Graphic))
				(Elrevia.Delphi.Units.System.AsHelper(Dest , typeof(TPersistentHelper)) as IPersistentComponent).Assign
				(Graphic);
			else
				TPersistentHelper.AssignTo(this,Dest);
		}
		void IPersistentComponent.AssignTo(System.MarshalByRefObject Dest)
		{
			this.AssignTo(Dest);
		}
		#endregion f1351


		#region f1290
		protected internal virtual void Progress(object Sender,
		TProgressStage Stage,System.Byte PercentDone,
		bool RedrawNow,[System.Runtime.InteropServices.In]TRect R,
		[System.Runtime.InteropServices.In]string Msg)
		{
			if(progressHandler != null)
				progressHandler(Sender,Stage,PercentDone,RedrawNow,R,Msg);
		}
		#endregion f1290


		#region f1235
		/// <Description>Loads a picture from the specified file.</Description>
		/// <Parameters Name="Filename">
		/// Name of the file to load. The filename must have extension, which
		/// is used to create the appropriate type of graphic object.
		/// </Parameters>
		/// <SeeAlso cref="Overload:Elrevia.Vcl.TPicture.LoadFromFile"></SeeAlso>
		/// <SeeAlso cref="Overload:Elrevia.Vcl.TPicture.SaveToFile"></SeeAlso>
		public void LoadFromFile([System.Runtime.InteropServices.In]string Filename)
		{
            TGraphic newGraphic;
            TGraphic.TGraphicClass value;
            string extension = System.IO.Path.GetExtension(Filename);
            Elrevia.Delphi.Units.System.Delete(ref extension, 1, 1);
            value = Elrevia.Vcl.Units.Graphics.FileFormats.FindExt(extension);
            if (value == null)
            {
                EInvalidGraphic.MetaClass er = EInvalidGraphic.MetaClass.Instance;
                string aSource = Elrevia.Delphi.Units.System.LoadResString(typeof(Elrevia.Vcl.Units.Consts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4" +"AQwBvAG4AcwB0AHMAOgBTAFUAbgBrAG4AbwB3AG4ARQB4AHQAZQBuAHMAaQBvAG" +"4A"));
                object[] args = new object[] { extension };
                throw EInvalidGraphic.CreateFmt(er, aSource, args);
            }
            newGraphic = value.CreateInstance() as TGraphic;
            try
            {
                newGraphic.set_OnProgress(new TProgressEvent(this.Progress));
                newGraphic.LoadFromFile(Filename);
            }
            catch (System.Exception exception)
            {
                object obj2 = (exception is System.Runtime.CompilerServices.RuntimeWrappedException) ? ((System.Runtime.CompilerServices.RuntimeWrappedException)exception).WrappedException : exception;
                Elrevia.Delphi.Units.System.ExceptObject = obj2;
                newGraphic.Free();
                throw;
            }
			currentGraphic.Free();
			currentGraphic = newGraphic;
            currentGraphic.set_OnChange(new TNotifyEvent(this.Changed));
			Changed(this);
		}
		#endregion f1235


		#region f1218
		/// <Description>Loads a graphic image from the clipboard.</Description>
		/// <Parameters Name="AFormat">
		/// Clipboard format to use to create the new picture.
		/// </Parameters>
		/// <Parameters Name="AData">Contains a handle of the clipboard object.</Parameters>
		/// <Parameters Name="APalette">
		/// Handle of the palette (if any) used to load the image.
		/// </Parameters>
		[System.Security.Permissions.UIPermission(System.Security.Permissions.SecurityAction.LinkDemand, Clipboard = System.Security.Permissions.UIPermissionClipboard.AllClipboard)]
		public void LoadFromClipboardFormat(System.UInt16 AFormat,
		[THandle]nint AData,[THandle]nint APalette)
		{
            TGraphic newGraphic;
            TGraphic.TGraphicClass value = Elrevia.Vcl.Units.Graphics.ClipboardFormats.FindFormat(AFormat);
            if (value == null)
            {
                Elrevia.Vcl.Units.Graphics.InvalidGraphic(Elrevia.Delphi.Units.System.LoadResString(typeof(Elrevia.Vcl.Units.Consts), TextHelpers.DecodeBase64Unicode("")));
            }
            newGraphic = value.CreateInstance() as TGraphic;
            try
            {
                newGraphic.set_OnProgress(new TProgressEvent(this.Progress));
                newGraphic.LoadFromClipboardFormat(AFormat, AData, APalette);
            }
            catch (System.Exception exception)
            {
                object obj2 = (exception is System.Runtime.CompilerServices.RuntimeWrappedException) ? ((System.Runtime.CompilerServices.RuntimeWrappedException)exception).WrappedException : exception;
                Elrevia.Delphi.Units.System.ExceptObject = obj2;
                newGraphic.Free();
                throw;
            }
			currentGraphic.Free();
			currentGraphic = newGraphic;
            currentGraphic.set_OnChange(new TNotifyEvent(this.Changed));
			Changed(this);
		}
		#endregion f1218


		#region f1209
		/// <Description>
		/// Copies a graphic image to the clipboard, using a specified clipboard
		/// format.
		/// </Description>
		/// <Parameters Name="AFormat">Format to use for the clipboard image.</Parameters>
		/// <Parameters Name="AData">
		/// Handle to the image object that is created for the clipboard.
		/// </Parameters>
		/// <Parameters Name="APalette">
		/// Palette used by the image in the clipboard.
		/// </Parameters>
		/// <Remarks>
		/// Call SaveToClipboardFormat to extract image data from a TPicture
		/// object in a specific clipboard format (such as bitmap, windows
		/// metafile, Aldus metafile, or windows metafile picture). The
		/// resulting picture data can then be cut, copied, or pasted to
		/// the clipboard.
		/// </Remarks>
		public void SaveToClipboardFormat(ref System.UInt16 AFormat,
		[THandle]ref nint AData,[THandle]ref nint APalette)
		{
			if(currentGraphic != null)
				currentGraphic.SaveToClipboardFormat(ref AFormat,ref AData,
				ref APalette);
		}
		#endregion f1209


		#region f1207
		/// <Description>
        /// Saves the loaded graphic to a file with the specified filename.
		/// </Description>
		/// <Parameters Name="Filename">Path to the new graphic file.</Parameters>
		public void SaveToFile([System.Runtime.InteropServices.In]string Filename)
		{
			if(currentGraphic != null)
				currentGraphic.SaveToFile(Filename);
		}
		#endregion f1207


		#region f1203
		/// <Description>
		/// Tests for whether the picture can be saved and loaded as a
		/// specified clipboard format.
		/// </Description>
		/// <Parameters Name="AFormat">Clipboard format to test.</Parameters>
		[TMethodAttribute(4U)]
		public static bool SupportsClipboardFormat(PictureClass Self,
		System.UInt16 AFormat)
		{
			bool Result;
			Result = Elrevia.Vcl.Units.Graphics.GetClipboardFormats().FindFormat(AFormat) != null;
			return Result;
		}
		#endregion f1203


		#region f1184
		public virtual void Dispose()
		{
			if(!Disposed_)
			{
				currentGraphic.Free();
				Disposed_ = true;
			}
		}
		#endregion f1184


		#region f1176
		protected internal void LoadFromStream(TStream Stream)
		{
			Bitmap.LoadFromStream(Stream);
		}
		void IStreamPersist.LoadFromStream(TStream Stream)
		{
			this.LoadFromStream(Stream);
		}
		#endregion f1176


		#region f1175
		protected internal void SaveToStream(TStream Stream)
		{
			Bitmap.SaveToStream(Stream);
		}
		void IStreamPersist.SaveToStream(TStream Stream)
		{
			this.SaveToStream(Stream);
		}
		#endregion f1175

		#region f1593
		[MethodImpl(MethodImplOptions.Synchronized)]
		public TNotifyEvent get_OnChange()
		{
			TNotifyEvent Result = default(TNotifyEvent );
			Result = changeHandler;
			return Result;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		public void set_OnChange(TNotifyEvent Value)
		{
			changeHandler = Value;
		}
		#endregion f1593


		#region f1591
		[MethodImpl(MethodImplOptions.Synchronized)]
		public TProgressEvent get_OnProgress()
		{
			TProgressEvent Result = default(TProgressEvent );
			Result = progressHandler;
			return Result;
		}
		[MethodImpl(MethodImplOptions.Synchronized)]
		public void set_OnProgress(TProgressEvent Value)
		{
			progressHandler = Value;
		}
		#endregion f1591


		#region f1593
		/// <Description>Browsable.</Description>
		[Browsable(false)]
		public event TNotifyEvent OnChange
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				set_OnChange(value);
			} // TPicture.set_OnChange
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				if(get_OnChange() == value)
					set_OnChange(null);
			}
		}
		#endregion f1593


		#region f1591
		/// <Description>Browsable.</Description>
		[Browsable(false)]
		public event TProgressEvent OnProgress
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				set_OnProgress(value);
			} // TPicture.set_OnProgress
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				if(get_OnProgress() == value)
					set_OnProgress(null);
			}
		}
		#endregion f1591


		#region f1583
		[Browsable(false)]
		public TBitmap Bitmap
		{
			get
			{
				TBitmap Result = default(TBitmap) ;
				Result = GetBitmapGraphic();
				return Result;
			} // TPicture.GetBitmap
			set
			{
				SetBitmap(value);
			} // TPicture.SetBitmap
		}
		#endregion f1583


		#region f1559
		protected internal virtual System.MarshalByRefObject GetOwner()
		{
			return TPersistentHelper.GetOwner(this);
		}
		System.MarshalByRefObject IPersistentComponent.GetOwner()
		{
			return this.GetOwner();
		} // TPicture.GetOwner
		#endregion f1559


		#region f1408
		[Browsable(false)]
		public TGraphic Graphic
		{
			get
			{
				TGraphic Result = default(TGraphic);
				Result = currentGraphic;
				return Result;
			} // TPicture.GetGraphic
            set
            {
                SetGraphic(value);
            } // TPicture.SetGraphic
        }
		#endregion f1408


		#region f1338
		[Browsable(false)]
		public IChangeNotifier PictureAdapter
		{
			get
			{
				IChangeNotifier Result = default(IChangeNotifier) ;
				Result = changeNotifier;
				return Result;
			} // TPicture.GetPictureAdapter
			set
			{
				changeNotifier = value;
			} // TPicture.SetPictureAdapter
		}
		#endregion f1338


		#region f1318
		/// <Description>Register an image file type.</Description>
		/// <Parameters Name="AExtension">Extension for the image file type.</Parameters>
		/// <Parameters Name="ADescription">File type description.</Parameters>
		/// <Parameters Name="AGraphicClass">
		/// Graphic object class that can handle the image file.
		/// </Parameters>
		/// <Remarks>
		/// <para>
		/// To support loading and saving a new type of graphic file, call
		/// RegisterFileFormat to register the file type.
		/// </para>
		/// <para>
		/// When you register a file type, TPicture automatically creates
		/// a file filter (for use with TOpenPictureDialog and TSavePictureDialog).
		/// </para>
		/// </Remarks>
		[TMethodAttribute(4U)]
		public static void RegisterFileFormat(PictureClass Self,
		[System.Runtime.InteropServices.In]string AExtension,[System.Runtime.InteropServices.In]string ADescription,
		[TAliasType(typeof(TGraphic.TGraphicClass))] TGraphic.TGraphicClass AGraphicClass)
		{
            Elrevia.Vcl.Units.Graphics.GetFileFormats().Add(AExtension, ADescription, "", AGraphicClass);
		} // TPicture.RegisterFileFormat
		#endregion f1318


		#region f1313
		/// <Description>
		/// <para>Registers a class of data and then ties it to a specified clipboard</para>
		/// <para>format.</para>
		/// </Description>
		/// <Parameters Name="AFormat">Format number.</Parameters>
		/// <Parameters Name="AGraphicClass">TGraphic constructor.</Parameters>
		/// <Remarks>
		/// <para>
		/// This class method can be called to support new clipboard formats.
		/// Before a data format can be loaded into a TPicture, the class type
		/// must be associated with a specific clipboard format.
		/// </para>
		/// <para>
		/// <see cref="TPicture.RegisterClipboardFormat">RegisterClipboardFormat</see>  provides a way to associate an unregistered graphic 
		/// type with a specific clipboard format without supporting file I/O 
		/// for the object type.
		/// </para>
		/// </Remarks>
		[TMethodAttribute(4U)]
		public static void RegisterClipboardFormat(PictureClass Self,System.UInt16 AFormat,
		[TAliasType(typeof(TGraphic.TGraphicClass))] TGraphic.TGraphicClass AGraphicClass)
		{
            Elrevia.Vcl.Units.Graphics.GetClipboardFormats().Add(AFormat, AGraphicClass);
		} // TPicture.RegisterClipboardFormat
		#endregion f1313


		#region f1308
		/// <Description>
		/// <para>Registers an image file type and a resource ID for the text of a</para>
		/// <para>description of the file type.</para>
		/// </Description>
		/// <Parameters Name="AExtension">Extension for the image file type.</Parameters>
		/// <Parameters Name="ADescriptionResID">
		/// Resource ID for the description of the image file type.
		/// </Parameters>
		/// <Parameters Name="AGraphicClass">
		/// Graphic object class that can handle the image file.
		/// </Parameters>
		/// <Remarks>
		/// To support loading and saving a new type of graphic file, call
		/// RegisterFileFormat to register the file type.
		/// </Remarks>
		[TMethodAttribute(4U)]
		public static void RegisterFileFormatRes(PictureClass Self,
		[System.Runtime.InteropServices.In]string AExtension,string ADescriptionResID,
		[TAliasType(typeof(TGraphic.TGraphicClass))] TGraphic.TGraphicClass AGraphicClass)
		{
            Elrevia.Vcl.Units.Graphics.GetFileFormats().Add(AExtension, "", ADescriptionResID, AGraphicClass);
		} // TPicture.RegisterFileFormatRes
		#endregion f1308


		#region f1304
		/// <Description>Unregisters a graphic type that wasregistered.</Description>
		/// <Parameters Name="AClass">
		/// TGraphic class to be unregistered.
		/// </Parameters>
		/// <Remarks>
		/// This class method unregisters file formats, so that they are no longer
		/// supported. It has no effect on clipboard formats. To register a new
		/// class of graphic object (for example, to support a new file format),
		/// use TPicture.RegisterFileFormat.
		/// </Remarks>
		[TMethodAttribute(4U)]
		public static void UnregisterGraphicClass(PictureClass Self,
		[TAliasType(typeof(TGraphic.TGraphicClass))] TGraphic.TGraphicClass AClass)
		{
			if(Elrevia.Vcl.Units.Graphics.FileFormats != null)
				Elrevia.Vcl.Units.Graphics.FileFormats.Remove(AClass);
			if(Elrevia.Vcl.Units.Graphics.ClipboardFormats != null)
				Elrevia.Vcl.Units.Graphics.ClipboardFormats.Remove(AClass);
		} // TPicture.UnregisterGraphicClass
		#endregion f1304


		#region f1185
		[Browsable(false)]
		public int Height
		{
			get
			{
				int Result = 0;
				Result = ReadHeight();
				return Result;
			} // TPicture.GetHeight
		}
		#endregion f1185


		#region f1176
		[Browsable(false)]
		public TIcon Icon
		{
			get
			{
				TIcon Result = default(TIcon) ;
				Result = ReadIcon();
				return Result;
			} // TPicture.GetIcon
			set
			{
				SetIcon(value);
			} // TPicture.SetIcon
		}
		#endregion f1176


		#region f1175
		[Browsable(false)]
		public TMetafile Metafile
		{
			get
			{
				TMetafile Result = default(TMetafile) ;
				Result = ReadMetafile();
				return Result;
			} // TPicture.GetMetafile
			set
			{
				SetMetafile(value);
			} // TPicture.SetMetafile
		}
		#endregion f1175


		#region f1174
		[Browsable(false)]
		public int Width
		{
			get
			{
				int Result = 0;
				Result = ReadWidth();
				return Result;
			} // TPicture.GetWidth
		}
		#endregion f1174


		#region Object Support
		#region .Ctor
		public TPicture()
		{
			TPersistentHelper.Create(this);
			Elrevia.Vcl.Units.Graphics.GetFileFormats();
			Elrevia.Vcl.Units.Graphics.GetClipboardFormats();
		} // TPicture.Create
		#endregion .Ctor

		#region Statics
		static TPicture()
		{
			RuntimeHelpers.RunClassConstructor
					(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
		} // TPicture StaticConstructor

		#endregion Statics

		#region Methods
		#region Replaced methods

		#region f1337
		public virtual string GetNamePath()
		{
			return TPersistentHelper.GetNamePath(this);
		} // TObject.GetNamePath
		#endregion f1337


		#region f1336
		public virtual IDesignerNotify GetRootDesigner()
		{
			return TPersistentHelper.GetRootDesigner(this);
		} // TObject.GetRootDesigner
		#endregion f1336

		#endregion Replaced methods


		#region f18
		public void Free()
		{
			Elrevia.Delphi.TObjectHelper.Free(this);
		} // TPicture.Free
		#endregion f18

		#region f1331
		[return: TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public Elrevia.Delphi.ClassRef ClassType()
		{
			return Elrevia.Delphi.TObjectHelper.ClassType(this);
		} // TPicture.ClassType
		#endregion f1331

		#region f1124
		[TMethodAttribute(4U)]
		public static string ClassName(PictureClass Self)
		{
			return Elrevia.Delphi.TObjectHelper.ClassName(Self);
		} // TPicture.ClassName

		#endregion f1124


		#region f1129
		[TMethodAttribute(4U)]
		public static bool ClassNameIs(PictureClass Self,[System.Runtime.InteropServices.In]string Name)
		{
			return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
		} // TPicture.ClassNameIs

		#endregion f1129


		#region f1132
		[return: TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		[TMethodAttribute(4U)]
		public static Elrevia.Delphi.ClassRef ClassParent(PictureClass Self)
		{
			return Elrevia.Delphi.TObjectHelper.ClassParent(Self);
		} // TPicture.ClassParent

		#endregion f1132


		#region f1137
		[TMethodAttribute(4U)]
		public static System.Type ClassInfo(PictureClass Self)
		{
			return Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
		} // TPicture.ClassInfo

		#endregion f1137


		#region f1127
		[TMethodAttribute(4U)]
		public static bool InheritsFrom(PictureClass Self,Elrevia.Delphi.ClassRef AClass)
		{
			return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
		} // TPicture.InheritsFrom

		#endregion f1127


		#region f1128
		[TMethodAttribute(4U)]
		public static System.Reflection.MemberInfo MethodAddress(PictureClass Self,
		[System.Runtime.InteropServices.In]string AName)
		{
			return Elrevia.Delphi.TObjectHelper.MethodAddress(Self,AName);
		} // TPicture.MethodAddress

		#endregion f1128


		#region f1130
		[TMethodAttribute(4U)]
		public static string MethodName(PictureClass Self,System.Reflection.MemberInfo ACode)
		{
			return Elrevia.Delphi.TObjectHelper.MethodName(Self,ACode);
		} // TPicture.MethodName

		#endregion f1130

		
		#region f1135
		public object FieldAddress(
		[System.Runtime.InteropServices.In]string AName)
		{
			return Elrevia.Delphi.TObjectHelper.FieldAddress(this,AName);
		} // TPicture.FieldAddress
		#endregion f1135


		#region f24
		public void Dispatch(ref object Message)
		{
			Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
		} // TPicture.Dispatch
		#endregion f24

		#endregion Methods

		#endregion Object Support
	} // Elrevia.Vcl.TPicture
} // Elrevia.Vcl
