/*
 * Keeps a registry of classes: a list of base classes plus case-insensitive name and alias tables
 * that map to shared ObjectProxy holders. ChooseNearest can compare two registries and pick the
 * one whose registered base class is the narrowest ancestor of a given class. The same file
 * declares several plain record structs and a geocoding result class with address fields. It also
 * declares a SAX handler for GML reading that keeps all of its parsing state in the TGIS_LayerGML
 * it was built with. Every class here pairs with a nested metaclass factory whose static
 * constructor fills Instance and then forces the owning class's static constructor to run.
 */
using System;
using System.Collections;
using System.Reflection;
using System.ComponentModel;
using System.Runtime.InteropServices;
using Elrevia.Delphi;
using Elrevia.Vcl;
using LorlaRel.NDK;
using MethodKind = Elrevia.Delphi.TMethodKind;

namespace ClassRegistry
{
    #region ~Intern

    /// <summary>
    /// Registry of classes and their registered instances.
    /// </summary>
    internal class ClassRegistry2
    {
        /// <summary>
        /// Forces the static constructor of the Classes unit type to run before any registry is
        /// used, so anything that unit sets up is in place first.
        /// </summary>
        static ClassRegistry2()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
        }

        /// <inheritdoc cref="ClassRegistry2"/>
        public ClassRegistry2( [TAliasType(         typeof( ClassRef ))] ClassRef         AClass )
        {
            // Both tables use the case-insensitive hash provider and comparer, so "TFoo" and
            // "tfoo" reach the same entry. ClassInstances maps class names and aliases to
            // ObjectProxy holders. KeyedInstances holds only the alias keys and is read back by
            // Unregister.
            ClassInstances = new   Hashtable( ((IHashCodeProvider)System.Collections.CaseInsensitiveHashCodeProvider.Default), ((IComparer)System.Collections.CaseInsensitiveComparer.Default) ) ;
            KeyedInstances    = new    Hashtable( ((IHashCodeProvider)System.Collections.CaseInsensitiveHashCodeProvider.Default), ((IComparer)System.Collections.CaseInsensitiveComparer.Default) ) ;
            Classes = new   TList();

            // The class passed to the constructor becomes the first base class, so IsKnownClass
            // and FindClosestAncestor have at least one candidate until it is unregistered.
            Classes.Add( AClass) ;
        }


        /// <summary>
        /// Find next registered base class for
        /// applicable inheritance rules.
        /// </summary>
        /// <param name="b">class to find next
        /// for inheritance</param>
        /// <returns>found base class, or nil if not found</returns>
        [ return :TAliasType(typeof(ClassRef))]
        internal ClassRef FindClosestAncestor ([TAliasType(typeof(ClassRef))] ClassRef  b )
        {
          ClassRef c;  
          int e, f;   
          ClassRef  i;  i =  null;
          int n;  n =  0;
          
          
          // The loop runs f from 0 to Count-1 with an exclusive end of e+1. An empty list skips it
          // and returns null. For example, with Classes = [A, B], B derived from A, and b derived
          // from B: A matches first and i becomes A; then B matches and inherits from A, so i
          // becomes B.
          e= Classes.Count-1;
          f= n;
          if(  e>=f )
          { 
            e++;
            do
            {
                c = Elrevia.Delphi.Units.System.bbt(Classes[f] ) ;
               if(Elrevia.Delphi.TObjectHelper.InheritsFrom(b, c ))
               {
                 // A match replaces the current best only when it inherits from that best, so the
                 // narrowest matching ancestor wins whatever order the classes were added in.
                 if(i==null || Elrevia.Delphi.TObjectHelper.InheritsFrom(c, i ))
                  {
                    i =  c;
                  }
               }
                
              f++;

            }
            while( f!= e ) ;
          }

          return i;
        }



        /// <summary>
        /// Choose the registry whose closest registered ancestor
        /// of the given class is the narrowest.
        /// </summary>
        /// <param name="b">metaclass of the registry</param>
        /// <param name="c">first registry; nil possible</param>
        /// <param name="e">second registry; nil possible</param>
        /// <param name="f">pattern class we are looking
        /// for, usually a base for inheritance</param>
        /// <returns>
        /// registry which is narrowest in inheritance
        /// to the pattern class
        /// </returns>
        [TMethodAttribute    ( MethodKind.mkClassFunction  )]
        public static   ClassRegistry2  ChooseNearest (  RegistryFactory   b,  ClassRegistry2   c,   ClassRegistry2  e, [TAliasType(typeof(ClassRef))] ClassRef f )
        {
            ClassRef i, n;
            // Either registry may be null. A null registry counts as having no ancestor, so the
            // other one wins whenever it has a match.
            if(c!= null)
            {
                n= c.FindClosestAncestor(f);
            }
            else
            {
                n=  null;
            }

            if(e!= null)
            {
                i= e.FindClosestAncestor(f);
            }
            else
            {
                i=  null;
            }

            ClassRegistry2    p;
            if(n == null )
            {
                if(i == null)
                {
                    p=  null;
                }
                else
                {
                    p=  e;
                }
            }
            else if (i == null)
            {
                p=  c;
            }
            else if(Elrevia.Delphi.TObjectHelper.InheritsFrom(n, i))
            {
                p=  c;
            }
            else
            {
                p=  e;
            }
            return p;
        }



