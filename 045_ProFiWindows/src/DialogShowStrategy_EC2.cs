/*
 * Turns calculation requests for reinforcement ratio and bond proof checks into message boxes. It
 * picks the handler by the request's ID string and passes unknown IDs up to the base strategy.
 * Each handler builds its text from localized resources and the numbers in the request's Params,
 * then shows a warning or stop box. Yes/no handlers pre-select the button matching the answer
 * already stored in the request and write the user's choice back into request.Answer, so the
 * caller reads Answer after ShowDialog returns. OK handlers leave the request unchanged.
 */
using Pririra.Contracts;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Project;
using ProFi.Windows.ViewModels;
using System;
using Application = System.Windows.Application;
using Math = System.Math;
using MessageBox = System.Windows.MessageBox;
using MessageBoxResult = System.Windows.MessageBoxResult;
using MessageBoxButton = System.Windows.MessageBoxButton;
using MessageBoxImage = System.Windows.MessageBoxImage;

namespace ProFi.Windows
{
    /// <summary>
    /// The ETA strategy derives from this class and falls back to this switch for IDs it does not
    /// handle itself.
    /// </summary>
    class DialogShowStrategy_EC2 : DialogShowStrategyBase
    {
        /// <summary>
        /// The position is only handed to the base class; none of the handlers here read it.
        /// </summary>
        public DialogShowStrategy_EC2(HDBPosition position) : base(position) { }

        public override void ShowDialog(IRequest request)
        {
            // Each ID is paired with the request shape its handler expects; the 'as' casts give
            // null when a request carries another generic type.
            switch (request.ID)
            {
                case "RohGreaterEqualMinRoh":
                    RohGreaterEqualMinRoh(request as IParameterRequest<YesNoRequest>);
                    break;
                case "BondProofLatticeGriderDistanceToSmallSwitchToFDBII":
                    BondProofLatticeGriderDistanceToSmallSwitchToFDBII(request as IParameterRequest<YesNoRequest>);
                    break;
                case "BondProofLatticeGriderDistanceToSmall":
                    BondProofLatticeGriderDistanceToSmall(request as IParameterRequest<OkRequest>);
                    break;
                case "BondProofLatticeGriderVEdGreaterVRdmax":
                    BondProofLatticeGriderVEdGreaterVRdmax(request as IParameterRequest<OkRequest>);
                    break;
                case "BondProofFailed":
                    BondProofFailed(request as IParameterRequest<OkRequest>);
                    break;
                case "LatticeGirdersForBondProofTooHigh":
                    LatticeGirdersForBondProofTooHigh(request as IParameterRequest<OkRequest>);
                    break;
                // IDs not listed here, including those a derived strategy passes down, go to the
                // base strategy.
                default:
                    base.ShowDialog(request);
                    break;
            }
        }

        /// <summary>
        /// Reads the four ratio values from Params without a key check, so the caller must supply
        /// all of them. The two lead texts are always shown; what follows depends on whether both
        /// directional minimums fit under max_roh_M.
        /// </summary>
        void RohGreaterEqualMinRoh(IParameterRequest<YesNoRequest> request)
        {
            var min_roh_Mx = request.Params["min_roh_Mx"];
            var min_roh_My = request.Params["min_roh_My"];
            var min_roh_M = request.Params["min_roh_M"];
            var max_roh_M = request.Params["max_roh_M"];

            var text = string.Format(Properties.Resources.TheGivenReinforcingRatioDoesNotEnsureTheMinimumBendingResistance);
            text += string.Format(Properties.Resources.AccordingToTheExpertReportThereIsNoMinimumReiforcingRatioNecessaryEC2);
            // Example: min_roh_Mx 0.2, min_roh_My 0.3 and max_roh_M 0.4 lead to the yes/no
            // question; with min_roh_My 0.5 the else branch shows the stop box instead.
            if (min_roh_Mx <= max_roh_M && min_roh_My <= max_roh_M)
            {
                text += "\n";
                text += string.Format(Properties.Resources.MinPX0MinPY1ShouldTheCalculationBeContinuedWithP2, min_roh_Mx, min_roh_My, min_roh_M);
                // The default button mirrors the current Answer, with Yes staying Yes and anything
                // else pre-selecting No. The clicked button is then mapped back, so only a Yes
                // click stores Yes.
                request.Answer = MessageBox.Show(text, Properties.Resources.Warning, MessageBoxButton.YesNo, MessageBoxImage.Warning, request.Answer == YesNoRequest.Yes ? MessageBoxResult.Yes : MessageBoxResult.No) == MessageBoxResult.Yes ? YesNoRequest.Yes : YesNoRequest.No;
            }
            else
            {
                text += "\n\n";
                text += string.Format(Properties.Resources.MinPX0MinPY1TheMaximumAllowableReinforcementRationOf2IsExceededAdjustTheGeometryOrTheImpact, min_roh_Mx, min_roh_My, max_roh_M);
                // No choice is offered here, and after the stop box the answer is forced to No
                // whatever it held before.
                MessageBox.Show(text, Properties.Resources.Error, MessageBoxButton.OK, MessageBoxImage.Stop);
                request.Answer = YesNoRequest.No;
            }
        }

