/*
 * Fills a TGIS_LayerWMS from the callbacks of a SAX parse. startElement appends each local name to
 * ElementPath and tests that path against a chain of encoded path literals; the first match sets
 * ParseState and may copy attributes into the layer or into one of two extents. characters then
 * uses ParseState to route trimmed text into the layer's error text or its found-layer list, and
 * endElement strips the name off the path again. The gathered extent reaches Layer.Extent only
 * when Dispose runs, so Dispose has to be called after parsing. WmsHandlerFactory creates a
 * handler for a given layer.
 */
namespace WmsCapabilities {
    using System;
    using LorlaRel.Sys.Xml;

    /// <summary>
    /// 
    ///  Parses Capabilities response.
    /// 
    /// </summary>
    internal class WmsCapabilitiesHandler : LorlaRel.NDK.T_SaxHandler, System.IDisposable {
        /// <summary>
        /// Set by every startElement and read by characters, so it stays in effect after the
        /// element closes, until the next start tag.
        /// </summary>
        internal int ParseState;
        internal int Depth;
        internal string CurrentValue;
        internal LorlaRel.NDK.TGIS_Extent LayerExtent;
        /// <summary>
        /// Overwritten by each matching style element, so the last one wins, and Dispose uses it
        /// only when LayerExtent was never merged.
        /// </summary>
        internal LorlaRel.NDK.TGIS_Extent FallbackExtent;
        /// <summary>
        /// Starts as null and grows by a separator and a local name per open element; exact paths
        /// and substring matches are both tested against it.
        /// </summary>
        internal string ElementPath;
        internal LorlaRel.NDK.TGIS_LayerWMS Layer;
        protected internal bool IsDisposed;

