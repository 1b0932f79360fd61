/*
 * Holds the concrete, slab, lattice girder, load, merge and option inputs as mutable classes
 * behind the Contracts interfaces. ConcreteModel derives its design strengths once, in the
 * constructor, from the strength class parsed out of its name. LatticeGirderPropertiesModel
 * recomputes yield strength, diagonal angles and the ratio Roh whenever type, direction, height or
 * spacing is set, reading the angle tables in ValueFactoty. The values from the last of those
 * setter calls win. LatticeGirderModel groups two such property sets and clones them so that
 * copies do not share them.
 */
using SellaVia.Common;
using System;
using BrariTor.Calculation.Contracts;
using BrariTor.Calculation.Extensions;
using BrariTor.Calculation.Factories;
using BrariTor.Manager;
using BrariTor.Project;
using System.Text.RegularExpressions;

namespace BrariTor.Calculation.Models
{
    internal class ConcreteModel : IConcreteModel
    {
        public ConcreteModel(string concrete)
        {
            this.Name = concrete;
            this.Init();
        }

        public string Name { get; private set; }

        private void Init()
        {
            // Captures the two-digit numbers around the slash and allows spaces, so "C30/37" gives
            // group 1 = "30". A name the pattern does not match makes the conversion fail with an
            // exception.
            var pattern = @"C *(\d{2}) *\/ *(\d{2})";
            var match = Regex.Match(this.Name, pattern);
            this.fck = Convert.ToDouble(match.Groups[1].Value);

            // Worked example for C30/37: nu = 1, fcd = 0.85 × 30 / 1.5 = 17, fctm = 0.21 ×
            // 30^(2/3) ≈ 2.03 and fctd = 0.85 × 2.03 / 1.5 ≈ 1.15. From fck 55 upward nu exceeds 1
            // and lowers fcd. Above 50, fctm switches to the logarithmic formula, so fck 60 gives
            // about 3.05.
            var nu = this.fck >= 55 ? 1 / (1.1 - this.fck / 500) : 1;
            this.fcd = this.AlphaCC * this.fck / (this.GammaC * nu);

            var fctm = this.fck <= 50 ? 0.21 * Math.Pow(this.fck, 2 / 3.0) : 1.484 * Math.Log(1 + (this.fck + 8) / 10);
            this.fctd = 0.85 * fctm / this.GammaC;
        }

        public double fck { get; private set; }

        public double fcd { get; private set; }

        public double fctd { get; private set; }

        /// <summary>
        /// AlphaCC and GammaC are constants, so Init can read them before any field is set.
        /// </summary>
        public double AlphaCC { get { return 0.85; } }

        public double GammaC { get { return 1.5; } }
    }

    [Serializable]
    internal class LatticeGirderModel : ILatticeGirderModel
    {
        public LatticeGirderModel()
        {
        }

        public ELatticeGriderServiceabilityInputOption LatticeGriderServiceabilityInputOption { get; set; }

        public int LatticeGriderCount { get; set; }

        public ILatticeGirderPropertiesModel LatticeGriderServiceability { get; set; }

        public ILatticeGirderPropertiesModel LatticeGriderAgainstShear { get; set; }

        public bool IsBaseLatticeGirder { get; set; }

        /// <summary>
        /// MemberwiseClone copies the scalar fields; the two property sets are then replaced by
        /// their own copies. A property set of another ILatticeGirderPropertiesModel type is kept
        /// as the same reference.
        /// </summary>
        public ILatticeGirderModel Clone()
        {
            var retVal = (LatticeGirderModel)this.MemberwiseClone();
            retVal.LatticeGriderServiceability = CopyProperties(this.LatticeGriderServiceability);
            retVal.LatticeGriderAgainstShear = CopyProperties(this.LatticeGriderAgainstShear);
            return retVal;
        }

        /// <summary>
        /// Null passes through unchanged, since the as-cast yields null.
        /// </summary>
        private static ILatticeGirderPropertiesModel CopyProperties(ILatticeGirderPropertiesModel properties)
        {
            var model = properties as LatticeGirderPropertiesModel;
            return model != null ? model.Copy() : properties;
        }
    }