        /// <summary>
        /// Add a class to the list of base classes.
        /// </summary>
        /// <param name="b">class to add</param>
        public   void AddClass( [TAliasType(typeof(ClassRef))] ClassRef  b )
        {
            
                // No duplicate check is made, so adding the same class twice lists it twice.
                // Unregister removes only one copy, because IndexOf finds just the first.
                Classes.Add(b);
            
        }


        /// <summary>
        /// Find a registered class by its name or alias.
        /// </summary>
        /// <param name="b">name of class to return</param>
        /// <returns>registered class</returns>
        [return:TAliasType(typeof(ClassRef))]
        public   ClassRef ResolveClass( [System.Runtime.InteropServices.In] String  b )
        {
            ClassRef c;

            // The lookup goes through the case-insensitive table, so the name may be a class name
            // or an alias in any letter case. A missing key gives null through the as cast.
            App.ClassReflection.ObjectProxy
                     e =( ClassInstances[(Object)b] as App.ClassReflection.ObjectProxy);
             if( e!= null )
            {
                c=  e.GetClassRef();
               if(c== null)
                {
                    // A proxy whose class reference has been cleared is dropped from the table, so
                    // later lookups for this key miss at the hashtable level.
                    ClassInstances.Remove( b);
                }
            }
            else
            {
                 c=  null;
            }

            return c;
        }


        /// <summary>
        /// Call a procedure for each registered class.
        /// </summary>
        /// <param name="b">procedure called for each class</param>
        public   void ForEachInstance (TGetClass b )
        {
            ClassRef c;
            App.ClassReflection.ObjectProxy
                e;
            IEnumerator f; 
            


            // Values contains alias entries as well as class-name entries, and they point to the
            // same proxy. A class with two aliases is therefore passed to the callback three
            // times, in hashtable order and not in registration order.
            if(ClassInstances.Count > 0 )
            {
                f =  ClassInstances.Values.GetEnumerator();
               while( f.MoveNext())
                {
                    e = f.Current as  App.ClassReflection.ObjectProxy;
                    c= e.GetClassRef();
                   // Proxies whose class reference was cleared are skipped, so the callback only
                   // ever receives a non-null class.
                   if(c != null)
                   {
                       b.Invoke(c );
                   }
                }
            }

        }


        /// <summary>
        /// Find if given class inherits from any of the base classes.
        /// </summary>
        /// <param name="b">class to find</param>
        /// <returns>true if class if found</returns>
        public   bool IsKnownClass( [TAliasType(typeof(ClassRef))] ClassRef  b )
        {
          int c, e;
          int i = 0;
          
          
          // This uses the same exclusive-end loop as FindClosestAncestor but returns at the first
          // base class that b inherits from. An empty Classes list gives false.
          c= Classes.Count-1;
          e= i;
          if(c >= e)
          { c++;
            do
            {
             if(Elrevia.Delphi.TObjectHelper.InheritsFrom(b, Elrevia.Delphi.Units.System.bbt( Classes[ e]) ))
                {
                    return true;

                }

              e++;

            }
            while(e != c ) ;
          }

          return false;
        }




        /// <summary>
        /// Register a class under its class name.
        /// </summary>
        /// <param name="b">class to register</param>
        public   void Register( [TAliasType( typeof(ClassRef))] ClassRef  b )
        {
            App.ClassReflection.ObjectProxy
              c;
            string e;

            // The class name is the key, so two different classes with the same name share one
            // entry.
            e = Elrevia.Delphi.TObjectHelper.ClassName(b);

            c= ClassInstances[e] as  App.ClassReflection.ObjectProxy;
            if(c==null)
            {
                ClassInstances[e ] = new 
                               App.ClassReflection.ObjectProxy(b)  ;
            }
            else
            {
                // Re-registering a name updates the existing proxy instead of replacing it. Every
                // alias that points to this proxy then resolves to the new class as well.
                c.SetClassRef(b);
            }

            
        }


        /// <summary>
        /// Unregister a class together with its aliases.
        /// </summary>
        /// <param name="b">class to unregister</param>
        public   void Unregister( [TAliasType( typeof(ClassRef))] ClassRef  b )
        {
          int c;  
          App.ClassReflection.ObjectProxy
                     e=  ClassInstances[ Elrevia.Delphi.TObjectHelper.ClassName(b)] as   App.ClassReflection.ObjectProxy;
             if(e != null )
            {
                // The reference is cleared before removal, so any other holder of the same proxy
                // sees null from GetClassRef. Callers such as ResolveClass and ForEachInstance
                // treat that as unregistered.
                e.SetClassRef(null);

                ClassInstances.Remove( Elrevia.Delphi.TObjectHelper.ClassName(b));
                if(KeyedInstances.Count > 0 )
                {
                  int f;  
                  String[] i = null;
                    // The alias keys are copied into an array first, because removing entries from
                    // a Hashtable while its Keys collection is being enumerated would invalidate
                    // the enumerator.
                    i= new System.String[KeyedInstances.Count];KeyedInstances.Keys.CopyTo( i, 0) ;
                    int n = 0;
                    
                    f= i.Length - 1  ;
                    c= n;

                    if(f >=c )
                    {
                        f++;
                      do
                      {
            // This is a reference comparison. Only aliases bound to this exact proxy are removed,
            // from both tables, and aliases of other classes stay in place.
            if(  KeyedInstances[ i[c ]] == e)
                        {
                            ClassInstances.Remove( i[c] );
                            KeyedInstances.Remove( i[c ]);
                        }
                        

                        c++;

                      }
                      while(c != f  ) ;
                    }
                }

            }

            // Base-class removal is independent of name registration and runs even when no proxy
            // was found.
            c= Classes.IndexOf(b);
            if( c != -1)
            {
                Classes.Delete(c);
            }

        }



