namespace RallaRia.RaldaLin.GIS.Spatial.GISBase.FieldBoundary
{
    /// <summary>
    /// Method for merging islands in boundary area.
    /// </summary>
    public enum MergeIslandsMethod
    {
        /// <summary>
        /// The island is treated as a hole in the outer boundary.
        /// </summary>
        NoMerge,
        /// <summary>
        /// The island is merged within the boundary using convex hull of the island points.
        /// </summary>
        ConvexHull,
        /// <summary>
        /// The island is merged within the boundary using a bridge to the boundary.
        /// </summary>
        Bridge,
        /// <summary>
        /// The island is merged within the boundary using convex hull if it does not cross the boundary, else the boundary bridging method is applicable.
        /// </summary>
        SmartMerge
    }

    /// <summary>
    /// Boundary creation method
    /// </summary>
    public enum BoundaryCreationMethod
    {
        /// <summary>
        /// Boundary is created using cells and boolean operations are
        /// performed on them.
        /// </summary>
        Grid,
        /// <summary>
        /// Boundary is created using external union based algorithm.
        /// </summary>
        UnionHybrid,
        /// <summary>
        /// Boundary is created using the convex hull of point data.
        /// </summary>
        ConvexHull
    }
}
