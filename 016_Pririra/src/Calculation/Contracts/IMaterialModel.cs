/*
 * Two read-write material inputs, fck and fcd, both doubles.
 */
namespace Pririra.Calculation.Contracts
{
    public interface IMaterialModel
    {
        double fck { get; set; }
        double fcd { get; set; }
    }
}
