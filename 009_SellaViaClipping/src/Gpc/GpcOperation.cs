namespace SellaVia.Clipping.Gpc
{
    /// <summary>Boolean operation of two polygons: subject minus clip.</summary>
    public enum GpcOperation
    {
        Difference
    }
}