        /// <summary>
        /// Error box for lattice girders that cannot be spaced closely enough. The wording depends
        /// on the product flag and surface roughness, and nothing is written back to the request.
        /// </summary>
        void BondProofLatticeGriderDistanceToSmall(IParameterRequest<OkRequest> request)
        {
            var text = string.Empty;
            // showHDBInfo counts as set only when it equals 1 within 0.0001, so 0.99995 is set and
            // 0.9 is not; unlike the next two keys, it is read without a ContainsKey check.
            var proof_hdb_optional_used = Math.Abs(request.Params["showHDBInfo"] - 1) < 0.0001;
            // Product becomes 1 only if the stored value rounds to 1, as 0.6 or 1.4 do. A missing
            // key or any other value, such as 2, gives 0.
            var product = request.Params.ContainsKey("Product") == false ? 0 : (int)Math.Round(request.Params["Product"], 0) == 1 ? 1 : 0;
            // Surface is indented only when the rounded value equals the enum value of indented; a
            // missing key and every other value fall back to rough.
            var surface = request.Params.ContainsKey("SurfaceRoughness") == false ? ESurfaceRoughness.rough : (int)Math.Round(request.Params["SurfaceRoughness"], 0) == (int)ESurfaceRoughness.indented ? ESurfaceRoughness.indented : ESurfaceRoughness.rough;

            // Product 1 gets a surface-specific spacing message. Any other product gets the
            // relocation and bond texts, plus the hint about the optional lattice girders when
            // showHDBInfo is set.
            if (product == 1)
            {
                switch (surface)
                {
                    case ESurfaceRoughness.indented:
                    case ESurfaceRoughness.smooth:
                        text = Properties.Resources.TheNecessaryDistanceBetweenTheAdditionalLatticeGirders;
                        break;

                    case ESurfaceRoughness.rough:
                    default:
                        text = Properties.Resources.TheNecessaryDistanceBetweenTheAdditionalLGRough;
                        break;
                }
            }
            else
            {
                text = Properties.Resources.TheRequiredAdditionalTrussCanNotBeRelocated;
                text += "\n";
                text += Properties.Resources.TheBondCanNotBeGuaranteed;
                if (proof_hdb_optional_used)
                {
                    text += "\n";
                    text += Properties.Resources.PleaseUseTheProofHDBOptionalLatticeGriders;
                }
            }

            MessageBox.Show(text, Properties.Resources.Error, MessageBoxButton.OK, MessageBoxImage.Stop);
        }

        /// <summary>
        /// Same spacing problem as a yes/no warning; the default button follows the existing Answer
        /// and the user's click replaces it.
        /// </summary>
        void BondProofLatticeGriderDistanceToSmallSwitchToFDBII(IParameterRequest<YesNoRequest> request)
        {
            var text = Properties.Resources.TheNecessaryDistanceBetweenTheAdditionalSwitchToFDBII;

            request.Answer = MessageBox.Show(text, Properties.Resources.Warning, MessageBoxButton.YesNo, MessageBoxImage.Warning, request.Answer == YesNoRequest.Yes ? MessageBoxResult.Yes : MessageBoxResult.No) == MessageBoxResult.Yes ? YesNoRequest.Yes : YesNoRequest.No;

        }