    [Serializable]
    internal class LatticeGirderPropertiesModel : ILatticeGirderPropertiesModel
    {
        private ELatticeGirderType latticeGriderType;

        /// <summary>
        /// Direction starts as along, so a model whose direction is never set computes Roh for the
        /// along case.
        /// </summary>
        private ELatticeGirderDirection latticeGirderDirection = ELatticeGirderDirection.along;

        private double _fyd;

        private double _sG;

        private double _Roh;

        private double _h;

        public LatticeGirderPropertiesModel()
        {
        }

        public ELatticeGirderType LatticeGriderType
        {
            get { return this.latticeGriderType; }
            // Each recalculating setter stores its value first and then calls Init. Setting ds_UG,
            // ds_OG, ds_DIA or fyd does not call Init, so Roh reflects ds_DIA only as it was at
            // the last of these recalculating calls.
            set
            {
                this.latticeGriderType = value;
                this.Init();
            }
        }

        public ELatticeGirderDirection LatticeGirderDirection
        {
            get { return this.latticeGirderDirection; }
            set
            {
                this.latticeGirderDirection = value;
                this.Init();
            }
        }

        public double h
        {
            get { return this._h; }
            set
            {
                this._h = value;
                this.Init();
            }
        }

        public double ds_UG { get; set; }

        public double ds_OG { get; set; }

        public double ds_DIA { get; set; }

        public double AlphaGeo1_RAD { get; private set; }

        public double AlphaGeo2_RAD { get; private set; }

        public double sG
        {
            get { return this._sG; }
            set
            {
                this._sG = value;

                // The required spacing is reset to the given spacing each time sG is set, and it
                // may be changed on its own afterwards.
                this.sG_req = value;
                this.Init();
            }
        }

        public double sG_req { get; set; }

        /// <summary>
        /// Stored as given, but the next Init overwrites it with the fixed value for the girder
        /// type.
        /// </summary>
        public double fyd
        {
            get { return this._fyd; }
            set { this._fyd = value; }
        }

        public double Roh { get { return this._Roh; } }

        public string LatticeGriderName
        {
            // Example: type E with h 200, ds_UG 7, ds_DIA 5 and ds_OG 8 gives "E 20 - 07 5 08"; an
            // FDBII girder with h 200 gives "FDB 20".
            get
            {
                if (this.latticeGriderType == ELatticeGirderType.FDBII)
                    return string.Format("FDB {0}", this.h / 10.0);
                else
                    return string.Format("{0} {1} - {2:00} {3} {4:00}", this.latticeGriderType, this.h / 10.0, this.ds_UG, this.ds_DIA, this.ds_OG);
            }
        }

        /// <summary>
        /// All fields are values or enums, so the shallow copy is independent. Init is not run, so
        /// derived values are carried over as they are.
        /// </summary>
        internal LatticeGirderPropertiesModel Copy()
        {
            return (LatticeGirderPropertiesModel)this.MemberwiseClone();
        }

