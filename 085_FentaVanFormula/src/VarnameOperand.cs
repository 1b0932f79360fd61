namespace FentaVan.Formula
{
    /// <summary>
    /// A variable of a formula: its name with an index written below it, as in "V" with "Ed".
    /// </summary>
    public class VarnameOperand : IOperand
    {
        public string Name { get; set; }

        public string Index { get; set; }

        public override string ToString()
        {
            return string.IsNullOrEmpty(Index) ? Name ?? string.Empty : Name + "," + Index;
        }
    }
}