        /// <summary>
        /// Error box for shear at the interface above its upper limit. Product and surface are
        /// parsed exactly as in the spacing handler, but there is no showHDBInfo hint.
        /// </summary>
        void BondProofLatticeGriderVEdGreaterVRdmax(IParameterRequest<OkRequest> request)
        {
            var text = string.Empty;
            var product = request.Params.ContainsKey("Product") == false ? 0 : (int)Math.Round(request.Params["Product"], 0) == 1 ? 1 : 0;
            var surface = request.Params.ContainsKey("SurfaceRoughness") == false ? ESurfaceRoughness.rough : (int)Math.Round(request.Params["SurfaceRoughness"], 0) == (int)ESurfaceRoughness.indented ? ESurfaceRoughness.indented : ESurfaceRoughness.rough;

            if (product == 1)
            {
                switch (surface)
                {
                    case ESurfaceRoughness.indented:
                    case ESurfaceRoughness.smooth:
                        text = Properties.Resources.TheUpperLimitOfShearAtTheInterfaceIsExceededPleaseCheck;
                        break;

                    case ESurfaceRoughness.rough:
                    default:
                        text = Properties.Resources.TheUpperLimitOfShearAtTheInterfaceIsExceeded;
                        break;
                }
            }
            else
            {
                text = Properties.Resources.TheRequiredAdditionalTrussCanNotBeRelocated;
                text += "\n";
                text += Properties.Resources.TheBondCanNotBeGuaranteed;
            }
            MessageBox.Show(text, Properties.Resources.Error, MessageBoxButton.OK, MessageBoxImage.Stop);
        }

        /// <summary>
        /// Shows only the fixed bond text; the request's parameters are not read.
        /// </summary>
        void BondProofFailed(IParameterRequest<OkRequest> request)
        {
            MessageBox.Show(Properties.Resources.TheBondCanNotBeGuaranteed, Properties.Resources.Error, MessageBoxButton.OK, MessageBoxImage.Stop);
        }

        /// <summary>
        /// Warns that lattice girder heights were reduced and lists the old and new height for each
        /// girder type that exceeds its maximum; all four keys must be present in Params.
        /// </summary>
        void LatticeGirdersForBondProofTooHigh(IParameterRequest<OkRequest> request)
        {
            var asse_height = request.Params["AssemblingLatticeGirderHeight"];
            var add_height = request.Params["AdditionalLatticeGirderHeight"];
            var asse_height_max = request.Params["AssemblingLatticeGirderMaxHeight"];
            var add_height_max = request.Params["AdditionalLatticeGirderMaxHeight"];

            var text = Properties.Resources.LatticeGirderHeightsReducedUpperChordsLatticeGirdersSameLevelUpperChordPunchingShearReinforcement;
            text += "\n";
            text += "\n";

            // A line appears only on a strict excess, and heights print rounded to whole
            // millimetres: 215.6 against a maximum of 200 prints as 216 mm and 200 mm. If neither
            // girder exceeds its maximum, only the lead text is shown.
            if (asse_height > asse_height_max)
            {
                text += string.Format("{0}: {1} = {2:0} mm; {3} = {4:0} mm;", ViewModels.Properties.Resources.AssemblyLatticeGirder, Properties.Resources.OldHeight, asse_height, Properties.Resources.NewHeight, asse_height_max);
                text += "\n";
            }
            if (add_height > add_height_max)
            {
                text += string.Format("{0}: {1} = {2:0} mm; {3} = {4:0} mm;", ViewModels.Properties.Resources.AdditionalLatticeGirder, Properties.Resources.OldHeight, add_height, Properties.Resources.NewHeight, add_height_max);
                text += "\n";
            }

            MessageBox.Show(text, Properties.Resources.Warning, MessageBoxButton.OK, MessageBoxImage.Warning);
        }
    }
}
