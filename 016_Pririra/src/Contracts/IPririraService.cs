/*
 * Joins both IService contracts and disposal, and adds CAD export to a file.
 */
using SellaVia.Common;
using ProFi.Contracts;

namespace Pririra.Contracts
{
    public interface IPririraService : ProFi.Contracts.IService, SellaVia.Common.IService, System.IDisposable
    {
        void CADExport(string fileName);
    }
}