        /// <summary>
        /// Register a class and an alias name for it.
        /// </summary>
        /// <param name="b">class to register</param>
        /// <param name="c">alias name</param>
        public   void RegisterAlias(  [TAliasType( typeof(ClassRef))] ClassRef  b,  [System.Runtime.InteropServices.In] String  c )
        {
            
            App.ClassReflection.ObjectProxy
                    e;  
            

            // Register runs first, so the proxy under the class name exists, or is updated, before
            // the alias is bound to it.
            Register(b);
            e = ClassInstances[ Elrevia.Delphi.TObjectHelper.ClassName(b)] as  App.ClassReflection.ObjectProxy;
            if(e!= null)
            {
                // The alias shares the class-name proxy, so ResolveClass on the alias follows any
                // later change made through Register or Unregister.
                ClassInstances[  c ] = e;

                // Recording the alias in KeyedInstances is what lets Unregister find and remove it
                // later. An alias set directly in ClassInstances would not be cleaned up.
                KeyedInstances[ c] = e;
            }
        }

        

        /// <summary>
        /// Find if class was already registered.
        /// </summary>
        /// <param name="b">class to find</param>
        /// <returns>true if class is registered</returns>
        public   bool IsRegistered( [TAliasType( typeof(ClassRef))] ClassRef  b )
        {
            // Only the class name is checked, not aliases. Case is ignored because the table uses
            // the case-insensitive comparer.
            bool c =  ClassInstances.Contains( Elrevia.Delphi.TObjectHelper.ClassName(b));
            return c;
        }


        #region Public  ...

        internal	System.Collections.Hashtable ClassInstances;
        internal	System.Collections.Hashtable KeyedInstances;
        internal	TList Classes;

        /// <summary>
        /// Browsable(false) hides the property from designer property grids. The getter and setter
        /// simply pass through to HiddenFlag.
        /// </summary>
        [ Browsable( false )]
        public bool Hidden
        {
            get
            {
                bool b =    HiddenFlag;
                return b;
            }
            set
            {
                HiddenFlag = value;
            }
        }
        internal	bool HiddenFlag;

        /// <summary>
        /// Destructs object.
        /// </summary>
        public   void Dispose()
        {
            // Freeing goes through the helper's Free on this instance rather than through an
            // IDisposable pattern.
            Elrevia.Delphi.TObjectHelper.Free(this);
        }


        /// <summary>
        /// The instance and class-level members below forward unchanged to TObjectHelper. They add
        /// no state and no checks of their own.
        /// </summary>
        [return: TAliasType(typeof(ClassRef))]
        public   ClassRef GetClassType(
        )
        {
             return Elrevia.Delphi.TObjectHelper.ClassType(this);
        }


        /// <summary>
        /// The class functions take the metaclass object as their first argument, standing in for
        /// the class itself.
        /// </summary>
        [TMethodAttribute      ( MethodKind.mkClassFunction )]
        public   static   string  GetClassName( RegistryFactory   b )
        {
             return Elrevia.Delphi.TObjectHelper.ClassName(b);
        }


        [TMethodAttribute   ( MethodKind.mkClassFunction )]
        public   static   bool  ClassNameIs(    RegistryFactory     b,
           [System.Runtime.InteropServices.In] String  c )
        {
             return Elrevia.Delphi.TObjectHelper.ClassNameIs(b, c);
        }


        [return: TAliasType(typeof(ClassRef))]
        [       TMethodAttribute( MethodKind.mkClassFunction )]
        public   static   ClassRef  GetParentClass( RegistryFactory   b )
        {
             return Elrevia.Delphi.TObjectHelper.ClassParent(b);
        }


        [  TMethodAttribute    ( MethodKind.mkClassFunction )]
        public   static   System.Type    GetClassInfo(    RegistryFactory     b )
        {
             return Elrevia.Delphi.TObjectHelper.ClassInfo(b);
        }


        [TMethodAttribute    ( MethodKind.mkClassFunction )]
        public   static   bool  InheritsFrom(    RegistryFactory     b,  ClassRef AClass )
        {
             return Elrevia.Delphi.TObjectHelper.InheritsFrom(b, AClass);
        }


        [TMethodAttribute    ( MethodKind.mkClassFunction )]
        public   static   System.Reflection.MemberInfo  GetMethodAddress(    RegistryFactory     b,
             [System.Runtime.InteropServices.In] String  c )
        {
             return Elrevia.Delphi.TObjectHelper.MethodAddress(b, c);
        }


        [TMethodAttribute    ( MethodKind.mkClassFunction )]
        public   static   string  GetMethodName(    RegistryFactory     b, System.Reflection.MemberInfo AAddress )
        {
             return Elrevia.Delphi.TObjectHelper.MethodName(b, AAddress);
        }


        public   object GetFieldAddress([System.Runtime.InteropServices.In] String  b )
        {
             return Elrevia.Delphi.TObjectHelper.FieldAddress(this, b);
        }


