namespace FentaVan.Formula
{
    /// <summary>
    /// A part of a printed formula: a variable name with its index, or an operation of two operands.
    /// </summary>
    public interface IOperand
    {
    }
}
