/*
 * Handles the SAX events from reading a GPX layer. All parse state lives on the layer, not in the
 * handler. startElement picks which element kinds to collect, using the layer's DataType flags. It
 * reads the coordinate attributes into a working point and queues that point. characters passes
 * non-blank text to the layer under the last recorded element name. endElement sends the collected
 * tags and queued points to the current shape, closes that shape, and reports progress to the
 * viewer every 100 elements. Each event first calls the base handler, then stops early once the
 * layer's Mv3gMRQ36 flag is set.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using LorlaRel.NDK;

namespace Gpx.Parsing
{
    internal class GpxSaxHandler : T_SaxHandler
    {
        /// <summary>
        /// The only state the handler keeps. Every flag, buffer and counter read or changed below
        /// is a member of this layer, so one handler serves one layer for one parse.
        /// </summary>
        internal LorlaRel.NDK.TGIS_LayerGPX gpxLayer;

        public GpxSaxHandler([In] LorlaRel.NDK.TGIS_LayerGPX _layer)
            : base()
        {
            gpxLayer = _layer;
        }

        static GpxSaxHandler()
        {
            // Sets up the GPX layer unit before a handler exists, because every event method
            // reaches into that unit's layer type.
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerGPX).TypeHandle);
        }

        public override void startElement(ref string uri, ref string localName, ref string qName, [In] LorlaRel.Sys.Xml.IVBSAXAttributes attributes)
        {
            // The base handler always sees the event. Only the layer-specific work is skipped once
            // Mv3gMRQ36 is set.
            base.startElement(ref uri, ref localName, ref qName, attributes);
            if (gpxLayer.Mv3gMRQ36)
                return;

            gpxLayer.pQnH1UPIA = localName;
            // A top-level element counts only if its DataType bit is set: WPT, RTE or TRK for the
            // three names. A match starts collecting by setting JWtoHeMmj and clears the tag pairs
            // left from the previous feature.
            if ((0 == System.String.Compare(localName, TextHelpers.DecodeBase64Unicode("dwBwAHQA"), StringComparison.Ordinal)) && ((gpxLayer.DataType & TGIS_LayerGPXDataType.gisLayerGPXDataTypeWPT) != 0) || (((0 == System.String.Compare(localName, TextHelpers.DecodeBase64Unicode("cgB0AGUA"), StringComparison.Ordinal)) && ((gpxLayer.DataType & TGIS_LayerGPXDataType.gisLayerGPXDataTypeRTE) != 0)) || ((0 == System.String.Compare(localName, TextHelpers.DecodeBase64Unicode(""), StringComparison.Ordinal)) && ((gpxLayer.DataType & TGIS_LayerGPXDataType.gisLayerGPXDataTypeTRK) != 0))))
            {
                gpxLayer.JWtoHeMmj = true;
                gpxLayer.v0FqG4Ne9 = null;
            }
            else
                if (0 == System.String.Compare(localName, TextHelpers.DecodeBase64Unicode(""), StringComparison.Ordinal))
                {
                    // Any other name that matches here marks a separate section, swxKjijgx. Its
                    // tags are later joined into u7kpntcnx instead of being attached to a shape.
                    gpxLayer.swxKjijgx = true;
                }
            if (gpxLayer.JWtoHeMmj)
            {
                if (0 == System.String.Compare(localName, TextHelpers.DecodeBase64Unicode("dwBwAHQA"), StringComparison.Ordinal))
                {
                    // While collecting, the first element name goes to yhCZAbSMi, and the other
                    // two go to VFDIQk33b.
                    gpxLayer.yhCZAbSMi(localName);
                } // if (LocalName == ...
                else
                    if ((0 == System.String.Compare(localName, TextHelpers.DecodeBase64Unicode("cgB0AGUA"), StringComparison.Ordinal)) || (0 == System.String.Compare(localName, TextHelpers.DecodeBase64Unicode(""), StringComparison.Ordinal)))
                    {
                        gpxLayer.VFDIQk33b(localName);
                    } // if (LocalName == ...
                if (0 == System.String.Compare(localName, TextHelpers.DecodeBase64Unicode(""), StringComparison.Ordinal))
                {
                    // ecf runs for this name. qh0iJjT4t then stays set, and endElement reads it to
                    // skip the point flush when the same name closes.
                    gpxLayer.ecf();
                    gpxLayer.qh0iJjT4t = true;
                } // if (LocalName == ...
                if ((0 == System.String.Compare(localName, TextHelpers.DecodeBase64Unicode("cgB0AGUAcAB0AA=="), StringComparison.Ordinal)) || 
                    (0 == System.String.Compare(localName, TextHelpers.DecodeBase64Unicode(""), StringComparison.Ordinal)))
                {
                    // Opens a sub-point: kffl5KVHf is set, and its own tag pairs in enNEABkf9
                    // start empty. endElement later writes those tags onto XikVlCIMe.
                    gpxLayer.kffl5KVHf = true;
                    gpxLayer.enNEABkf9 = null;
                } // if (LocalName == ...
                if (attributes.length > 0)
                {
                    int attributeCount = attributes.length;
                    // Each recognised attribute writes one axis of the working point TuPFq37TE.
                    // The first name gives Y and the second gives X, both parsed by DotStrToFloat.
                    // ecc is set for every attribute, whether or not it is recognised.
                    for (int i = 0; i < attributeCount; i++)
                    {
                        if ((0 == System.String.Compare(attributes.getLocalName(i), TextHelpers.DecodeBase64Unicode("bABhAHQA"), StringComparison.Ordinal)))
                        {
                            gpxLayer.TuPFq37TE.Y = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(attributes.getValue(i));
                        }
                        else
                            if ((0 == System.String.Compare(attributes.getLocalName(i), TextHelpers.DecodeBase64Unicode(""), StringComparison.Ordinal)))
                            {
                                gpxLayer.TuPFq37TE.X = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(attributes.getValue(i));
                            }
                        gpxLayer.ecc = true;
                    }
                    if ((0 == System.String.Compare(localName, TextHelpers.DecodeBase64Unicode("dwBwAHQA"), StringComparison.Ordinal)) || 
                        (0 == System.String.Compare(localName, TextHelpers.DecodeBase64Unicode("cgB0AGUAcAB0AA=="), StringComparison.Ordinal)) || 
                        (0 == System.String.Compare(localName, TextHelpers.DecodeBase64Unicode(""), StringComparison.Ordinal)))
                    {
                        // Queues the working point only for these element names. Other elements
                        // with attributes update the coordinates but add nothing to kaZCheWLr.
                        gpxLayer.kaZCheWLr.Add(gpxLayer.TuPFq37TE);
                    } // if (LocalName == ...
                } // if (Attributes.getLength() > 0)
                else
                {
                    // An element with no attributes becomes the current name for text, so
                    // characters files the next text under it.
                    gpxLayer.RfMLVidaJ = localName;
                }
            }
            else
                if (gpxLayer.swxKjijgx)
                {
                    // Outside a collected feature, names are still tracked for text while the
                    // separate section is open.
                    gpxLayer.RfMLVidaJ = localName;
                }
        }

        public override void endElement(ref string uri, ref string localName, ref string qName)
        {
            // Processing order: the base handler, then the progress counter, then the closing work
            // for this element.
            base.endElement(ref uri, ref localName, ref qName);
            if (!gpxLayer.Mv3gMRQ36)
            {
                gpxLayer.x8uAMHaFE++;
                // Reports progress on every 100th closed element, for example at counts 100 and
                // 200, and only when a viewer is attached. The viewer gets the abort flag by ref,
                // so it can stop the parse. After that, later events only count with tlm51BaXV.
                if ((gpxLayer.x8uAMHaFE % 100u == 0) && (gpxLayer.Viewer != null))
                {
                    gpxLayer.Viewer.BusyShake(this, (int)(gpxLayer.x8uAMHaFE), (int)(gpxLayer.tlm51BaXV), ref gpxLayer.Mv3gMRQ36);
                } // if iCounter mod 100 = 0
                if (((0 == System.String.Compare(localName, TextHelpers.DecodeBase64Unicode("dwBwAHQA"), StringComparison.Ordinal)) && 
                        ((gpxLayer.DataType & TGIS_LayerGPXDataType.gisLayerGPXDataTypeWPT) != 0)) || 
                    (((0 == System.String.Compare(localName, TextHelpers.DecodeBase64Unicode("cgB0AGUA"), StringComparison.Ordinal)) && ((gpxLayer.DataType & TGIS_LayerGPXDataType.gisLayerGPXDataTypeRTE) != 0)) || 
                    ((0 == System.String.Compare(localName, TextHelpers.DecodeBase64Unicode(""), StringComparison.Ordinal)) && 
                    ((gpxLayer.DataType & TGIS_LayerGPXDataType.gisLayerGPXDataTypeTRK) != 0))))
                {
                    // Closing a top-level feature always stops collecting. The tags and points go
                    // to BDiDwynRp only when a current shape exists.
                    gpxLayer.JWtoHeMmj = false;
                    if (gpxLayer.BDiDwynRp != null)
                    {
                        {
                            string[][] tags = gpxLayer.v0FqG4Ne9;
                            int tagCount = tags != null ? tags.Length : 0;
                            for (int i = 0; i < tagCount; i++)
                            {
                                // Each tag row is read as a name at index 0 and a value at index
                                // 1, so every row needs at least two elements.
                                gpxLayer.b2LsIsvLR(gpxLayer.v0FqG4Ne9[i][0], gpxLayer.v0FqG4Ne9[i][1], gpxLayer.BDiDwynRp);
                            }
                        }
                        // Flushes the queued points unless the closing name equals the one
                        // compared here while qh0iJjT4t is set. In that case the points stay
                        // queued in kaZCheWLr.
                        if ((0 != System.String.Compare(localName, TextHelpers.DecodeBase64Unicode(""), StringComparison.Ordinal)) || (!gpxLayer.qh0iJjT4t))
                        {
                            if (gpxLayer.ecc)
                            {
                                int pointCount = gpxLayer.kaZCheWLr.Count;
                                for (int i = 0; i < pointCount; i++)
                                {
                                    gpxLayer.BDiDwynRp.AddPoint(gpxLayer.kaZCheWLr[i]);
                                }
                                gpxLayer.ecc = false;
                                // Clearing the queue after adding stops the next feature from
                                // adding the same points again.
                                gpxLayer.kaZCheWLr.Clear();
                            }
                        } // if ((LocalName != ...
                        gpxLayer.v0FqG4Ne9 = null;
                        // Unlock comes after all tags and points are added, so the shape is
                        // complete before it is released.
                        gpxLayer.BDiDwynRp.Unlock();
                        if (gpxLayer.Items.Count == 1)
                        {
                            // With only one item in the layer, the layer's extent is taken
                            // straight from that shape. Layers with more items are not changed
                            // here.
                            gpxLayer.Extent = gpxLayer.BDiDwynRp.Extent;
                        }
                    }
                } // if ((LocalName = ...
                else
                    if ((0 == System.String.Compare(localName, TextHelpers.DecodeBase64Unicode(""), StringComparison.Ordinal)) && 
                        ((gpxLayer.DataType & TGIS_LayerGPXDataType.gisLayerGPXDataTypeTRK) != 0))
                    {
                        // Closing this element flushes the queued points into the current shape,
                        // with the shape left open. The code does not check BDiDwynRp for null on
                        // this path.
                        if (gpxLayer.ecc)
                        {
                            int pointCount = gpxLayer.kaZCheWLr.Count;
                            for (int i = 0; i < pointCount; i++)
                            {
                                gpxLayer.BDiDwynRp.AddPoint(gpxLayer.kaZCheWLr[i]);
                            }
                            gpxLayer.ecc = false;
                            gpxLayer.kaZCheWLr.Clear();
                        }
                    } // if ((LocalName = ...
                    else
                        if ((((0 == System.String.Compare(localName, TextHelpers.DecodeBase64Unicode("cgB0AGUAcAB0AA=="), StringComparison.Ordinal)) && 
                                ((gpxLayer.DataType & TGIS_LayerGPXDataType.gisLayerGPXDataTypeRTE) != 0)) || 
                            ((0 == System.String.Compare(localName, TextHelpers.DecodeBase64Unicode(""), StringComparison.Ordinal)) && 
                                ((gpxLayer.DataType & TGIS_LayerGPXDataType.gisLayerGPXDataTypeTRK) != 0))))
                        {
                            // A sub-point is passed to fx0Puyebf and gets its tags only when
                            // l3VXFhEvh is set. The flag and the tag buffer are reset either way.
                            if (gpxLayer.l3VXFhEvh)
                            {
                                gpxLayer.fx0Puyebf(gpxLayer.TuPFq37TE);
                                {
                                    string[][] tags = gpxLayer.enNEABkf9;
                                    int tagCount = tags != null ? tags.Length : 0;
                                    for (int i = 0; i < tagCount; i++)
                                    {
                                        gpxLayer.b2LsIsvLR(gpxLayer.enNEABkf9[i][0], gpxLayer.enNEABkf9[i][1], gpxLayer.XikVlCIMe);
                                    }
                                }
                            }
                            gpxLayer.kffl5KVHf = false;
                            gpxLayer.enNEABkf9 = null;
                        } // if ((LocalName =
                        else
                            if (0 == System.String.Compare(localName, TextHelpers.DecodeBase64Unicode(""), StringComparison.Ordinal))
                            {
                                {
                                    string[][] tags = gpxLayer.v0FqG4Ne9;
                                    int tagCount = tags != null ? tags.Length : 0;
                                    for (int i = 0; i < tagCount; i++)
                                    {
                                        // Adds one line to u7kpntcnx for each tag pair: the name,
                                        // a separator, the value and a line-ending string. Nothing
                                        // is attached to a shape here.
                                        gpxLayer.u7kpntcnx = gpxLayer.u7kpntcnx + (gpxLayer.v0FqG4Ne9[i][0] + TextHelpers.DecodeBase64Unicode("IAA6ACAA") + gpxLayer.v0FqG4Ne9[i][1] + TextHelpers.DecodeBase64Unicode("DQAKAA=="));
                                    }
                                }
                                gpxLayer.swxKjijgx = false;
                            } // if (LocalName =
            }
            else
            {
                // After an abort, end events are only counted in tlm51BaXV, which is the second
                // number passed to BusyShake.
                gpxLayer.tlm51BaXV++;
            }
        }

        public override void characters(ref string chars)
        {
            base.characters(ref chars);
            if (gpxLayer.Mv3gMRQ36)
                return;

            // Whitespace is reduced by remove_whites_fast. The Trim below only decides whether the
            // text is blank, and the text passed on is not trimmed.
            string text = remove_whites_fast(chars);
            if (0 != System.String.Compare(Elrevia.Vcl.Units.SysUtils.Trim(text), "", StringComparison.Ordinal))
            {
                if ((gpxLayer.JWtoHeMmj) || (gpxLayer.swxKjijgx))
                {
                    // Passes non-blank text under the last recorded element name, with false as
                    // the third argument, whenever a feature or the separate section is open.
                    gpxLayer.hTQ63sgXf(gpxLayer.RfMLVidaJ, text, false);
                }
            }
            else
                if ((gpxLayer.BYD3gSS30) && (gpxLayer.JWtoHeMmj))
                {
                    // Blank text is still passed once, with a true third argument, when BYD3gSS30
                    // asks for it inside a feature. The flag is then cleared, so later blank runs
                    // are ignored.
                    gpxLayer.hTQ63sgXf(gpxLayer.RfMLVidaJ, text, gpxLayer.BYD3gSS30);
                    gpxLayer.BYD3gSS30 = false;
                }
        }

        #region Factory

        // =========================================================================
        //  N E S T E D   C L A S S E S
        // =========================================================================

        [CLSCompliant(false)]
        [ComVisible(false)]
        public class Factory : LorlaRel.NDK.T_SaxHandler.SaxHandlerFactory
        {
            public static GpxSaxHandler.Factory Instance = new GpxSaxHandler.Factory();

            public Factory()
            {
                FInstanceTypeHandle = typeof(GpxSaxHandler).TypeHandle;
                // Sets the SAX handler prototype as the class parent, so inheritance checks on
                // this metaclass go up through T_SaxHandler.
                FClassParent = LorlaRel.NDK.T_SaxHandler.SaxHandlerFactory.SaxHandlerPrototype;
            }

            static Factory()
            {
                RuntimeHelpers.RunClassConstructor(typeof(GpxSaxHandler).TypeHandle);
            }

            /// <summary>
            /// Each call returns a new handler tied to the given layer, typed as object.
            /// </summary>
            public virtual object Create([In] LorlaRel.NDK.TGIS_LayerGPX layer)
            {
                object handler;
                handler = new GpxSaxHandler(layer);
                return handler;
            }

        }

        #endregion Factory


    }
}