        public   void Dispatch( ref   object   MessageToStructure )
        {
            Elrevia.Delphi.TObjectHelper.Dispatch(this, ref MessageToStructure );
        }


        /// <summary>
        /// Metaclass related to ClassRegistry2 class.
        /// </summary>
        [ComVisible(false)][CLSCompliant(false)]
        public class RegistryFactory : ClassRef
        {
            /// <summary>
            /// Metaclass related to ClassRegistry2 class.
            /// </summary>
            static public ClassRegistry2.RegistryFactory
                Instance;

            #region Constructor & Destructor ...
            #pragma warning disable 1591
            static RegistryFactory()
            {
                // Instance is created first, and then ClassRegistry2's static constructor is
                // forced. Touching the factory therefore also prepares the Classes unit.
                Instance = new ClassRegistry2.RegistryFactory();System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(ClassRegistry2).TypeHandle);}
            #pragma warning restore 1591


            /// <inheritdoc cref="RegistryFactory"/>
            public RegistryFactory()
            {
                // The type handle ties this metaclass to ClassRegistry2 instances.
                FInstanceTypeHandle = typeof( ClassRegistry2).TypeHandle;
            }
            #endregion Constructor & Destructor ...



            public virtual   object CreateInstance(  [TAliasType( typeof(ClassRef))] ClassRef    AClass )
            {
                // Each call builds a new registry seeded with AClass as its first base class. It
                // is returned as object, so callers must cast it.
                object b =  new ClassRegistry2( AClass  );
                return b;
            }
        }


        #endregion Public ...


    }
    #endregion Intern
}

namespace ExtentState
{
    #region BusyEvent

    /// <summary>
    /// LayoutKind.Auto lets the runtime reorder the fields, so this struct has no fixed memory
    /// layout for interop. It pairs a TGIS_Extent with a double value. The empty static
    /// constructors in this and the later structs do nothing.
    /// </summary>
    [StructLayout( LayoutKind.Auto )]
    internal struct ExtentState2
    {
    public LorlaRel.NDK.TGIS_Extent
                Extent;

    public double
        Value;
    static ExtentState2()
    {
    }
    }

    #endregion BusyEvent
}

namespace StringListGroup
{
    #region /Difference/

    /// <summary>
    /// Groups three separate TStringList references. The struct holds references only, so copying
    /// it shares the same lists.
    /// </summary>
    [StructLayout( LayoutKind.Auto )]
    internal struct StringListGroup2
    {
        public TStringList
               Names;

        public TStringList
           Places;

        public TStringList
                Codes;
    static StringListGroup2()
    {
    }
    }  // end record 
    #endregion /Difference/
}

namespace TokenizerHolder
{
    #region /GmlTokens/
    /// <summary>
    /// Holds a single TGIS_Tokenizer reference. Copies of the struct share that tokenizer.
    /// </summary>
    [StructLayout( LayoutKind.Auto )]
    internal struct TokenizerHolder2
    {
        public TGIS_Tokenizer
            Tokenizer;
    static TokenizerHolder2()
    {
    }
    }
    #endregion GmlTokens
}

namespace GeocodingResults
{
    #region GisGeocoding
    internal class GeocodingResult
    {
        static GeocodingResult()
        {
            // Forces the GisGeocoding unit's static constructor to run before a result is used.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisGeocoding).TypeHandle);
        }

                /// <summary>
        /// Destructs object.
        /// </summary>
        public   void Release()
        {
            // Frees the object through the helper, in the same way as ClassRegistry2.Dispose.
            Elrevia.Delphi.TObjectHelper.Free(this);
        }


        [return: TAliasType(typeof(ClassRef))]
        public   ClassRef ClassTypeOf(
        )
        {
             return Elrevia.Delphi.TObjectHelper.ClassType(this);
        }


        [TMethodAttribute      ( MethodKind.mkClassFunction )]
        public   static   string  GetClassName( GeocodingResultFactory   b )
        {
             return Elrevia.Delphi.TObjectHelper.ClassName(b);
        }


        [TMethodAttribute   ( MethodKind.mkClassFunction )]
        public   static   bool  ClassNameIs(    GeocodingResultFactory     b,
           [System.Runtime.InteropServices.In] String  c )
        {
             return Elrevia.Delphi.TObjectHelper.ClassNameIs(b, c);
        }


        [return: TAliasType(typeof(ClassRef))]
        [       TMethodAttribute( MethodKind.mkClassFunction )]
        public   static   ClassRef  GetParentClass( GeocodingResultFactory   b )
        {
             return Elrevia.Delphi.TObjectHelper.ClassParent(b);
        }


        [  TMethodAttribute    ( MethodKind.mkClassFunction )]
        public   static   System.Type    GetClassInfo(    GeocodingResultFactory     b )
        {
             return Elrevia.Delphi.TObjectHelper.ClassInfo(b);
        }


        [TMethodAttribute    ( MethodKind.mkClassFunction )]
        public   static   bool  InheritsFrom(    GeocodingResultFactory     b,  ClassRef AClass )
        {
             return Elrevia.Delphi.TObjectHelper.InheritsFrom(b, AClass);
        }


