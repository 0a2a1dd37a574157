/*
 * Turns SAX parser callbacks into calls on a KML layer object, which holds all parse state: the
 * current element, the in-feature, geometry, description and LookAt flags, the pending fields and
 * the current shape. startElement matches the element name against decoded constants to set those
 * flags and call the layer's geometry starters, and it records attributes as fields. characters
 * sends non-blank text to geometry parsing, description parsing or field storage, depending on the
 * flags. endElement counts elements, reports progress, and on a feature's close copies the pending
 * fields into the shape and unlocks it. Once Aborted is set, each callback only calls its base,
 * and endElement also increments ProgressEnd.
 */
using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Security.Permissions;
using System.Security;
using Elrevia.Delphi;
using Elrevia.Delphi.Units;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;
using Elrevia.Vcl.Design;
using LorlaRel.NDK.Units;

namespace KmlImport {
	internal class KmlSaxHandler : LorlaRel.NDK.T_SaxHandler
   {
      /// <summary>
      /// Factory whose instance type is KmlSaxHandler and whose parent is the base prototype; its
      /// static constructor builds the single shared Instance.
      /// </summary>
      [CLSCompliant(false), ComVisible(false)]
      public class KmlSaxHandlerFactory : LorlaRel.NDK.T_SaxHandler.SaxHandlerFactory
      {
         public KmlSaxHandlerFactory() {
            FInstanceTypeHandle = typeof(KmlSaxHandler).TypeHandle;
            FClassParent = LorlaRel.NDK.T_SaxHandler.SaxHandlerFactory.SaxHandlerPrototype;
         }
         static KmlSaxHandlerFactory() {
            KmlSaxHandler.KmlSaxHandlerFactory.Instance = new KmlSaxHandler.KmlSaxHandlerFactory();
				// Runs KmlSaxHandler's static constructor, which in turn runs the KML layer unit's
				// class constructor before any handler is created.
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(KmlSaxHandler).TypeHandle);
         }
         /// <summary>
         /// Each call returns a new handler, but handlers given the same layer share all parse
         /// state through it.
         /// </summary>
         public virtual object Create([In] LorlaRel.NDK.TGIS_LayerKML layer) {
            object handler = (object)new KmlSaxHandler(layer);
            return handler;
         }
         public static KmlSaxHandler.KmlSaxHandlerFactory Instance;
      }
		/// <summary>
		/// The handler keeps no state of its own; every callback reads and writes flags on this
		/// layer.
		/// </summary>
		internal LorlaRel.NDK.TGIS_LayerKML Layer;
      public KmlSaxHandler([In] LorlaRel.NDK.TGIS_LayerKML _layer) {
         this.Layer = _layer;
      }