        /// <summary>
        /// 
        ///  Parses Capabilities response.
        /// 
        /// </summary>
        /// <param name="_layer">layer that receives the parsed values</param>
        public WmsCapabilitiesHandler([System.Runtime.InteropServices.In] LorlaRel.NDK.TGIS_LayerWMS _layer)
            : base() {
            // Both extents start as GisNoWorld. Dispose treats that value as meaning no bounding
            // box was found.
            Layer = _layer;
            LayerExtent = LorlaRel.NDK.Units.GisDefs.GisNoWorld();
            FallbackExtent = LorlaRel.NDK.Units.GisDefs.GisNoWorld();
        } // constructor WmsCapabilitiesHandler
        /// <summary>
        /// 
        ///  Receive notification of the start of an element.
        /// 
        /// </summary>
        public override void startElement(ref string namespaceUri,
                                          ref string localName,
                                          ref string qualifiedName,
                                          [System.Runtime.InteropServices.In] IVBSAXAttributes attributes) {
            // Copies the attributes into a holder so that GetAttribute and GetAttributeAsFloat can
            // take them by reference.
            AttributeHolders.AttributeSet attrs = new AttributeHolders.AttributeSet();
            {
                attrs.Attributes = attributes;
                #region startElement()
                
                base.startElement(ref namespaceUri, ref localName, ref qualifiedName, attrs.Attributes);
                // Concatenation with a null ElementPath yields just the separator and the name, so
                // the first element needs no special case.
                ElementPath = ElementPath + TextHelpers.DecodeBase64Unicode("XAA=")+localName;
                // Branch order matters, because only the first matching test runs. This substring
                // test comes first, so any path that contains it goes to state 1 even when the
                // path also equals a later literal.
                if ((PathContains(this, TextHelpers.DecodeBase64Unicode("RQB4AGMAZQBwAHQAaQBvAG4A"))) ) {
                    ParseState = 1;
                } else if( (PathEquals(this, TextHelpers.DecodeBase64Unicode("XABDAGEAcABhAGIAaQBsAGkAdABpAGUAcwBcAFcARgBTACAAQwBhAHAAYQBiAGkAbABpAHQAeQBcAFMAZQByAHYAaQBjAGUAXABOAGEAbQBlAA==")))  ) {
                    // GetAttribute returns an empty string when the attribute is missing, so
                    // FVersion is then set to empty.
                    Layer.FVersion = GetAttribute(ref attrs, TextHelpers.DecodeBase64Unicode("XABUAGkAdABsAGU="));
                } else if( (PathEquals(this, TextHelpers.DecodeBase64Unicode("XABCAGEAcwBlAFUAUgBMAA==")))  ) {
                    // characters has no case for 1001, 1004, 1005, 1101, 1103 or 1104, so these
                    // states only mark the element, and any text inside it is dropped.
                    ParseState = 1001;
                } else if( (PathEquals(this, TextHelpers.DecodeBase64Unicode("XABMAGEAeQBlAHIAXABMAGkAbgBlAEIAbwB1AG4AZABpAG4AZwBCAG8AeABcAEwAbwB3AGUAcgBcAEwAbwB3AGUAcgBcAGwAYQB0AEwAbwBuAEIAbwB1AG4AZABpAG4AZwBCAG8AeAA=")))  ) {
                    ParseState = 1002;
                } else if( (PathEquals(this, TextHelpers.DecodeBase64Unicode("XABMAGEAeQBlAHIAXABMAGkAbgBlAEIAbwB1AG4AZABpAG4AZwBCAG8AeABcAFUAcABwAGUAcgBcAFUAcABwAGUAcgBcAGwAYQB0AEwAbwBuAEIAbwB1AG4AZABpAG4AZwBCAG8AeAA=")))  ) {
                    ParseState = 1003;
                } else if( (PathEquals(this, TextHelpers.DecodeBase64Unicode("XABMAGEAeQBlAHIAcwBcAEwAYQB5AGUAcgBcAFIAZQBzAG8AdQByAGMAZQBcAEwAYQB5AGUAcgBcAFUAcABwAGUAcgBDAG8AcgBuAGUAcgBcAGwAYQB0AEwAbwBuAEIAbwB1AG4AZABpAG4AZwBCAG8AeAA=")))  ) {
                    ParseState = 1004;
                    // Reads four coordinate attributes into an extent and merges it into
                    // LayerExtent through GisMaxExtent, so repeated matching boxes accumulate
                    // rather than replace each other.
                    LayerExtent = LorlaRel.NDK.Units.GisDefs.GisMaxExtent(LayerExtent, LorlaRel.NDK.Units.GisDefs.GisExtent(GetAttributeAsFloat(ref attrs, TextHelpers.DecodeBase64Unicode("bQBpAG4AeAA=")), GetAttributeAsFloat(ref attrs, TextHelpers.DecodeBase64Unicode("bQBpAG4AeQA=")), GetAttributeAsFloat(ref attrs, TextHelpers.DecodeBase64Unicode("bQBhAHgAeAA=")), GetAttributeAsFloat(ref attrs, TextHelpers.DecodeBase64Unicode("bQBhAHgAeQA=")))
                    );
                } else if( (PathEquals(this, TextHelpers.DecodeBase64Unicode("XABDAGEAcABhAGIAaQBsAGkAdABpAGUAcwBcAFMAdAB5AGwAZQBzAFwAUwB0AHkAbABlAA==")))  ) {
                    ParseState = 1005;
                    // Every matching element adds one entry, so the list can hold duplicates and
                    // empty strings when the attribute is absent.
                    Layer.FSrsList.Add(GetAttribute(ref attrs, TextHelpers.DecodeBase64Unicode("UwBSAFMA")));
                    FallbackExtent = LorlaRel.NDK.Units.GisDefs.GisExtent(GetAttributeAsFloat(ref attrs, TextHelpers.DecodeBase64Unicode("bQBpAG4AeAA=")), GetAttributeAsFloat(ref attrs, TextHelpers.DecodeBase64Unicode("bQBpAG4AeQA=")), GetAttributeAsFloat(ref attrs, TextHelpers.DecodeBase64Unicode("bQBhAHgAeAA=")), GetAttributeAsFloat(ref attrs, TextHelpers.DecodeBase64Unicode("bQBhAHgAeQA=")));
                } else if( (PathEquals(this, TextHelpers.DecodeBase64Unicode("XABDAGEAcABhAGIAaQBsAGkAdABpAGUAcwBcAEwAYQB5AGUAcgBcAE4AYQBtAGUA")))  ) {
                    ParseState = 1101;
                } else if( (PathContains(this, TextHelpers.DecodeBase64Unicode("XABMAGEAeQBlAHIAXABOAGEAbQBlAA==")))  ) {
                    ParseState = 1102;
                } else if( (PathEquals(this, TextHelpers.DecodeBase64Unicode("XABMAGUAZwBlAG4AZABVAHIAbABcAEYAbwByAG0AYQB0AFUAcgBsAFwATwBuAGwAaQBuAGUAUgBlAHMAbwB1AHIAYwBlAA==")))  ) {
                    ParseState = 1103;
                } else if( (PathEquals(this, TextHelpers.DecodeBase64Unicode("XABBAHUAdABoAG8AcgBpAHoAZQBkAFIAZQBzAG8AdQByAGMAZQBzAFMAaABlAGUAdABVAHIAbABcAE8AbgBsAGkAbgBlAFIAZQBzAG8AdQByAGMAZQA=")))  ) {
                    ParseState = 1104;
                } else if( (PathEquals(this, TextHelpers.DecodeBase64Unicode("XABXAE0AVABfAE0AUwBfAEMAYQBwAGEAYgBpAGwAaQB0AGkAZQBzAFwAQwBhAHAAYQBiAGkAbABpAHQAeQBcAEwAYQB5AGUAcgBcAEwAYQB5AGUAcgBcAEwAYQB0AEwAbwBuAEIAbwB1AG4AZABpAG4AZwBCAG8AeAA=")))  ) {
                    ParseState = 1105;
                    LayerExtent = LorlaRel.NDK.Units.GisDefs.GisMaxExtent(LayerExtent, LorlaRel.NDK.Units.GisDefs.GisExtent(GetAttributeAsFloat(ref attrs, TextHelpers.DecodeBase64Unicode("bQBpAG4AeAA=")), GetAttributeAsFloat(ref attrs, TextHelpers.DecodeBase64Unicode("bQBpAG4AeQA=")), GetAttributeAsFloat(ref attrs, TextHelpers.DecodeBase64Unicode("bQBhAHgAeAA=")), GetAttributeAsFloat(ref attrs, TextHelpers.DecodeBase64Unicode("bQBhAHgAeQA=")))
                    );
                } else {
                    // Any unmatched element clears the state, so text inside it is ignored.
                    ParseState = 0;
                }
                #endregion startElement
            }
            
        } // startElement
        /// <summary>
        /// 
        ///  Receive notification of the end of an element.
        /// 
        /// </summary>
        public override void endElement(ref string namespaceUri,
                                        ref string localName,
                                        ref string qualifiedName) {
            #region endElement()
            
            base.endElement(ref namespaceUri, ref localName, ref qualifiedName);
            string path = ElementPath; string name = localName;
             {
                // The new length is the current path length minus the local name length and one
                // more character for the separator added in startElement. For example, a path of
                // length 20 closed by "Name" leaves 20 - 4 - 1 = 15 characters.
                int newLength = (path != null ? path.Length : 0) - (name != null ? name.Length : 0) - 1;
                if (ElementPath == null)
                    ElementPath = string.Empty;
                if (newLength > ElementPath.Length)
                    ElementPath = ElementPath.PadRight(newLength);
                else
                    ElementPath = ElementPath.Substring(0, newLength);
                Depth = Depth - 1; // LEVEL
            }
            #endregion endElement
            
        } // endElement
        /// <summary>
        /// 
        ///  Receive notification of character data inside an element.
        /// 
        /// </summary>
        public override void characters(ref string text) {
           {
                #region characters()
                
                // Text that is empty after remove_whites_fast and Trim is skipped entirely. This
                // keeps whitespace between tags from reaching the layer, even though ParseState
                // stays set after the element ends.
                base.characters(ref text);
                string trimmed = Elrevia.Vcl.Units.SysUtils.Trim(remove_whites_fast(text));
                if (!System.String.IsNullOrEmpty(trimmed)) {
                    switch (ParseState) {
                        case 1:
                            // Appended with no separator, so several chunks or several matching
                            // elements join into a single error string.
                            Layer.FServerError = Layer.FServerError + trimmed;
                            break;
                        case 1002:
                            // States 1002 and 1003 both write CurrentValue, so whichever text
                            // arrives last overwrites the earlier one.
                            CurrentValue = trimmed;
                            break;
                        case 1003:
                            CurrentValue = trimmed;
                            break;
                        case 1102:
                            // Each non-empty text call adds a separate entry, so a name delivered
                            // in two chunks becomes two entries.
                            Layer.FFoundLayers.Add(trimmed);
                            break;
                        case 1105:
                            Layer.FFoundLayers.Add(trimmed);
                            break;
                    }
                }
                #endregion characters
                
            }
        } // characters
        #region Dispose
        
