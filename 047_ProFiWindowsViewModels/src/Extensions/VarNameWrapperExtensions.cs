using FentaVan.Formula;
using ProFi.Contracts;

namespace ProFi.Windows.ViewModels.Extensions
{
    /// <summary>
    /// A variable name of the program as a formula operand: its symbol and index.
    /// </summary>
    public static class VarNameWrapperExtensions
    {
        public static IOperand AsOperand(this IVarNameWrapper varName)
        {
            return new VarnameOperand { Name = varName.Name, Index = varName.Index };
        }
    }
}
