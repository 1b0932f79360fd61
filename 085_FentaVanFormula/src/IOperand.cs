namespace FentaVan.Formula
{
    /// <summary>
    /// A part of a formula as it is shown: a variable name, a number or an operation.
    /// </summary>
    public interface IOperand
    {
    }
}