        [TMethodAttribute    ( MethodKind.mkClassFunction )]
        public   static   System.Reflection.MemberInfo  GetMethodAddress(    GeocodingResultFactory     b,
             [System.Runtime.InteropServices.In] String  c )
        {
             return Elrevia.Delphi.TObjectHelper.MethodAddress(b, c);
        }


        [TMethodAttribute    ( MethodKind.mkClassFunction )]
        public   static   string  GetMethodName(    GeocodingResultFactory     b, System.Reflection.MemberInfo AAddress )
        {
             return Elrevia.Delphi.TObjectHelper.MethodName(b, AAddress);
        }


        public   object GetFieldAddress([System.Runtime.InteropServices.In] String  b )
        {
             return Elrevia.Delphi.TObjectHelper.FieldAddress(this, b);
        }


        public   void Dispatch( ref   object   MessageToStructure )
        {
            Elrevia.Delphi.TObjectHelper.Dispatch(this, ref MessageToStructure );
        }


        /// <summary>
        /// Metaclass related to GeocodingResult class.
        /// </summary>
        [ComVisible(false)][CLSCompliant(false)]
        public class GeocodingResultFactory : ClassRef
        {
            /// <summary>
            /// Metaclass related to GeocodingResult class.
            /// </summary>
            static public GeocodingResult.GeocodingResultFactory
                Instance;

            #region Constructor & Destructor ...
            #pragma warning disable 1591
            static GeocodingResultFactory()
            {
                // Instance is filled, and then GeocodingResult's static constructor is forced,
                // which in turn runs the GisGeocoding unit's static constructor.
                Instance = new GeocodingResult.GeocodingResultFactory();System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GeocodingResult).TypeHandle);}
            #pragma warning restore 1591


            /// <inheritdoc cref="GeocodingResultFactory"/>
            public GeocodingResultFactory()
            {
                FInstanceTypeHandle = typeof( GeocodingResult).TypeHandle;
            }
            #endregion Constructor & Destructor ...



            public virtual   object CreateInstance(
            )
            {
                // A new result starts with every address field null. Callers fill the fields
                // directly.
                object b =  new GeocodingResult( );
                return b;
            }
        }

        
        /// <summary>
        /// The fields are public and unvalidated. Any of them may stay null when a result does not
        /// supply them.
        /// </summary>
        public
                string
                   Street;
        /// <summary>
        /// City name.
        /// </summary>
        public
           string
            City;
        public
           string
            Region;
        public
           string
            PostalCode;
        public
           string
            Country;
    }  // end record GeocodingResult

    
    #endregion GisGeocoding
}

namespace GmlParsing
{
    #region GisGmlSax
    /// <summary>
    /// Override SAX handlers methods.
    /// </summary>
    /// <remarks>
    /// SAX events manager that drive reading XML (Gml) file. Overriden memebers
    /// invoke handlers defined in TGIS_LayerGML class.
    /// </remarks>
    internal class GmlSaxHandler : T_SaxHandler
    {
        static GmlSaxHandler()
        {
            // Forces the GisLayerGML unit's static constructor before any handler exists.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerGML).TypeHandle);
        }

        
        /// <inheritdoc cref="GmlSaxHandler" />
        public GmlSaxHandler(          [System.Runtime.InteropServices.In] TGIS_LayerGML _layer
           )
      
        {
            // All parse state lives on this layer, so one handler instance serves exactly one
            // layer and writes only into it.
            Layer = _layer;
        }

        
        

        /// <inheritdoc/>
        
