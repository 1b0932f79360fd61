using FentaVan.Formula;
using ProFi.Contracts;

namespace ProFi.Windows.ViewModels.Extensions
{
    /// <summary>
    /// A variable name of the program as a formula operand: its symbol and index; none for a name the program
    /// does not know.
    /// </summary>
    public static class VarNameWrapperExtensions
    {
        public static IOperand AsOperand(this IVarNameWrapper varName)
        {
            return varName == null ? null : new VarnameOperand { Name = varName.Name, Index = varName.Index };
        }
    }
}
