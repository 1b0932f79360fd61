/*
 * Read-write column geometry inputs: an integer case selector, six numeric dimensions and an edge
 * position. EPositionOfEdge is a flags enum, so several edges can be combined. Three separate
 * blade-column switches complete it.
 */
using Pririra.Contracts;

namespace Pririra.Calculation.Contracts
{
    public interface IColumnGeometryModel
    {
        int GeoCase { get; set; }
        double a { get; set; }
        double a1 { get; set; }
        double b { get; set; }
        double b1 { get; set; }
        double c { get; set; }
        double e { get; set; }
        EPositionOfEdge PositionOfEdge { get; set; }
        bool IsBladeColumn { get; set; }
        bool A_IsBladeColumn { get; set; }
        bool B_IsBladeColumn { get; set; }
    }
}
