namespace App.GisShapes
{
  /// <summary>
  /// Metadata of a shape bundle (App.GisShapes.ShapeBundle); nothing in this build reads or sets it,
  /// so it holds no member.
  /// </summary>
  internal struct ShapeMetadata
  {
  }
}
