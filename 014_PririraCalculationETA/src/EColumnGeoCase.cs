namespace Pririra.Calculation.ETA
{
    /// <summary>
    /// Values of <see cref="Pririra.Calculation.Contracts.IColumnGeometryModel.GeoCase"/> that the
    /// CAD export of the bond proof tells apart. GeoCase is an int, so these are int constants.
    /// </summary>
    internal static class EColumnGeoCase
    {
        /// <summary>Rectangular column at a free edge above or below it (distance e).</summary>
        public const int EdgeTopBottom = 2;
        /// <summary>Rectangular column at a free edge left or right of it (distance c).</summary>
        public const int EdgeLeftRight = 3;
        /// <summary>Rectangular column at a corner (distances c and e).</summary>
        public const int Corner = 4;
        /// <summary>Round inner column, diameter a.</summary>
        public const int Circular = 5;
        /// <summary>Round column at a free edge.</summary>
        public const int CircularEdge = 6;
        /// <summary>Round column at a corner.</summary>
        public const int CircularCorner = 7;
        /// <summary>Column flush with both edges of a corner.</summary>
        public const int CornerFlush = 8;
        /// <summary>Column flush with a free edge.</summary>
        public const int EdgeFlush = 9;
    }
}
