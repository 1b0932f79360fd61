/*
 * Five read-write slab dimensions, h, d, d_crit, co and cu, all doubles.
 */
namespace Pririra.Calculation.Contracts
{
    public interface ISlabGeometryModel
    {
        double h { get; set; }
        double d { get; set; }
        double d_crit { get; set; }
        double co { get; set; }
        double cu { get; set; }
    }
}
