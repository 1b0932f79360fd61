using System.Collections.Generic;
using ProFi.Contracts;
using ProFi.Contracts.Calculation;
using ProFi.Contracts.Calculation.Perimeter;
using ProFi.Contracts.EnumDictionary;
using SellaVia.Data;

namespace Pririra.Contracts
{
    /// <summary>
    /// Result of one load case; it also carries the fatigue values through IETAfatResults, so every
    /// implementation must supply them.
    /// </summary>
    public interface IETAResults : IResults, ICalculationResult, ICalculationErrorResult, IReinforcementRatioResult, IBondProofResults, IETAfatResults
    {
        double ucrit { get; }

        double ua_req { get; }

        double VRdc { get; }

        double VRdc_max { get; }

        double VEd_x_BetaFactor { get; }

        double BetaFactor { get; }

        double VRdmax_u0 { get; }

        /// <summary>
        /// Results of the load-increase check belonging to this load case.
        /// </summary>
        IETALoadIncreaseResults LoadIncreaseResults { get; }

        double d_crit { get; }

        PerimeterType PerimeterType { get; }

        IInnerPerimeterResultETA<PerimeterType> InnerPerimeter { get; }

        IOuterPerimeterResultETA<PerimeterType> OuterPerimeter { get; }

        double kappa { get; }

        string VRdmax_u0_Formula { get; }

        double BetaRed { get; }

        /// <summary>
        /// Widths of the circular rings; read together with AsReq, which lists the required
        /// reinforcement.
        /// </summary>
        List<double> CircularRingWidths { get; }

        List<double> AsReq { get; }

        /// <summary>
        /// List of used girders - key is the girder type, value is the number of the used girders.
        /// </summary>
        Dictionary<string, int> GirdersCount { get; }

        /// <summary>
        /// Girders added only to the CAD export, next to the girders of the arrangement.
        /// </summary>
        List<ISimpleLatticeGirder> AdditionalCADExportGirders { get; }

        /// <summary>
        /// Tells which calculation governs the reinforcement.
        /// </summary>
        EDecisiveCalculation DecisiveReinforcement { get; }

        double minRohDIN4149 { get; }
        double vorhRohDIN4149 { get; }
        double VRdcMaxPreFactor { get; }
        string BoundProofLatticeGirderAgainstShearSummary { get; }

        #region Deckenbemessung

        /// <summary>
        /// Slab Dimension ls
        /// </summary>
        double l_bar_x { get; }
        /// <summary>
        /// Slab Dimension ls
        /// </summary>
        double l_bar_y { get; }
        /// <summary>
        /// Text of the formula behind l_bar_x, kept so the value can be shown with its derivation.
        /// </summary>
        string l_bar_x_Formula { get; }
        string l_bar_y_Formula { get; }

        /// <summary>
        /// l_bar_x as defined in EC2 as the length concerning the slab size (1,2*l1),  for erection load respectivly.
        /// </summary>
        double l_bar_x_Slablength { get; }
        /// <summary>
        /// l_bar_y as defined in EC2 as the length concerning the slab size (1,2*l2),  for erection load respectivly.
        /// </summary>
        double l_bar_y_Slablength { get; }
        string l_bar_x_Slablength_Formula { get; }
        string l_bar_y_Slablength_Formula { get; }

        #endregion
    }

    /// <summary>
    /// Fatigue values of the punching check, given separately for VRdc, VRdmax and the outer
    /// VRdc_out.
    /// </summary>
    public interface IETAfatResults
    {
        /// <summary>
        /// Tells whether reinforcement is needed from the fatigue check.
        /// </summary>
        bool Is_As_necessary_fat { get; }

        double k_Fat_VRdc { get; }

        double beta_x_max_Ved_Div_VRdc { get; }

        double k_Add_045_x_beta_x_minVed_Div_VRdc { get; }

        double k_Fat_VRdmax { get; }

        double beta_x_max_Ved_Div_VRdmax { get; }

        double k_Add_045_x_beta_x_minVed_Div_VRdmax { get; }

        double k_Fat_VRdc_out { get; }

        double betaRed_x_max_Ved_Div_VRdc_out { get; }

        double k_Add_045_x_betaRed_x_minVed_Div_VRdc_out { get; }

        double DeltaSigmaRsk { get; }

        double VRdc_out_fat { get; }
    }
}
