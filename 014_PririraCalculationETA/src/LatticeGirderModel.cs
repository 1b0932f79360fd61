/*
 * Describes how lattice girders are placed around a column: their direction, joint positions and
 * alignment, distances to the column, length limits, and the upper loop of the diagonals. Girder
 * counts beside and in front of the column can be given manually; each count has a flag telling
 * whether manual input applies.
 */
using Pririra.Calculation.Contracts;
using ProFi.Contracts;

namespace Pririra.Calculation.ETA
{
    internal class LatticeGirderModel : ILatticeGirderModel
    {
        /// <summary>
        /// Default limits are a maximum length of 800, a minimum length of 400 and an upper
        /// diagonal loop of 50. The counts start at 0 and the flags start as false.
        /// </summary>
        public LatticeGirderModel()
        {
            MaxLatticeGirderLength = 800.0;
            MinLatticeGirderLength = 400.0;
            UpperLoopOfDiagonals = 50.0;
        }

        public ELatticeGirderDirection Direction { get; set; }
        public bool JointParallelToFDB { get; set; }
        public bool JointPerpendicularToFDB { get; set; }
        public double DistanceBesideColumn { get; set; }
        public double DistanceToFaceOfColumn { get; set; }
        public EDirectionOfLoad DirectionOfLoad { get; set; }
        public double MaxLatticeGirderLength { get; set; }
        public double MinLatticeGirderLength { get; set; }
        public double JointWidth { get; set; }
        public double UpperLoopOfDiagonals { get; set; }
        public bool IsManualInputMaxGirdBesidesCount { get; set; }
        public bool IsManualInputMaxGirdFrontCount { get; set; }
        public int MaxGirdBesidesCount { get; set; }
        public int MaxGirdFrontCount { get; set; }
        public EJointHorizontalAlignment JointHorizontalAlignment { get; set; }
        public EJointVerticalAlignment JointVerticalAlignment { get; set; }
    }
}
