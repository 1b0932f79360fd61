/*
 * Read-write girder layout settings: girder and load direction, joint options and joint
 * alignments, distances beside and to the face of the column, and minimum and maximum girder
 * length. It also holds the joint width, the upper loop of the diagonals, and girder counts beside
 * and in front of the column, each with a manual-input switch.
 */
using ProFi.Contracts;

namespace Pririra.Calculation.Contracts
{
    public interface ILatticeGirderModel
    {
        ELatticeGirderDirection Direction { get; set; }
        bool JointParallelToFDB { get; set; }
        bool JointPerpendicularToFDB { get; set; }
        double DistanceBesideColumn { get; set; }
        double DistanceToFaceOfColumn { get; set; }
        EDirectionOfLoad DirectionOfLoad { get; set; }
        double MaxLatticeGirderLength { get; set; }
        double MinLatticeGirderLength { get; set; }
        double JointWidth { get; set; }
        double UpperLoopOfDiagonals { get; set; }
        bool IsManualInputMaxGirdBesidesCount { get; set; }
        bool IsManualInputMaxGirdFrontCount { get; set; }
        int MaxGirdBesidesCount { get; set; }
        int MaxGirdFrontCount { get; set; }
        EJointHorizontalAlignment JointHorizontalAlignment { get; set; }
        EJointVerticalAlignment JointVerticalAlignment { get; set; }
    }
}