      static KmlSaxHandler() {
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerKML).TypeHandle);
		}

      public override void startElement(ref string uri, ref string localName, ref string qName, [In] LorlaRel.Sys.Xml.IVBSAXAttributes attributes) {
         base.startElement(ref uri, ref localName, ref qName, attributes);
         if (!this.Layer.Aborted) {
            this.Layer.CurrentElement = localName;
            // Entering the feature element sets PendingFields to null, so fields from the previous
            // feature cannot carry over.
            if (Elrevia.Delphi.Units.System.CompareStr(localName, TextHelpers.DecodeBase64Unicode((string)"")) == 0) {
               this.Layer.InFeature = true;
               this.Layer.PendingFields = (string[][])null;
            }
            // This test runs after the one above, so the feature element itself is handled here
            // too, and its attributes become fields.
            if (this.Layer.InFeature) {
               if (Elrevia.Delphi.Units.System.CompareStr(localName, TextHelpers.DecodeBase64Unicode((string)"")) == 0)
                  this.Layer.BeginGeometry();
               if (Elrevia.Delphi.Units.System.CompareStr(localName, TextHelpers.DecodeBase64Unicode((string)"TABpAG4AZQBTAHQAcgBpAG4AZwA=")) == 0)
                  this.Layer.StartLineString();
               if (Elrevia.Delphi.Units.System.CompareStr(localName, TextHelpers.DecodeBase64Unicode((string)"")) == 0)
                  this.Layer.BeginSubGeometry();
               // Either of two boundary element names starts a boundary.
               if (Elrevia.Delphi.Units.System.CompareStr(localName, TextHelpers.DecodeBase64Unicode((string)"aQBuAG4AZQByAEIAbwB1AG4AZABhAHIAeQBJAHMA")) == 0 || Elrevia.Delphi.Units.System.CompareStr(localName, TextHelpers.DecodeBase64Unicode((string)"bwB1AHQAZQByAEIAbwB1AG4AZABhAHIAeQBJAHMA")) == 0)
                  this.Layer.StartBoundary();
               if (Elrevia.Delphi.Units.System.CompareStr(localName, TextHelpers.DecodeBase64Unicode((string)"")) == 0)
                  this.Layer.InGeometryText = true;
               if (Elrevia.Delphi.Units.System.CompareStr(localName, TextHelpers.DecodeBase64Unicode((string)"ZABlAHMAYwByAGkAcAB0AGkAbwBuAA==")) == 0)
                  this.Layer.InDescription = true;
               if (Elrevia.Delphi.Units.System.CompareStr(localName, TextHelpers.DecodeBase64Unicode((string)"TABvAG8AawBBAHQA")) == 0)
                  this.Layer.InLookAt = true;
               // Each attribute becomes a field named element name, decoded separator and
               // attribute local name, and CurrentFieldName stays unchanged; without attributes
               // the element name becomes CurrentFieldName, which is where following text goes.
               if (attributes.length > 0) {
                  int p = 0;
						int i;
						int n = attributes.length - 1;
						i = p;
						if (n >= i) {
							// Makes n an exclusive bound, so with 3 attributes the loop visits
							// indexes 0, 1 and 2.
							n++;
							do {
                        this.Layer.AddField(localName + TextHelpers.DecodeBase64Unicode((string)"XwA=") + attributes.getLocalName(i), attributes.getValue(i), false);
								i++;
							}
							while (i != n);
						}
					} else
                  this.Layer.CurrentFieldName = localName;
			}
		}
	}

      public override void endElement(ref string uri, ref string localName, ref string qName) {
         base.endElement(ref uri, ref localName, ref qName);
         if (!this.Layer.Aborted) {
            // Every 100th closed element (100, 200, …) calls BusyShake with Aborted by reference,
            // so the viewer can stop the parse.
            this.Layer.ElementCount++;
            if (this.Layer.ElementCount % 100U == 0U && this.Layer.Viewer != null)
               this.Layer.Viewer.BusyShake((object)this, (int)this.Layer.ElementCount, (int)this.Layer.ProgressEnd, ref this.Layer.Aborted);
            if (Elrevia.Delphi.Units.System.CompareStr(localName, TextHelpers.DecodeBase64Unicode((string)"")) == 0)
               this.Layer.InGeometryText = false;
            // On a feature's close, each pending name and value pair is applied to the shape in
            // order; a null array gives last = -1, so nothing is applied.
            if (Elrevia.Delphi.Units.System.CompareStr(localName, TextHelpers.DecodeBase64Unicode((string)"")) == 0) {
               this.Layer.InFeature = false;
               this.Layer.InGeometryText = false;
               if (this.Layer.CurrentShape != null) {
                  int r = 0;
						int n;
						string[][] fields = this.Layer.PendingFields;
						int last = ((Array)fields != (Array)null ? fields.Length : 0) - 1;
						n = r;
						if (last >= n) {
							last++;
							do {
								this.Layer.SetShapeField(this.Layer.PendingFields[n][0], this.Layer.PendingFields[n][1], this.Layer.CurrentShape);
								n++;
							}
							while (n != last);
						}
                  this.Layer.PendingFields = (string[][])null;
						// The shape is unlocked only after all its fields are set, and then its
						// label field is assigned.
						this.Layer.CurrentShape.Unlock();
                  this.Layer.CurrentShape.Params.Labels.Field = TextHelpers.DecodeBase64Unicode((string)"bgBhAG0AZQA=");
                  // Only the first item sets the layer extent to its shape's extent.
                  if (this.Layer.Items.Count == 1)
							this.Layer.Extent = this.Layer.CurrentShape.Extent;
					}
				} else if (Elrevia.Delphi.Units.System.CompareStr(localName, TextHelpers.DecodeBase64Unicode((string)"ZABlAHMAYwByAGkAcAB0AGkAbwBuAA==")) == 0)
               this.Layer.InDescription = false;
            else if (Elrevia.Delphi.Units.System.CompareStr(localName, TextHelpers.DecodeBase64Unicode((string)"TABvAG8AawBBAHQA")) == 0)
               this.Layer.InLookAt = false;
			} else
            this.Layer.ProgressEnd ++;
		}

		/// <summary>
		/// Whitespace is removed first and blank text is ignored; geometry text gets the trimmed
		/// value, and descriptions and fields get it untrimmed.
		/// </summary>
		public override void characters(ref string text) {
			string value;
			base.characters(ref text);
			if (!this.Layer.Aborted) {
            value = this.remove_whites_fast(text);
            if (Elrevia.Delphi.Units.System.CompareStr(Elrevia.Vcl.Units.SysUtils.Trim(value), "") != 0) {
               if (this.Layer.InGeometryText)
                  this.Layer.ParseGeometryText(Elrevia.Vcl.Units.SysUtils.Trim(value));
               else if (this.Layer.InFeature) {
						if (this.Layer.InDescription)
							this.Layer.ParseDescription(value);
                  if (Elrevia.Delphi.Units.System.CompareStr(this.Layer.CurrentFieldName, TextHelpers.DecodeBase64Unicode((string)"")) != 0)
                     this.Layer.AddField(this.Layer.CurrentFieldName, value, false);
						// Inside a feature, FieldPending is cleared after any non-blank text.
						this.Layer.FieldPending = false;
					}
				} else if (this.Layer.FieldPending) {
					this.Layer.AddField(this.Layer.CurrentFieldName, value, this.Layer.FieldPending);
					this.Layer.FieldPending = false;
				}
			}
		}
	}

}
