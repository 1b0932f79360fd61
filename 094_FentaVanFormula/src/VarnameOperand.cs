namespace FentaVan.Formula
{
    /// <summary>
    /// A variable name, printed as Name with Index as subscript (e.g. V with "Ed").
    /// </summary>
    public class VarnameOperand : IOperand
    {
        public string Name { get; set; }

        public string Index { get; set; }
    }
}