         public override void startElement(      ref string        aNamespaceUri,
                                          ref string        aLocalName,
                                          ref string        aQualifiedName,
                                          [System.Runtime.InteropServices.In] LorlaRel.Sys.Xml.IVBSAXAttributes oAttributes
                                        )
        {
            int Ie;  // integer index
            int n;
            int  p;  // iteration step
            TGIS_LayerGML
                _this = this.Layer;
            // The base handler runs first, and then the layer's state machine is updated. While
            // bnP8rcwQj is set, the first branch, including all field and position tracking, is
            // skipped.
            base.startElement( ref aNamespaceUri, ref aLocalName,ref aQualifiedName, oAttributes  ) ;
                         // The qualified name is stored in YV3bbCqLhX, and characters later
                         // compares against it. ebp is true when Pos finds the decoded marker in
                         // the qualified name, that is, when Pos returns a value above zero.
                         if(  !_this.bnP8rcwQj) 
                       {
                       // remember the element name
                       _this.YV3bbCqLhX = aQualifiedName;
                       // end of namespace prefix
                       _this.ebp = (Elrevia.Delphi.Units.System.Pos( TextHelpers.DecodeBase64Unicode( "") , aQualifiedName)  > 0  );


                       // special case: fields
                       // check if a field description occurred
                       if  ((!_this.G94x3PBXG) &&  _this.tlm51BaXV( aLocalName ,  aQualifiedName) )
                      {
                          // The first matching field element turns on G94x3PBXG and resets
                          // mA4bwhWJ1N. While the flag stays on, later elements go through the
                          // else branch.
                          _this.G94x3PBXG = true;
                          _this.mA4bwhWJ1N = null;
                      }
                       else
                      {
                       // special case: gml position
                       // check if a position value occurred
                       if ((!_this.RHs9NUDHS ) && _this.x8uAMHaFE(aQualifiedName))
                      {
                          _this.RHs9NUDHS = true;
                          // Starting a position resets aKNbIOTcln to 2, so an element without an
                          // explicit value attribute keeps 2.
                          _this.aKNbIOTcln = 2;
                          // mA4bwhWJ1N is reset only when no field description is active, so a
                          // position nested inside a field keeps the field's value.
                          if (!_this.G94x3PBXG)
                              _this.mA4bwhWJ1N = null;
                      }
                       // special case: GML geometry NS
                       else 
                      if  (_this.kffl5KVHf(aQualifiedName))
                      {
                          // pI2fcgoq2 stays true until endElement sees a matching kffl5KVHf name
                          // and clears it again.
                          _this.pI2fcgoq2 = true;
                      }

                       // Attributes are processed only while a field or position is active. The
                       // loop visits every attribute, from index 0 to length-1.
                       if  (_this.G94x3PBXG || _this.RHs9NUDHS)
                      {
                          // GML/CTP3D atttribute may be arrived only now
                          if  (oAttributes.length > 0)
                          { n=  0;
                              p= oAttributes.length-1 ;
                              Ie= n;

                              if( p>= Ie )
                              { p++;
                                do
                                  {
                                      if  (Elrevia.Delphi.Units.System.bdb( aQualifiedName, TextHelpers.DecodeBase64Unicode( "")) !=   0 )
                                      {
                                          // StrToIntDef falls back to 2 when the value is not an
                                          // integer. For example, "3" gives 3 and "abc" gives 2.
                                          if (Elrevia.Delphi.Units.System.bdb(  oAttributes.getLocalName(Ie), TextHelpers.DecodeBase64Unicode( "") ) == 0)
                                              _this.aKNbIOTcln = Elrevia.Vcl.Units.SysUtils.StrToIntDef(oAttributes.getValue(Ie), 2);
                                          else
                                          if (!_this.ebp)
                                              _this.bIDYXqobO(aLocalName + TextHelpers.DecodeBase64Unicode( "")+ oAttributes.getLocalName(Ie),
                                                            oAttributes.getValue(Ie), false);
                                          else
                                          if (Elrevia.Delphi.Units.System.bdb( aQualifiedName, TextHelpers.DecodeBase64Unicode( "")) == 0)
                                          {
                                              // bJVbnVPqAw records which name characters should
                                              // report text under, and rBRb4WIWVM marks that the
                                              // element still has to be reported once.
                                              _this.bJVbnVPqAw = oAttributes.getValue(Ie);
                                              _this.rBRb4WIWVM = true;
                                          }
                                      }

                                        Ie++;
                                  } while( Ie!= p ) ;
                              }
                          }
                          else
                          if (!_this.ebp)
                          {
                              // An element with no attributes and no marker in its qualified name
                              // uses its local name as bJVbnVPqAw and is flagged for one report.
                              // With the marker, bJVbnVPqAw is set to an empty string.
                              _this.bJVbnVPqAw = aLocalName;
                              _this.rBRb4WIWVM = true;
                          }
                          else
                              _this.bJVbnVPqAw = "";

                          // Called for every element that reaches this block, whether or not it
                          // had attributes.
                          _this.qh0iJjT4t(aQualifiedName);
                      }
                      }
                      }
                       else if (!_this.ebq  && (Elrevia.Delphi.Units.System.bdb( aLocalName, TextHelpers.DecodeBase64Unicode( "")) == 0)) // try to find ctp3d namespace definition
                      { n=  0;
                          // The attribute scan stops at the first matching attribute. It stores
                          // that value in uvpb68YiZu and sets ebq, so the scan is not repeated for
                          // later elements.
                          p= oAttributes.length-1 ;
                          Ie= n;
                          if( p>= Ie )
                          { p++;
                            do
                              {
                                  if  (Elrevia.Delphi.Units.System.bdb( oAttributes.getLocalName(Ie), TextHelpers.DecodeBase64Unicode( "")) == 0)
                                  {
                                      _this.uvpb68YiZu = oAttributes.getValue(Ie);
                                      _this.ebq = true;
                                      break;
                                  }

                                  Ie++;
                              } while( Ie!= p ) ;
                          }
                      }

        }
        

