namespace GraphicsCatalog {
    using System;
    using System.Text;
    using Elrevia.Vcl.Units;
    using Elrevia.Vcl;
    using Elrevia.Delphi;
    
    /// <summary>
    /// <para>List of graphic classes registered by file extension.</para>
    /// </summary>
    internal class GraphicFormatList : TList
    {
        static GraphicFormatList()
        {
            System.Runtime.CompilerServices
                .RuntimeHelpers
                .RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        public GraphicFormatList()
            : base()
        {
            var metafile = TMetafile.MetafileFactory.Instance8;
            var icon = TIcon.nk.bxn;
            var bitmap = TBitmap.BitmapClassFactory.Instance7;

            RegisterGraphic(TextHelpers.DecodeBase64Unicode("dwBtAGYA"), ResourceText(""), "", metafile);
            RegisterGraphic(TextHelpers.DecodeBase64Unicode("ZQBtAGYA"), ResourceText(""), "", metafile);
            RegisterGraphic(TextHelpers.DecodeBase64Unicode(""), ResourceText("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AQwBvAG4AcwB0AHMAOgBTAFYASQBjAG8AbgBzAA=="), "", icon);
            RegisterGraphic(TextHelpers.DecodeBase64Unicode(""), ResourceText("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AQwBvAG4AcwB0AHMAOgBTAFYAVABJAEYARgBJAG0AYQBnAGUAcwA="), "", bitmap);
            RegisterGraphic(TextHelpers.DecodeBase64Unicode("dABpAGYA"), ResourceText("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AQwBvAG4AcwB0AHMAOgBTAFYAVABJAEYARgBJAG0AYQBnAGUAcwA="), "", bitmap);
            RegisterGraphic(TextHelpers.DecodeBase64Unicode(""), ResourceText("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AQwBvAG4AcwB0AHMAOgBTAFYAUABOAEcASQBtAGEAZwBlAHMA"), "", bitmap);
            RegisterGraphic(TextHelpers.DecodeBase64Unicode("ZwBpAGYA"), ResourceText("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AQwBvAG4AcwB0AHMAOgBTAFYARwBJAEYASQBtAGEAZwBlAHMA"), "", bitmap);
            RegisterGraphic(TextHelpers.DecodeBase64Unicode("agBwAGUAZwA="), ResourceText("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AQwBvAG4AcwB0AHMAOgBTAFYASgBQAEcASQBtAGEAZwBlAHMA"), "", bitmap);
            RegisterGraphic(TextHelpers.DecodeBase64Unicode(""), ResourceText("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AQwBvAG4AcwB0AHMAOgBTAFYASgBQAEcASQBtAGEAZwBlAHMA"), "", bitmap);
            RegisterGraphic(TextHelpers.DecodeBase64Unicode("YgBtAHAA"), ResourceText(""), "", bitmap);
        }

        private static string ResourceText ( string key )
        {
            return Elrevia.Delphi.Units.System.bah(typeof(Consts), TextHelpers.DecodeBase64Unicode(key));
        }
        
        /// <inheritdoc/>
        public override void Dispose()
        {
            if (!Disposed_)
            {
                for (
                    int i = 0, last = Count - 1 ;
                    i <= last ;
                    ++ i
                )
                    TObjectHelper.Free(this[i]);
                base.Dispose();
                Disposed_ = true;
            }
        }

        /// <summary>
        /// <para>This routine adds a new file type and associate it with the given TGraphic.</para>
        /// <para>Any subsequent access by file's extension will be handle by the provided TGraphic descendant.</para>
        /// </summary>
        /// <param name="ext">
        /// file extension without dot
        /// </param>
        /// <param name="friendlyName">
        /// friendly name of file extension
        /// </param>
        /// <param name="resourceName">
        /// resource name used for the friendly name when friendlyName is empty
        /// </param>
        /// <param name="aGraphic">
        /// class taking care of given extension
        /// </param>
        public void RegisterGraphic  (
            [System.Runtime.InteropServices.In] string ext ,
            [System.Runtime.InteropServices.In] string friendlyName ,
            string resourceName ,
            [TAliasType(typeof(TGraphic.TGraphicClass))] TGraphic.TGraphicClass aGraphic
        )
        {
            var obj = new GraphicsCatalog.DelphiObject() ;
            obj.Caption = SysUtils.WideLowerCase(ext);
            obj.Graphic = aGraphic;
            obj.Hint = friendlyName;
            obj.Tag = resourceName;

            Add(obj);
        }

        /// <summary>
        /// <para>This routine finds a TGraphic class type based on the given extension.</para>
        /// </summary>
        /// <param name="ext">
        /// file extension without dot
        /// </param>
        /// <returns>
        /// TGraphic descendant class type or null if not registered
        /// </returns>
        [return: TAliasType(typeof(TGraphic.TGraphicClass))]
        public TGraphic.TGraphicClass FindGraphicClass ( string ext )
        {
            ext = SysUtils.WideLowerCase(ext);

            for (
                int i = Count - 1 ;
                i >= 0 ;
                -- i
            )
            {
                var obj = this[i] as GraphicsCatalog.DelphiObject ;
                if ( Elrevia.Delphi.Units.System.bdb(obj.Caption, ext) == 0 )
                    return obj.Graphic;
            }
            return null;
        }

        /// <summary>
        /// <para>This routine finds a registered TGraphic class type based on its class name.</para>
        /// </summary>
        /// <param name="className">
        /// TGraphic descendat class name
        /// </param>
        /// <returns>
        /// TGraphic descendant class type or null if not registered
        /// </returns>
        [return: TAliasType(typeof(TGraphic.TGraphicClass))]
        public TGraphic.TGraphicClass FindGraphicClassByName ( [System.Runtime.InteropServices.In] string className )
        {
            for (
                int i = Count - 1 ;
                i >= 0 ;
                -- i
            )
            {
                var obj = this[i] as GraphicsCatalog.DelphiObject ;
                if ( Elrevia.Delphi.Units.System.bdb(TGraphic.ClassName(obj.Graphic), className) == 0 )
                    return obj.Graphic;
            }
            return null;
        }

        /// <summary>
        /// <para>This method clear all extensions registrtions of given TGraphic class type and its descendants.</para>
        /// </summary>
        /// <param name="aGraphic">
        /// TGraphic descendant class type
        /// </param>
        public void UnregisterGraphicClass ( [TAliasType(typeof(TGraphic.TGraphicClass))] TGraphic.TGraphicClass aGraphic )
        {
            for (
                int i = Count - 1 ;
                i >= 0 ;
                -- i
            )
            {
                var obj = this[i] as GraphicsCatalog.DelphiObject ;
                if ( TGraphic.InheritsFrom(obj.Graphic, aGraphic) )
                {
                    obj.Release();
                    Delete(i);
                }
            }
        }

        /// <summary>
        /// <para>This routine builds a file types file filter.</para>
        /// </summary>
        /// <param name="aGraphic">
        /// TGraphic descendant class type
        /// </param>
        /// <param name="filter">
        /// filter (friendly extensions)
        /// </param>
        /// <param name="filterExt">
        /// same as filter (but with ext)
        /// </param>
        public void BuildFileFilter (
            [TAliasType(typeof(TGraphic.TGraphicClass))] TGraphic.TGraphicClass aGraphic ,
            ref string filter ,
            ref string filterExt
        )
        {
            GraphicsCatalog.DelphiObject searchItem;
            int i, nbCount;
            var sFilter = new StringBuilder() ;
            var sFilterExt = new StringBuilder() ;
            nbCount = 0;
            for (
                i = Count - 1 ;
                i >= 0 ;
                -- i
            )
            {
                searchItem = this[i] as GraphicsCatalog.DelphiObject ;
                if (
                    TGraphic.InheritsFrom(searchItem.Graphic, aGraphic)
                    && Elrevia.Delphi.Units.System.bdb(searchItem.Caption, "") != 0
                )
                {
                    if ( nbCount > 0 )
                    {
                        sFilter.Append('|');
                        sFilterExt.Append(';');
                    }
                    if (
                        Elrevia.Delphi.Units.System.bdb(searchItem.Hint, "") == 0 
                        && Elrevia.Delphi.Units.System.bdb(searchItem.Tag, "") != 0
                    )
                        searchItem.Hint = Elrevia.Delphi.Units.System.LoadResString(searchItem.Tag);
                    sFilter.Append(
                        SysUtils.Format(
                            TextHelpers.DecodeBase64Unicode("JQBzACAAKAAqAC4AJQBzACkAfAAqAC4AJQAxADoAcwA="),
                            new object []
                            {
                                searchItem.Hint,
                                searchItem.Caption
                            }
                        )
                    );
                    sFilterExt.Append(
                        SysUtils.Format(
                            TextHelpers.DecodeBase64Unicode("KgAuACUAcwA="),
                            new object []
                            {
                                searchItem.Caption
                            }
                        )
                    );

                    ++ nbCount;
                }
            }

            if ( nbCount > 1 )
                sFilter.Insert(0, 
                    SysUtils.Format(
                        TextHelpers.DecodeBase64Unicode("JQBzACAAKAAlAHMAKQB8ACUAMQA6AHMAfAA="),
                        new object []
                        {
                            Elrevia.Delphi.Units.System.bah(typeof(Consts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AQwBvAG4AcwB0AHMAOgBzAEEAbABsAEYAaQBsAHQAZQByAA==")), sFilterExt.ToString()
                        }
                    )
                );
            filter = sFilter.ToString();
            filterExt = sFilterExt.ToString();
        }

        #region RegistryFactory
        [System.CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class RegistryFactory
            : TList.TListClass
        {
            public RegistryFactory()
                : base()
            {
                FInstanceTypeHandle = typeof(GraphicFormatList).TypeHandle;
                FClassParent = TList.TListClass.SharedInstance;
            }

            static RegistryFactory()
            {
                Instance = new GraphicFormatList.RegistryFactory();
                System.Runtime.CompilerServices
                    .RuntimeHelpers
                    .RunClassConstructor(typeof(GraphicFormatList).TypeHandle);
            }

            public static GraphicFormatList.RegistryFactory Instance;

            public virtual object CreateInstance()
            {
                var result = new GraphicFormatList();
                return result;
            }
        }
        #endregion
    }
}