        /// <summary>
        /// Sets fyd and the angles for the type, then Roh from ds_DIA and sG. Roh scales with
        /// ds_DIA squared and falls in proportion to sG, so doubling sG halves it. For the across
        /// direction, the along value is multiplied by 2 sin AlphaGeo1_RAD for E, D and EV, and by
        /// sin AlphaGeo1_RAD + sin AlphaGeo2_RAD for EQ and FDBII. E, D and EV leave AlphaGeo2_RAD
        /// unchanged. FIL and unknown types throw, so any recalculating setter on such a model
        /// throws too.
        /// </summary>
        private void Init()
        {
            switch (this.latticeGriderType)
            {
                case ELatticeGirderType.E:
                case ELatticeGirderType.D:
                case ELatticeGirderType.EV:
                    this._fyd = 365.21739130434787;
                    this.AlphaGeo1_RAD = ValueFactoty.Alpha(this.h, this.LatticeGriderType);
                    // A non-positive spacing, as for the other types, gives a ratio of zero.
                    if (this.sG > 0)
                        switch (this.latticeGirderDirection)
                        {
                            case ELatticeGirderDirection.along:
                                // Two diagonals of ds_DIA per spacing sG over the 200 width.
                                this._Roh = 2.0 * HDFunc.PI * Math.Pow(this.ds_DIA, 2) / 4.0 / 200.0 / this.sG;
                                break;
                            case ELatticeGirderDirection.across:
                                this._Roh = 2.0 * 2.0 * HDFunc.PI * Math.Pow(this.ds_DIA, 2) / 4.0 / 200.0 / this.sG * Math.Sin(this.AlphaGeo1_RAD);
                                break;
                        }
                    else
                        this._Roh = 0;
                    break;
                case ELatticeGirderType.FIL:
                    throw new NotImplementedException();
                case ELatticeGirderType.EQ:
                    this._fyd = 365.21739130434787;
                    this.AlphaGeo1_RAD = ValueFactoty.Alpha(this.h, this.LatticeGriderType);
                    this.AlphaGeo2_RAD = HDFunc.PI / 2;
                    if (this.sG > 0)
                        switch (this.latticeGirderDirection)
                        {
                            case ELatticeGirderDirection.along:
                                this._Roh = 2.0 * HDFunc.PI * Math.Pow(this.ds_DIA, 2) / 4.0 / 200.0 / this.sG;
                                break;
                            case ELatticeGirderDirection.across:
                                this._Roh = 2.0 * HDFunc.PI * Math.Pow(this.ds_DIA, 2) / 4.0 / 200.0 / this.sG * (Math.Sin(this.AlphaGeo1_RAD) + Math.Sin(this.AlphaGeo2_RAD));
                                break;
                        }
                    else
                        this._Roh = 0;
                    break;
                case ELatticeGirderType.FDBII:
                    this._fyd = 434.7826086956522;
                    this.AlphaGeo1_RAD = ValueFactoty.Alpha1(this.h);
                    this.AlphaGeo2_RAD = ValueFactoty.Alpha2(this.h);
                    if (this.sG > 0)
                        switch (this.latticeGirderDirection)
                        {
                            case ELatticeGirderDirection.along:
                                this._Roh = 2 * HDFunc.PI * Math.Pow(this.ds_DIA, 2) / 4 / 200.0 / this.sG;
                                break;
                            case ELatticeGirderDirection.across:
                                this._Roh = 2 * HDFunc.PI * Math.Pow(this.ds_DIA, 2) / 4 / 200.0 / this.sG * (Math.Sin(this.AlphaGeo1_RAD) + Math.Sin(this.AlphaGeo2_RAD));
                                break;
                        }
                    else
                        this._Roh = 0;
                    break;
                default:
                    throw new NotImplementedException();
            }
        }
    }

    /// <summary>
    /// Plain holder of load values; nothing is checked or derived here.
    /// </summary>
    internal class LoadItemModel : ILoadItemModel
    {
        public LoadItemModel()
        {
        }

        public double x0 { get; set; }

        public double VEd { get; set; }

        public double As { get; set; }

        public double VEd_min { get; set; }

        public double VEd_max { get; set; }

        public int NumberOfLoadCycles { get; set; }

        public double delta_pmin { get; set; }

        public double delta_pmax { get; set; }

        public EFatigueLoadingCase FatigueLoadingCase { get; set; }
    }

    internal class MergeModel : IMergeModel
    {
        public MergeModel()
        {
        }

        public double min_z { get; set; }

        public double min_sG { get; set; }
    }

    internal class OptionModel : IOptionModel
    {
        public OptionModel()
        {
        }

        public bool VEdLE05VRdmax { get; set; }
    }

    internal class SlabModel : ISlabModel
    {
        public SlabModel()
        {
        }

        public IConcreteModel Concrete { get; set; }

        public double c { get; set; }

        public ESurfaceRoughness SurfaceRoughness { get; set; }

        public double h { get; set; }

        public double d { get; set; }

        public double bw { get; set; }

        public bool IsFatigue { get; set; }

        public double cotThetaFormStaticLoads { get; set; }
        /// <summary>
        /// Defaults to a cast-in-situ slab; CreateSlab overwrites it with the project slab's type.
        /// </summary>
        public ESlabType Type { get; set; } = ESlabType.CastInSituSlab;
    }
}
