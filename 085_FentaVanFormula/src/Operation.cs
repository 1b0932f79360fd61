namespace FentaVan.Formula
{
    /// <summary>
    /// Two operands joined by an operator ("+", "·", ...), bracketed when HasEnclosingMarks is set.
    /// </summary>
    public class Operation : IOperand
    {
        public IOperand Operand1 { get; set; }

        public IOperand Operand2 { get; set; }

        public string Operator { get; set; }

        public bool HasEnclosingMarks { get; set; }
    }
}
