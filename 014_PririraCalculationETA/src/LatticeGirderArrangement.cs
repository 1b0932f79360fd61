/*
 * Holds the result of one girder arrangement: the girders, the Linear values, the provided areas
 * and the pass flags that a calculation fills in. IsSuccess combines three checks, and
 * BondProofProperties carries the bond proof's own data and result.
 */
using Pririra.Contracts;
using SellaVia.Math;
using ProFi.Contracts;
using System.Collections.Generic;
using SellaVia.Measurement;
using Pririra.Calculation.Contracts;

namespace Pririra.Calculation.ETA
{
    internal class LatticeGirderArrangement : ILatticeGirderArrangement
    {
        public LatticeGirderArrangement()
        {
            this.LatticeGirders = new List<ILatticeGirder>();
            MaxDistanceZoneC = Linear.Create();
            MaxDistanceZoneD = Linear.Create();
            ls_prov = Linear.Create();
            this.AsProv = new List<double>();
            // Both flags start false, so IsSuccess stays false until the caller sets them.
            this.IsAllowableDistanceMaintained = false;
            this.IsSufficientReinforcement = false;
            this.ArrangementStrategy = EArrangementStrategy.Standard;
            this.BondProof = new BondProofProperties();
        }
        public bool IsSuccess
        {
            get
            {
                // All three checks must pass; the bond proof counts as passed when it has no
                // ReinforcementCalculation.
                return this.IsAllowableDistanceMaintained && this.IsSufficientReinforcement && this.BondProof.IsSuccess;
            }
        }
        public List<ILatticeGirder> LatticeGirders { get; set; }
        public Linear MaxDistanceZoneC { get; private set; }
        public Linear MaxDistanceZoneD { get; private set; }
        public Linear ls_prov { get; private set; }
        public List<double> AsProv { get; set; }
        public bool IsAllowableDistanceMaintained { get; set; }
        public bool IsSufficientReinforcement { get; set; }
        public IReinforcementCalculation ReinforcementCalculation { get; set; }
        public BondProofProperties BondProof { get; private set; }
        public EArrangementStrategy ArrangementStrategy { get; set; }
    }

    internal class BondProofProperties
    {
        private bool isSuccess = false;
        public BondProofProperties()
        {
        }
        public bool IsSuccess 
        {
            get
            {
                // Without a ReinforcementCalculation the bond proof is treated as passed, whatever
                // value was stored.
                if (this.ReinforcementCalculation == null)
                    return true;
                return this.isSuccess;
            }
            set
            {
                this.isSuccess = value;
            }
        }
        /// <summary>
        /// This is separate from the arrangement's own ReinforcementCalculation; only this one
        /// decides IsSuccess here.
        /// </summary>
        public IReinforcementCalculation ReinforcementCalculation { get; set; }
        public List<double> AsProv { get; set; }
        public List<double> Areas { get; set; }
        public List<double> Rohs { get; set; }
        public bool HasIntermediatePart { get; set; }
    }
}