        /// <summary>
        /// 
        ///  Dispose the object and free resources.
        /// 
        /// </summary>
        public virtual void Dispose() {
            // The guard makes repeated calls do nothing. The first call prefers the merged
            // LayerExtent and falls back to FallbackExtent, which is still GisNoWorld if no style
            // element supplied one.
            if (!IsDisposed) {
                if (!LorlaRel.NDK.Units.GisDefs.GisIsNoWorld(LayerExtent))
                    Layer.Extent = LayerExtent;
                else 
                    Layer.Extent = FallbackExtent;

                 IsDisposed = true;
            }
       
        } // Dispose
        #endregion Dispose
        /// <summary>
        /// Compares with string equality, which is ordinal and case-sensitive, so the whole
        /// accumulated path must match exactly.
        /// </summary>
        private static bool PathEquals([System.Runtime.InteropServices.In] WmsCapabilitiesHandler handler, [System.Runtime.InteropServices.In] string path) {
            bool result = handler.ElementPath == path;
            return result;
        }

        private static bool PathContains([System.Runtime.InteropServices.In] WmsCapabilitiesHandler handler, [System.Runtime.InteropServices.In] string part) {
            // Returns false while ElementPath is null. Otherwise it runs an ordinal,
            // case-sensitive substring search.
            bool result = handler.ElementPath != null && handler.ElementPath.IndexOf(part, System.StringComparison.Ordinal) >= 0;
            return result;
        }