        /// <inheritdoc/>
        
        
         public override void endElement(   ref string        aNamespaceUri,
                                       ref string        aLocalName,
                                       ref string        aQualifiedName
                                     )
        {
            int i1;  // integer index
            int n;
            int  p;  // iteration step
            TGIS_LayerGML
                _this = this.Layer;
            base.endElement( ref aNamespaceUri, ref aLocalName,ref aQualifiedName ) ;
                // While bnP8rcwQj is clear, each end tag advances PSRbZT6vc1. Once it is set, the
                // whole body is skipped and only KECbPx1BeG is advanced.
                if (!_this.bnP8rcwQj)
                {
                // BusyShake runs on every hundredth end tag, at counts 100, 200 and so on, and
                // only when a viewer is attached. bnP8rcwQj is passed by reference, so the call
                // can set it and stop further processing.
                _this.PSRbZT6vc1++;
                // actualize shaked info only for 100 calls
                if ((_this.PSRbZT6vc1 % 100 == 0) && (_this.Viewer != null))
                    _this.Viewer.BusyShake(this, (int)_this.PSRbZT6vc1, (int)_this.KECbPx1BeG, ref _this.bnP8rcwQj);
                // check for namespace definition
                _this.ebp = (Elrevia.Delphi.Units.System.Pos( TextHelpers.DecodeBase64Unicode( "") , aQualifiedName)  > 0  );

                // actualize point
                if (_this.ebp && _this.G94x3PBXG && _this.RHs9NUDHS)
                    if ( (Elrevia.Delphi.Units.System.bdb( aQualifiedName, TextHelpers.DecodeBase64Unicode( "")) ==  0))
                    {
                        // The point i4YbBXFJb8, whose X and Y were filled from character data, is
                        // appended to the buffer kiMbapxI05 when a matching element closes inside
                        // both a field and a position.
                        _this.kiMbapxI05.Add(_this.i4YbBXFJb8) ;
                        _this.R1s7axGsE = false;
                    }


                // special case:GML ends namespace, do not do nothing
                if (_this.kffl5KVHf(aQualifiedName))
                {
                    // This mirrors startElement, which sets pI2fcgoq2 when a kffl5KVHf element
                    // opens.
                    _this.pI2fcgoq2 = false;
                }
                // write geometry
                else
                {
                    if (_this.ebp &&
                        ((Elrevia.Delphi.Units.System.bdb( aQualifiedName, TextHelpers.DecodeBase64Unicode( "")) ==  0) || (Elrevia.Delphi.Units.System.bdb( aQualifiedName, TextHelpers.DecodeBase64Unicode( "")) ==  0) ||
                         (Elrevia.Delphi.Units.System.bdb( aQualifiedName, TextHelpers.DecodeBase64Unicode( "")) ==  0)))
                    {
                        _this.R1s7axGsE = false;
                    }
                    else if (_this.ebp &&
                             ((Elrevia.Delphi.Units.System.bdb( aQualifiedName, TextHelpers.DecodeBase64Unicode( "")) ==  0) || (Elrevia.Delphi.Units.System.bdb( aQualifiedName, TextHelpers.DecodeBase64Unicode( "")) ==  0)))
                    {
                        // The buffered points are copied into ebs only when hQfzeue7t is set. The
                        // buffer is cleared and the flag reset in either case, so points never
                        // carry over to the next geometry.
                        if (_this.hQfzeue7t) // if stuff deleted - add last point
                        {
                            n=  0;
                            p= _this.kiMbapxI05.Count -1 ;
                            i1= n;
                            if( p>= i1 )
                            { p++;
                                do
                                {
                                    // Points are added in buffer order, from index 0 to Count-1.
                                    _this.ebs.AddPoint(_this.kiMbapxI05[i1]);
                                    i1++;
                                } while( i1!= p ) ;
                            }
                        }

                        _this.hQfzeue7t = false;
                        _this.kiMbapxI05.Clear();
                    }
                    else if (_this.tlm51BaXV(aLocalName, aQualifiedName) ||
                        (_this.ebp && ((Elrevia.Delphi.Units.System.bdb( aQualifiedName, TextHelpers.DecodeBase64Unicode( "")) ==  0) || 
                                       ((Elrevia.Delphi.Units.System.bdb( aQualifiedName, TextHelpers.DecodeBase64Unicode( "")) ==  0) && !_this.StTMHAmXs) ||
                                       ((Elrevia.Delphi.Units.System.bdb( aQualifiedName, TextHelpers.DecodeBase64Unicode( "")) ==  0) && !_this.xAqJhyVjr) ||
                                       (Elrevia.Delphi.Units.System.bdb( aQualifiedName, TextHelpers.DecodeBase64Unicode( "")) ==  0) || (Elrevia.Delphi.Units.System.bdb( aQualifiedName, TextHelpers.DecodeBase64Unicode( "")) ==  0) || 
                                       (Elrevia.Delphi.Units.System.bdb( aQualifiedName, TextHelpers.DecodeBase64Unicode( "")) ==  0) || ((Elrevia.Delphi.Units.System.bdb( aQualifiedName, TextHelpers.DecodeBase64Unicode( "")) ==  0) && _this.hBeOJvK55)) &&
                         ((!_this.G94x3PBXG && !_this.n1ukiCEwG) ||
                          _this.pI2fcgoq2)))
                    {
                        // The test is tlm51BaXV, or else a marked name together with either no
                        // active field and a clear n1ukiCEwG or an active pI2fcgoq2. Because of
                        // operator precedence, a tlm51BaXV match alone is enough to call
                        // u7kpntcnx.
                        _this.u7kpntcnx();
                    }
                    else  /********** short tag implementation ******************/
                        if (_this.WQ0SyXRcp != null && _this.ygOWjiLvb != null)
                        {
                            n=  0;
                            p= _this.ygOWjiLvb.Count -1 ;
                            i1= n;
                            if( p >= i1 )
                            {
                                p++;
                                do
                                {
                                    // The event fires once for each entry in ygOWjiLvb that
                                    // matches the local name, so a name listed twice fires it
                                    // twice. It receives the current mA4bwhWJ1N.
                                    if (Elrevia.Delphi.Units.System.bdb( aLocalName, _this.ygOWjiLvb.get_Strings(i1)) == 0)
                                        _this.get_OnAfterAddingMember().Invoke(this, aLocalName, _this.mA4bwhWJ1N);
                                    i1++;
                                } while(i1 != p);
                            }
                        }
                }
                }
                else
                    _this.KECbPx1BeG++;

        }

        

