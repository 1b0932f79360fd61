/*
 * Service that previews or prints a single position.
 */
using BrariTor.Project;

namespace BrariTor.Services
{
    public interface IPrintService : SellaVia.Common.IService, IDelayLoadService
    {
        void Preview(IPosition position);
        void Print(IPosition position);
    }
}