        /// <summary>
        /// Scans the attributes in order and compares only local names, so namespace prefixes are
        /// ignored. The first match wins, and an empty string is returned when there is no match.
        /// </summary>
        private static string GetAttribute([System.Runtime.InteropServices.In] ref AttributeHolders.AttributeSet attrs, [System.Runtime.InteropServices.In] string name) {
            string result = "";
            int last = attrs.Attributes.length - 1;
            for (int index = 0; index <= last; index++) {
                if (attrs.Attributes.getLocalName(index) == name) {
                    result = attrs.Attributes.getValue(index);
                    break;
                }
            }
            return result;
        }

        private static double GetAttributeAsFloat([System.Runtime.InteropServices.In] ref AttributeHolders.AttributeSet attrs, [System.Runtime.InteropServices.In] string name) {
            // The attribute text, possibly empty when missing, is converted by DotStrToFloat.
            double result = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(GetAttribute(ref attrs, name));
            return result;
        }

        private static bool StringEquals([System.Runtime.InteropServices.In] ref string left, [System.Runtime.InteropServices.In] string right) {
            bool result = left == right;
            return result;
        }

        /// <summary>
        /// 
        ///  Creates Capabilities response handlers.
        /// 
        /// </summary>
        [System.CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class WmsHandlerFactory : LorlaRel.NDK.T_SaxHandler.SaxHandlerFactory {
            /// <summary>
            /// 
            ///  Creates a handler that parses Capabilities response.
            /// 
            /// </summary>
            /// <param name="layer">layer that receives the parsed values</param>
            public virtual System.Object Create([System.Runtime.InteropServices.In] LorlaRel.NDK.TGIS_LayerWMS layer) {
                // Returns a new handler bound to the given layer, typed as object, so the caller
                // must cast it and later call Dispose to apply the extent.
                System.Object handler = new WmsCapabilitiesHandler(layer);
                return handler;
            } // Create

            static WmsHandlerFactory() {
                Instance = new WmsCapabilities.WmsCapabilitiesHandler.WmsHandlerFactory();
            } // WmsHandlerFactory

            public static WmsCapabilities.WmsCapabilitiesHandler.WmsHandlerFactory Instance;
            public WmsHandlerFactory() : base() {
                FInstanceTypeHandle = typeof(WmsCapabilities.WmsCapabilitiesHandler).TypeHandle;
                FClassParent = LorlaRel.NDK.T_SaxHandler.SaxHandlerFactory.SaxHandlerPrototype;
            }
        }
    }
}