        /// <inheritdoc/>

         public override void characters(   ref string        oChars
                                      )
        {
            string
               ls;
            string
               ls2;
            TGIS_LayerGML
                _this = this.Layer;
            // ls keeps the text with whitespace handled by remove_whites_fast but untrimmed, and
            // bIDYXqobO receives that form. ls2 is the trimmed form used for numbers and the other
            // handlers.
            base.characters( ref oChars ) ;
                     if(  !_this.bnP8rcwQj) 
                   {
                   // separate too long strings (#10, #13, #32 are separated)
                   ls = remove_whites_fast(oChars);
                   ls2 = Elrevia.Vcl.Units.SysUtils.Trim(ls);
                   if (Elrevia.Delphi.Units.System.bdb( ls2, "") !=   0 )
                   {
                       // Coordinates are taken only while hQfzeue7t, a field and a position are
                       // all active. The element name recorded in startElement chooses whether the
                       // value goes into X or Y.
                       if (_this.hQfzeue7t && _this.G94x3PBXG && _this.RHs9NUDHS)
                           if (Elrevia.Delphi.Units.System.bdb( _this.YV3bbCqLhX, TextHelpers.DecodeBase64Unicode( "")) == 0)
                               _this.i4YbBXFJb8.X = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(ls2);
                           else
                           if (Elrevia.Delphi.Units.System.bdb( _this.YV3bbCqLhX, TextHelpers.DecodeBase64Unicode( "")) == 0)
                               _this.i4YbBXFJb8.Y = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(ls2);

                       // Only one of the three handlers runs for each text chunk, in this order of
                       // priority. bIDYXqobO receives the untrimmed text and clears the
                       // pending-report flag.
                       if (_this.R1s7axGsE && !_this.hQfzeue7t)
                           _this.b2LsIsvLR(ls2);
                       else
                       if (_this.ebo && Elrevia.Delphi.Units.System.bdb( _this.YV3bbCqLhX, TextHelpers.DecodeBase64Unicode( "")) == 0)
                           _this.RfMLVidaJ(ls2);
                       else
                       if (_this.G94x3PBXG)
                       {
                           _this.bIDYXqobO(_this.bJVbnVPqAw, ls, false);
                           _this.rBRb4WIWVM = false;
                       }
                   }
                   else
                   if (_this.rBRb4WIWVM && _this.G94x3PBXG)
                   {
                       // The else branch reports the element's pending value once, with the flag
                       // passed as true, and then clears the flag so later chunks of the same
                       // element do not report it again.
                       _this.bIDYXqobO(_this.bJVbnVPqAw, ls, _this.rBRb4WIWVM);
                       _this.rBRb4WIWVM = false;
                   }
                   }

        }
        
        

        /// <summary>
        /// Layer being read.
        /// </summary>
        internal TGIS_LayerGML
                 Layer;

        /// <summary>
        /// Metaclass related to GmlSaxHandler class.
        /// </summary>
        [ComVisible(false)][CLSCompliant(false)]
        public class GmlSaxHandlerFactory : T_SaxHandler.SaxHandlerFactory
        {
            /// <summary>
            /// Metaclass related to GmlSaxHandler class.
            /// </summary>
            static public GmlSaxHandler.GmlSaxHandlerFactory
                Instance;

            #region Constructor & Destructor ...
            #pragma warning disable 1591
            static GmlSaxHandlerFactory()
            {
                // Instance is filled, and then GmlSaxHandler's static constructor is forced, which
                // runs the GisLayerGML unit's static constructor.
                Instance = new GmlSaxHandler.GmlSaxHandlerFactory();System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GmlSaxHandler).TypeHandle);}
            #pragma warning restore 1591


            /// <inheritdoc cref="GmlSaxHandlerFactory"/>
            public GmlSaxHandlerFactory()
            {
                FInstanceTypeHandle = typeof( GmlSaxHandler).TypeHandle;

                // The parent metaclass is set to the base SAX handler's prototype, so class-parent
                // queries on this metaclass lead to T_SaxHandler's metaclass.
                FClassParent      = T_SaxHandler.SaxHandlerFactory.SaxHandlerPrototype;
            }
            #endregion Constructor & Destructor ...



            public virtual   object CreateInstance(
                 [System.Runtime.InteropServices.In]TGIS_LayerGML _layer
            )
            {
                // Each handler is bound to the layer given here. Passing null would make every
                // callback fail when it reads the layer's fields.
                object b =  new GmlSaxHandler( _layer     );
                return b;
            }
        }
    }
    #endregion GisGmlSax
}

namespace TextHolder
{
    #region FTT
    /// <summary>
    /// Holds a single string. With automatic layout and no constructor, a default instance has Text
    /// set to null.
    /// </summary>
    [StructLayout( LayoutKind.Auto )]
    internal struct TextHolder2
    {
        public string
            Text;
    static TextHolder2()
    {
    }
    }
    #endregion FTT
}

namespace NamedCount
{
    #region TestInside
    /// <summary>
    /// Pairs a label with an integer count. A default instance has Label set to null and Count set
    /// to 0.
    /// </summary>
    [StructLayout( LayoutKind.Auto )]
    internal struct NamedCount2
    {
        public string
                     Label;

        public int
                       Count;
    static NamedCount2()
    {
    }
    }
    #endregion TestInside
}
