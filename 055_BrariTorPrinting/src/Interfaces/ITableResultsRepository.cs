/*
 * Exposes the results as one printing Table object for tabular output.
 */
using FentaVan.Printing.Table;

namespace BrariTor.Printing.Interfaces
{
    interface ITableResultsRepository
    {
        Table ResultTable { get; }
    }
}
