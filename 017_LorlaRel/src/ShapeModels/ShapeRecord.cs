/*
 * Bundles a shape's identity, layer, display settings and TGIS_Point3D geometry in one struct;
 * Vertices and Parts are arrays, so copies of the struct share the same point arrays.
 */
using System;
using System.Runtime.InteropServices;

namespace ShapeModels
{
  [StructLayout(LayoutKind.Auto)]
  internal struct ShapeRecord
  {
    public string Id;
    public string LayerName;
    public double Scale;
    public int Type;
    public string Layer;
    public string Description;
    public bool IsVisible;
    public LorlaRel.NDK.TGIS_Point3D[] Vertices;
    public int PartCount;
    public LorlaRel.NDK.TGIS_Point3D[] Parts;
    public double Rotation;
    public double Elevation;
    public LorlaRel.NDK.TGIS_Point3D Origin;
    public double Zoom;
    public LorlaRel.NDK.TGIS_Point3D MinCorner;
    public LorlaRel.NDK.TGIS_Point3D MaxCorner;
  }
}
