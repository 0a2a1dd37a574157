/*
 * Defines a SAX content handler whose callbacks do not act on the parsed data, a helper that
 * normalizes whitespace in a string, and a document writer subclass that only forwards its owner
 * to its base. Each class has a nested factory class that records the instance type handle and
 * builds new instances. Static constructors make sure the unit class LorlaRel.NDK.Units.GisXML is
 * initialized before either type is used. A factory's static constructor first creates its
 * prototype and then runs the outer type's static constructor.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;

using Elrevia.Delphi;
using Elrevia.Delphi.Units;
using Elrevia.Vcl.Units;
using LorlaRel.Sys.Xml;
namespace LorlaRel.NDK
{
    /// <summary>
    /// Implements the VB-style SAX content handler interface with callbacks that keep no state, so
    /// parsing with this handler builds nothing; subclasses can override the virtual callbacks.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisXML")]
    public  class T_SaxHandler : IVBSAXContentHandler
    {
        /// <summary>
        /// Runs the unit class's static constructor so unit-level setup is done before any handler
        /// exists.
        /// </summary>
        static T_SaxHandler()
        {
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisXML).TypeHandle);
        }
        
        public T_SaxHandler(
        )
        {
            return;
        }

        public virtual void _Set_documentLocator([In] IVBSAXLocator _param)
        {
            return;
        } //_Set_documentLocator

        public virtual void startDocument()
        {
            return;
        } //startDocument

        public virtual void endDocument()
        {
            return;
        } //endDocument

        public virtual void startPrefixMapping(ref string _strprefix, ref string _struri)
        {
            // C# string concatenation treats null as empty, so a null prefix comes back as "" and
            // any other prefix comes back unchanged.
            _strprefix = _strprefix + "";
            return;
        } //startPrefixMapping

        public virtual void endPrefixMapping(ref string _strprefix)
        {
            return;
        } //endPrefixMapping

        public virtual void startElement(ref string _strnamespaceuri, ref string _strlocalname, ref string _strqname, [In] IVBSAXAttributes _oattributes)
        {
            return;
        } //startElement

        public virtual void endElement(ref string _strnamespaceuri, ref string _strlocalname, ref string _strqname)
        {
            return;
        } //endElement

        public virtual void characters(ref string _strchars)
        {
            return;
        } //characters

        public virtual void ignorableWhitespace(ref string _strchars)
        {
            return;
        } //ignorableWhitespace

        public virtual void processingInstruction(ref string _strtarget, ref string _strdata)
        {
            return;
        } //processingInstruction

        public virtual void skippedEntity(ref string _strname)
        {
            return;
        } //skippedEntity
        
        /// <summary>
        /// Copies the string into a char buffer of the same length, keeping every character at or
        /// above space, turning tab and line feed into a space, and dropping any other control
        /// character such as carriage return. For "a\r\nb\t" the first four slots become 'a', ' ',
        /// 'b', ' ' and k ends at 4.
        /// </summary>
        public string remove_whites_fast([In] string _str)
        {
            string result;
            int i;
            int j;
            int k;
            int n;
            char[] q;
            {
                var _0 = _str;
                q = new char[_0 == null ? 0 : _0.Length];
            }
            k = 0;
            // Walks a 1-based index i from 1 to the length, reading _str[i - 1], to match the
            // Delphi-style string indexing.
            j = 1;
            {
                // A null or empty input gives n = 0, so the loop is skipped and q stays an empty
                // array.
                n = _str == null ? 0 : _str.Length;
                i = j;
                if (n >= i)
                {
                    // The loop ends when i equals n, so adding one to n makes the last character,
                    // at i equal to the original length, still get handled.
                    n++;
                    do
                    {
                        // Characters with a code of 32 or more, including space itself, are copied
                        // as they are.
                        if (_str[i - 1] >= ' ')
                        {
                            q[k] = _str[i - 1];
                            k++;
                        }
                        else if ((_str[i - 1] == '\t') ||
                           (_str[i - 1] == '\n'))
                        {
                            q[k] = ' ';
                            k++;
                        }
                        i++;
                    } while (i != n);
                }
            }
            // Passes the whole buffer, so the slots after position k, one per dropped control
            // character, still hold the default '\0'.
            result = Elrevia.Delphi.Units.System.beh(q);
            return result;
        } //remove_whites_fast
        
        public void Free() {
            TObjectHelper.Free(this);
        }
        
        [return: Elrevia.Delphi.TAliasType(typeof(ClassRef))]
        public Elrevia.Delphi.ClassRef ClassType() {
            return TObjectHelper.ClassType(this);
        }
        
        /// <summary>
        /// These class-level methods take the factory as Self in place of a class reference and
        /// pass it to TObjectHelper.
        /// </summary>
        [TMethodAttribute(TMethodImplementationFlags.Class)]
        public static string ClassName(T_SaxHandler.SaxHandlerFactory Self) {
            return TObjectHelper.ClassName(Self);
        }
        
        [TMethodAttribute(TMethodImplementationFlags.Class)]
        public static  bool ClassNameIs(T_SaxHandler.SaxHandlerFactory Self, [In] string Name) {
            return TObjectHelper.ClassNameIs(Self, Name);
        }
        
        [TMethodAttribute(TMethodImplementationFlags.Class)]
        [return: Elrevia.Delphi.TAliasType(typeof(ClassRef))]
        public static Elrevia.Delphi.ClassRef ClassParent(T_SaxHandler.SaxHandlerFactory Self) {
            return TObjectHelper.ClassParent(Self);
        }
        
        [TMethodAttribute(TMethodImplementationFlags.Class)]
        public static Type ClassInfo(T_SaxHandler.SaxHandlerFactory Self) {
            return TObjectHelper.ClassInfo(Self);
        }
        
        [TMethodAttribute(TMethodImplementationFlags.Class)]
        public static  bool InheritsFrom(T_SaxHandler.SaxHandlerFactory Self, Elrevia.Delphi.ClassRef AClass) {
            return TObjectHelper.InheritsFrom(Self, AClass);
        }
        
        [TMethodAttribute(TMethodImplementationFlags.Class)]
        public static System.Reflection.MemberInfo MethodAddress(T_SaxHandler.SaxHandlerFactory Self, [In] string AName) {
            return TObjectHelper.MethodAddress(Self, AName);
        }
        
        [TMethodAttribute(TMethodImplementationFlags.Class)]
        public static string MethodName(T_SaxHandler.SaxHandlerFactory Self, System.Reflection.MemberInfo ACode) {
            return TObjectHelper.MethodName(Self, ACode);
        }
        
        public object FieldAddress([In] string AName) {
            return TObjectHelper.FieldAddress(this, AName);
        }
        
        public void Dispatch(ref object Message) {
            TObjectHelper.Dispatch(this, ref Message);
        }
        
        /// <summary>
        /// Serves as the class reference for T_SaxHandler; its constructor records which type it
        /// stands for.
        /// </summary>
        [ComVisible(false), CLSCompliant(false)]
        public class SaxHandlerFactory : ClassRef
        {
            public static T_SaxHandler.SaxHandlerFactory SaxHandlerPrototype;
            public SaxHandlerFactory()
            {
                this.FInstanceTypeHandle = typeof(T_SaxHandler).TypeHandle;
                return;
            }

            /// <summary>
            /// Creates the shared prototype first and then forces T_SaxHandler's static
            /// constructor, which in turn initializes the unit.
            /// </summary>
            static SaxHandlerFactory()
            {
                T_SaxHandler.SaxHandlerFactory.SaxHandlerPrototype = new T_SaxHandler.SaxHandlerFactory();
                RuntimeHelpers.RunClassConstructor(typeof(T_SaxHandler).TypeHandle);
            }

            /// <summary>
            /// Returns a fresh handler on each call, typed as object.
            /// </summary>
            public virtual object CreateHandler(
            )
            {
                object result;
                object _p0 = new T_SaxHandler();
                result = _p0;
                return result;
            } //CreateHandler
        }
    }
    /// <summary>
    /// Adds no behavior of its own; all writing is inherited from T_SAXCustomDocumentWriter.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisXML")]
    public  class T_SAXDocumentWriter : T_SAXCustomDocumentWriter
    {
        static T_SAXDocumentWriter()
        {
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisXML).TypeHandle);
        }
        
        public T_SAXDocumentWriter(
            object AOwner
        ) :
            base(AOwner)
        {
            return;
        }

        [ComVisible(false), CLSCompliant(false)]
        public class DocumentWriterFactory : T_SAXCustomDocumentWriter.yd
        {
            public static T_SAXDocumentWriter.DocumentWriterFactory DocumentWriterPrototype;
            /// <summary>
            /// Besides the instance type, this constructor also sets FClassParent from the base
            /// factory, which SaxHandlerFactory does not do.
            /// </summary>
            public DocumentWriterFactory()
            {
                this.FInstanceTypeHandle = typeof(T_SAXDocumentWriter).TypeHandle;
                this.FClassParent = T_SAXCustomDocumentWriter.yd.djo;
                return;
            }

            static DocumentWriterFactory()
            {
                // The prototype is assigned before T_SAXDocumentWriter's static constructor runs,
                // so it already exists when the unit is initialized through that path.
                T_SAXDocumentWriter.DocumentWriterFactory.DocumentWriterPrototype = new T_SAXDocumentWriter.DocumentWriterFactory();
                RuntimeHelpers.RunClassConstructor(typeof(T_SAXDocumentWriter).TypeHandle);
            }

            /// <summary>
            /// Passes AOwner straight to the new writer's constructor and returns a new instance on
            /// each call.
            /// </summary>
            public virtual object CreateDocumentWriter(
                object AOwner
            )
            {
                object result;
                object _p0 = new T_SAXDocumentWriter(AOwner);
                result = _p0;
                return result;
            } //CreateDocumentWriter
        }
    }
} //end namespace LorlaRel.NDK
