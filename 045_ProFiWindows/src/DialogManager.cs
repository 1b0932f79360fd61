/*
 * Turns calculation requests into WPF dialogs, chosen by the design code of the current position.
 * In its constructor, DialogManager fetches the IViewController and the IRequestService from the
 * ApplicationServices singleton. It registers itself as a view with the controller and subscribes
 * to the service's Requesting event. When the model or its design code changes, it rebuilds a
 * strategy object bound to the current HDBPosition, and every request is passed to that strategy's
 * ShowDialog, which picks a handler by request ID. Handlers show modal message boxes or a dialog
 * window, and most write the user's choice back into the request's Answer.
 */
using System.ComponentModel;
using System.Windows;
using System.Windows.Media;
using SellaVia.Common;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.Project;
using ProFi.Windows.ViewModels;

namespace ProFi.Windows
{
    /// <summary>
    /// Acts as the view attached to the view controller, so the controller can report model
    /// property changes through ModelPropertyChanged.
    /// </summary>
    public class DialogManager : IView
    {
        /// <summary>
        /// Holds the handler set for the current position. It is replaced, never reused, whenever
        /// the model or its design code changes.
        /// </summary>
        DialogShowStrategyBase dialogShowStrategy;
        /// <summary>
        /// Stays null if ApplicationServices has no IViewController registered, in which case the
        /// manager is never attached.
        /// </summary>
        IViewController viewController = null;
        /// <summary>
        /// Set only on an "IModel" change, from the controller's Model cast with as, so it is null
        /// when the model is not an HDBPosition.
        /// </summary>
        HDBPosition position = null;

        public DialogManager()
        {
            // Both services are looked up with an as cast, so a missing or differently typed
            // service yields null and that wiring step is skipped rather than throwing.
            viewController = ApplicationServices
                      .GetInstance()
                      .GetService(typeof(IViewController)) as IViewController;

            if (viewController != null)
                viewController.Attach(this);


            // The subscription is never removed, so the request service keeps this manager alive
            // for as long as the service lives.
            IRequestService requestService = ApplicationServices
                      .GetInstance()
                      .GetService(typeof(IRequestService)) as IRequestService;

            if (requestService != null)
                requestService.Requesting += RequestService_Requesting;
        }

        void RequestService_Requesting(object sender, RequestEventArgs e)
        {
            // Every request from the request service is routed through the current strategy. No
            // strategy exists until SetDialogShowStrategy has run for a position.
            dialogShowStrategy.ShowDialog(e.Request);
        }

        /// <summary>
        /// Rebuilds the strategy from position.Common.DesignCode. Each strategy gets the position
        /// in its constructor and keeps it, so the strategy must be rebuilt whenever position is
        /// reassigned.
        /// </summary>
        private void SetDialogShowStrategy()
        {
            var designCode = position.Common.DesignCode;
            // Matching is exact and case-sensitive for the five listed ETA codes, for example
            // "ETAD" selects the ETA strategy but "etad" falls through to the default branch.
            switch (designCode)
            {
                case "ETA":
                case "ETAD":
                case "ETANOR":
                case "ETAA":
                case "ETASWE":
                    dialogShowStrategy = new DialogShowStrategy_ETA(position);
                    break;
                // Any other design code gets the EC2 dialogs where it is an EC2 code, else the
                // common ones, so a request never finds the strategy of another position.
                default:
                    // Contains is a substring test, so a code such as "EC2-DE" would also get the
                    // EC2 strategy; a null code gets the base strategy.
                    dialogShowStrategy = designCode != null && designCode.Contains("EC2")
                        ? new DialogShowStrategy_EC2(position)
                        : new DialogShowStrategyBase(position);
                    break;
            }
        }

        /// <summary>
        /// Receives property change notifications from the view controller and reacts to only two
        /// property names; all others are ignored.
        /// </summary>
        public void ModelPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            switch (e.PropertyName)
            {
                case "IModel":
                    // The position must be assigned before the strategy is rebuilt, because
                    // SetDialogShowStrategy reads its design code.
                    position = viewController.Model as HDBPosition;
                    SetDialogShowStrategy();
                    break;
                // Keeps the current position and only swaps the strategy, so a change of design
                // code on the same position switches the dialog set.
                case "Common.DesignCode":
                    SetDialogShowStrategy();
                    break;
                default:
                    break;
            }
            return;
        }

    }


    /// <summary>
    /// Default handler set used for design codes that are neither ETA nor EC2, and the base that
    /// the ETA and EC2 strategies are built on. Every handler either shows a message or writes the
    /// user's reply into the request.
    /// </summary>
    class DialogShowStrategyBase
    {
        protected HDBPosition position = null;
        /// <summary>
        /// Looked up once per strategy. It turns a variable name into its display text for the VEd
        /// message.
        /// </summary>
        protected IVarNameService locVarNameService = null;

        public DialogShowStrategyBase(HDBPosition position)
        {
            this.position = position;
            locVarNameService = ApplicationServices.GetInstance().GetService(typeof(IVarNameService)) as IVarNameService;
        }

        /// <summary>
        /// Dispatches on request.ID and casts the request to the parameter or options type the
        /// handler expects. Because MessageBox.Show and Window.ShowDialog are modal, every handler
        /// finishes, and sets any Answer, before this method returns to the event raiser.
        /// </summary>
        public virtual void ShowDialog(IRequest request)
        {
            switch (request.ID)
            {
                case "DmCorrespondingDiameter":
                    DmCorrespondingDiameter(request as IParameterRequest<YesNoRequest>);
                    break;
                case "VEdGreaterVRdmaxIncreaseRoh":
                    VEdGreaterVRdmaxIncreaseRoh(request as IParameterRequest<YesNoRequest>); 
                    break;
                case "VEdGreaterVRdmaxError":
                    VEdGreaterVRdmaxError();
                    break;
                case "MinimumSlabThicknessError":
                    MinimumSlabThicknessError();
                    break;
                case "RohGreaterMaxRoh":
                    RohGreaterMaxRoh(request as IParameterRequest<OkRequest>);
                    break;
                case "lsGreaterMaxls":
                    lsGreaterMaxls(request as IParameterRequest<OkRequest>);
                    break;
                case "AnchorDistanceInnerPerimeterTooLarge":
                    AnchorDistanceInnerPerimeterTooLarge();
                    break;
                case "AnchorDistanceOuterPerimeterTooLarge":
                    AnchorDistanceOuterPerimeterTooLarge(request as IParameterRequest<YesNoRequest>);
                    break;
                case "AnchorHeightsCouldNotBeFabricated":
                    AnchorHeightsCouldNotBeFabricated(request as IParameterRequest<OkRequest>);
                    break;
                case "AnchorHeightTooSmallSpecialConstruction":
                    AnchorHeightTooSmallSpecialConstruction(request as IParameterRequest<YesNoRequest>);
                    break;
                case "MoreCombinations":
                    MoreCombinations();
                    break;
                case "MinimumHeightFDBundershot":
                    MinimumHeightFDBundershot();
                    break;
                case "LengthHDB2er3erGreaterN_x_dm":
                    LengthHDB2er3erGreaterN_x_dm(request as IParameterRequest<YesNoRequest>);
                    break;
                case "ContinuousPerimeterIsNotPossible":
                    ContinuousPerimeterIsNotPossible(request as IParameterRequest<YesNoRequest>);
                    break;
                case "ContinuousPerimeterIsPossible":
                    ContinuousPerimeterIsPossible(request as IParameterRequest<YesNoRequest>);
                    break;
                case "OpeningAndSigma0":
                    OpeningAndSigma0(request as IParameterRequest<OkCancelRequest>);
                    break;
                case "PointLoadSlabWidthNotEqualBPlusDm":
                    PointLoadSlabWidthNotEqualBPlusDm(request as IParameterRequest<YesNoRequest>);
                    break;
                case "LsAcritGreaterASingleFoundation":
                    LsAcritGreaterASingleFoundation();
                    break;
                // Four ID variants of the minimum-ratio request share one handler, and likewise
                // for the VEd greater-than-VRd,max variants below.
                case "RhoNxNyOptionsRequestMinRoh":
                case "RhoDxDyOptionsRequestMinRoh":
                case "RhoXYOptionsRequestMinRoh":
                case "RhoAsxAsyOptionsRequestMinRoh":
                    RhoOptionsRequestMinRoh(request as IOptionsRequest);
                    break;
                case "RhoAsxAsyOptionsRequestVEdGreaterVRdmax":
                case "RhoXYOptionsRequestVEdGreaterVRdmax":
                case "RhoNxNyOptionsRequestVEdGreaterVRdmax":
                case "RhoDxDyOptionsRequestVEdGreaterVRdmax":
                    RhoOptionsRequestVEdGreaterVRdmax(request as IOptionsRequest);
                    break;
                case "Sigma0LessThenVEd_Div_AFund":
                    Sigma0LowerBound(request as IParameterRequest<YesNoRequest>);
                    break;
                case "Sigma0MoreThenVEd_Div_AFund140":
                    Sigma0UpperBound(request as IParameterRequest<OkRequest>);
                    break;
                case "NotIsVEd_AA_OK":
                    NotIsVEd_AA_OK(request as IParameterRequest<OkRequest>);
                    break;
                default:
                    // An unknown ID only shows a formatted notice containing the ID and leaves the
                    // request untouched.
                    MessageBox.Show(string.Format(Properties.Resources.TheRequestIsNotYetImplemented, request.ID));
                    break;
            }
        }

        /// <summary>
        /// Asks whether the reinforcement ratio may be raised to erf_roh. The default button
        /// mirrors the incoming Answer: No keeps No, and anything else defaults to Yes. Only a Yes
        /// or No result overwrites Answer.
        /// </summary>
        void VEdGreaterVRdmaxIncreaseRoh(IParameterRequest<YesNoRequest> request)
        {
            double ERF_roh = request.Params["erf_roh"];
            // nameof yields the literal "VEd", used both as the lookup key into the variable name
            // service and as plain text in "VEd,max".
            MessageBoxResult result = MessageBox.Show(locVarNameService[nameof(position.Loads.StaticLoad.VEd)] + " > " + $"{nameof(position.Loads.StaticLoad.VEd)},max" + "\n" +
                string.Format(Windows.Properties.Resources.WouldYouLikeToIncreaseTheReinforcementRatioUpTo0000, ERF_roh), Windows.Properties.Resources.Error,
                MessageBoxButton.YesNo,
                MessageBoxImage.Hand, request.Answer == YesNoRequest.No ? MessageBoxResult.No : MessageBoxResult.Yes);

            switch (result)
            {
                case MessageBoxResult.Yes:
                    request.Answer = YesNoRequest.Yes;
                    break;
                case MessageBoxResult.No:
                    request.Answer = YesNoRequest.No;
                    break;
                // Any result other than Yes or No leaves the request's Answer as it was. The same
                // mapping recurs in the other Yes/No handlers below.
                default:
                    break;
            }

        }

        /// <summary>
        /// Shows a plain error and sets no answer; the text is built from the literal "VEd"
        /// produced by nameof.
        /// </summary>
        void VEdGreaterVRdmaxError()
        {
            MessageBox.Show(nameof(position.Loads.StaticLoad.VEd) + " > " + "VRd,max",
                Windows.Properties.Resources.Error,
                MessageBoxButton.OK,
                MessageBoxImage.Hand);
        }

        void MinimumSlabThicknessError()
        {
            MessageBox.Show(Windows.Properties.Resources.MinimumSlabThicknessForSlabs,
                Windows.Properties.Resources.Error,
                MessageBoxButton.OK,
                MessageBoxImage.Hand);
        }

        /// <summary>
        /// Only maxRoh appears in the message, formatted together with the fixed label "RhoX ,
        /// RhoY".
        /// </summary>
        void RohGreaterMaxRoh(IParameterRequest<OkRequest> request)
        {
            double roh = request.Params["roh"];
            double maxRoh = request.Params["maxRoh"];
            MessageBox.Show(string.Format(Windows.Properties.Resources.MaxReinforcementRatio, "RhoX , RhoY", maxRoh),
                Windows.Properties.Resources.Error,
                MessageBoxButton.OK,
                MessageBoxImage.Hand);
        }

        /// <summary>
        /// Reports the exceeded allowable tension using the n_x_dm parameter; no answer is written.
        /// </summary>
        void lsGreaterMaxls(IParameterRequest<OkRequest> request)
        {
            double n_x_dm = request.Params["n_x_dm"];
            MessageBox.Show(string.Format(Windows.Properties.Resources.Ls0DTheAllowableTensionInTheOuterPerimeterIsExceeded, n_x_dm),
                Windows.Properties.Resources.Error,
                MessageBoxButton.OK,
                MessageBoxImage.Hand);
        }

        void MoreCombinations()
        {
            MessageBox.Show(Windows.Properties.Resources.PleaseCheckInputMaybeChooseArrangementWithMoreCombinations,
                Windows.Properties.Resources.Error,
                     MessageBoxButton.OK,
                     MessageBoxImage.Hand);
        }

        void MinimumHeightFDBundershot()
        {
            MessageBox.Show(Windows.Properties.Resources.TheMinimumHeightOfThePunchingReinforcementHasBeenUndershot,
                Windows.Properties.Resources.Error,
                     MessageBoxButton.OK,
                     MessageBoxImage.Hand);
        }
        void AnchorDistanceInnerPerimeterTooLarge()
        {
            MessageBox.Show(Windows.Properties.Resources.AnchorDistanceInDirectionOfThePerimeterInTheInnerPerimeterIsTooLarge,
                Windows.Properties.Resources.Error,
                     MessageBoxButton.OK,
                     MessageBoxImage.Hand);
        }

        /// <summary>
        /// Yes means the existing anchor distance is kept and No asks for more combinations, as
        /// spelled out in the message lines. Both distances are read from the request parameters.
        /// </summary>
        void AnchorDistanceOuterPerimeterTooLarge(IParameterRequest<YesNoRequest> request)
        {
            double anchorDistanceInPerimeterDirection = request.Params["ElemabstDaus"];
            double zulElemabst_Aussen = request.Params["zulElemabst_Aussen"];

            // The message stacks the allowable distance, the existing distance, a blank line and
            // then the two meanings of Yes and No.
            MessageBoxResult result = MessageBox.Show(string.Format(Windows.Properties.Resources.AllowableElementDistance0Mm, zulElemabst_Aussen) + "\n" +
                        string.Format(Windows.Properties.Resources.ExistingElementDistance0Mm, anchorDistanceInPerimeterDirection) + "\n" + "\n" +
                        Windows.Properties.Resources.YesIAcceptTheExistingAnchorDistance + "\n" +
                        Windows.Properties.Resources.NoIWantToIncreaseTheNoOfCombinationsSpecialArrangement, Windows.Properties.Resources.Error, MessageBoxButton.YesNo, MessageBoxImage.Hand,
                        request.Answer == YesNoRequest.No ? MessageBoxResult.No : MessageBoxResult.Yes);

            switch (result)
            {
                case MessageBoxResult.Yes:
                    request.Answer = YesNoRequest.Yes;
                    break;
                case MessageBoxResult.No:
                    request.Answer = YesNoRequest.No;
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Builds the height bound from whichever key is present, checking minha before maxha. For
        /// example, minha = 120 gives "&lt; 120", and a request with only maxha = 300 gives "&gt;
        /// 300".
        /// </summary>
        void AnchorHeightsCouldNotBeFabricated(IParameterRequest<OkRequest> request)
        {
            string heightReq = string.Empty;
            if (request.Params.ContainsKey("minha"))
                heightReq = string.Format("< {0}", request.Params["minha"]);
            else if (request.Params.ContainsKey("maxha"))
                heightReq = string.Format("> {0}", request.Params["maxha"]);

            string message = string.Format(Windows.Properties.Resources.AnchorHeights0MmCouldNotBeFabricated, heightReq);

            // When dA is supplied it is put in front of the message, for example dA = 25 gives "dA
            // = 25 mm" followed by a blank line and the fabrication text.
            if (request.Params.ContainsKey("dA"))
            {
                double dA = request.Params["dA"];
                message = string.Format("dA = {0} mm\n\n{1}", dA, message);
            }

            MessageBox.Show(message,
                Windows.Properties.Resources.Error,
                     MessageBoxButton.OK,
                     MessageBoxImage.Hand);
        }

        /// <summary>
        /// Asks whether to continue with a special construction; the default button and the answer
        /// mapping follow the shared Yes/No pattern.
        /// </summary>
        void AnchorHeightTooSmallSpecialConstruction(IParameterRequest<YesNoRequest> request)
        {
            MessageBoxResult result = MessageBox.Show(string.Format(Windows.Properties.Resources.AnchorHeightTooSmall) + "\n" +
                        Windows.Properties.Resources.DoYouWantToContinueWithASpecialConstruction,
                        Windows.Properties.Resources.Error,
                        MessageBoxButton.YesNo,
                        MessageBoxImage.Hand,
                        request.Answer == YesNoRequest.No ? MessageBoxResult.No : MessageBoxResult.Yes);

            switch (result)
            {
                case MessageBoxResult.Yes:
                    request.Answer = YesNoRequest.Yes;
                    break;
                case MessageBoxResult.No:
                    request.Answer = YesNoRequest.No;
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Reports that the HDB2/3 element length exceeds the overall length given by n_x_dm and
        /// asks whether to go on with complete elements.
        /// </summary>
        void LengthHDB2er3erGreaterN_x_dm(IParameterRequest<YesNoRequest> request)
        {
            double n_x_dm = request.Params["n_x_dm"];
            MessageBoxResult result = MessageBox.Show(string.Format(Windows.Properties.Resources.LengthOfTheHDB2And3TypeElementsExceedsOverallLengthOf0Dm, n_x_dm) + "\n" + "\n" +
                        Windows.Properties.Resources.DoYouWantToGoOnWithCompleteElements,
                        Windows.Properties.Resources.Error,
                        MessageBoxButton.YesNo,
                        MessageBoxImage.Hand,
                        request.Answer == YesNoRequest.No ? MessageBoxResult.No : MessageBoxResult.Yes);

            switch (result)
            {
                case MessageBoxResult.Yes:
                    request.Answer = YesNoRequest.Yes;
                    break;
                case MessageBoxResult.No:
                    request.Answer = YesNoRequest.No;
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Warns that the perimeter will be split and offers to raise the load increase factor to
        /// the value passed in LoadIncreaseFactor.
        /// </summary>
        void ContinuousPerimeterIsNotPossible(IParameterRequest<YesNoRequest> request)
        {
            // When the perimeter option's InnerOptions equals 2, the request is answered Yes
            // without showing anything, so LoadIncreaseFactor is not read in that case.
            if (position.Loads.StaticLoad.CalcOptions.GetCalcOption<IPerimeterOption>().InnerOptions == 2)
            {
                request.Answer = YesNoRequest.Yes;
                return;
            }

            double loadIncreaseFactor = request.Params["LoadIncreaseFactor"];
            MessageBoxResult result = MessageBox.Show(Windows.Properties.Resources.BecauseOfTheDimensionsOfTheColumnAContinuousPerimeterIsNotPossible + "\n" +
                        Windows.Properties.Resources.ThePerimeterWillBeSplitUpIntoSeveralParts + "\n" + "\n" +
                        Windows.Properties.Resources.AxisymmerticalLoadingIsNotLongerEnsured + "\n" + "\n" +
                        string.Format(Windows.Properties.Resources.ShouldTheLoadIncreaseFactorBeRaisedTo0, loadIncreaseFactor),
                        Windows.Properties.Resources.Warning,
                        MessageBoxButton.YesNo,
                        MessageBoxImage.Exclamation,
                        request.Answer == YesNoRequest.No ? MessageBoxResult.No : MessageBoxResult.Yes);

            switch (result)
            {
                case MessageBoxResult.Yes:
                    request.Answer = YesNoRequest.Yes;
                    break;
                case MessageBoxResult.No:
                    request.Answer = YesNoRequest.No;
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Mirrors the previous handler. It informs the user that a continuous perimeter is
        /// possible again and offers to set the load increase factor back to the supplied value,
        /// with the same InnerOptions shortcut.
        /// </summary>
        void ContinuousPerimeterIsPossible(IParameterRequest<YesNoRequest> request)
        {
            if (position.Loads.StaticLoad.CalcOptions.GetCalcOption<IPerimeterOption>().InnerOptions == 2)
            {
                request.Answer = YesNoRequest.Yes;
                return;
            }

            double loadIncreaseFactor = request.Params["LoadIncreaseFactor"];
            MessageBoxResult result = MessageBox.Show(string.Format(Windows.Properties.Resources.AContinuousPerimeterAndAxisymmerticalLoadingIsNowPossible) + "\n\n" +
                        string.Format(Windows.Properties.Resources.ShouldTheLoadIncreaseFactorBeSetBackTo0, loadIncreaseFactor),
                        Windows.Properties.Resources.Information,
                        MessageBoxButton.YesNo,
                        MessageBoxImage.Asterisk,
                        request.Answer == YesNoRequest.No ? MessageBoxResult.No : MessageBoxResult.Yes);

            switch (result)
            {
                case MessageBoxResult.Yes:
                    request.Answer = YesNoRequest.Yes;
                    break;
                case MessageBoxResult.No:
                    request.Answer = YesNoRequest.No;
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// OK/Cancel variant: Cancel is the default button only when the incoming Answer is already
        /// Cancel.
        /// </summary>
        void OpeningAndSigma0(IParameterRequest<OkCancelRequest> request)
        {
            MessageBoxResult result = MessageBox.Show(string.Format(Windows.Properties.Resources.TheReductionOfThePunchingLoadIsPerformedWi),
                         Windows.Properties.Resources.Information,
                         MessageBoxButton.OKCancel,
                         MessageBoxImage.Asterisk,
                         request.Answer == OkCancelRequest.Cancel ? MessageBoxResult.Cancel : MessageBoxResult.OK);

            switch (result)
            {
                case MessageBoxResult.OK:
                    request.Answer = OkCancelRequest.Ok;
                    break;
                // Unlike the Yes/No handlers, any result other than OK, such as closing the box,
                // writes Cancel.
                default:
                    request.Answer = OkCancelRequest.Cancel;
                    break;
            }
        }

        /// <summary>
        /// Shows the current Sigma0 of the static load in kN/m² with its unit symbol. The reply is
        /// stored inverted: clicking Yes sets Answer to No, and any other result sets Yes.
        /// </summary>
        void Sigma0LowerBound(IParameterRequest<YesNoRequest> request)
        {
            if (MessageBox.Show(string.Format(Windows.Properties.Resources.SigmaIsToLow, position.Loads.StaticLoad.get_Sigma0(Distributedload.kN_m2), Distributedload.kN_m2.Symbol),
                Windows.Properties.Resources.Information,
                MessageBoxButton.YesNo,
                MessageBoxImage.Asterisk,
                request.Answer == YesNoRequest.No ? MessageBoxResult.No : MessageBoxResult.Yes) == MessageBoxResult.Yes)
                request.Answer = YesNoRequest.No;
            else
                request.Answer = YesNoRequest.Yes;
        }

        /// <summary>
        /// Shows Sigma0 in kN/m² as an error with only an OK button; the request's Answer is not
        /// changed.
        /// </summary>
        void Sigma0UpperBound(IParameterRequest<OkRequest> request)
        {
            MessageBox.Show(string.Format(Windows.Properties.Resources.SigmaIsToHigh, position.Loads.StaticLoad.get_Sigma0(Distributedload.kN_m2), Distributedload.kN_m2.Symbol),
                Windows.Properties.Resources.Error,
                MessageBoxButton.OK,
                MessageBoxImage.Hand);
        }

        /// <summary>
        /// Offers to apply the beff+dm value to beff. Yes sets Yes, and any other result sets No,
        /// so a closed box counts as No here.
        /// </summary>
        void PointLoadSlabWidthNotEqualBPlusDm(IParameterRequest<YesNoRequest> request)
        {
            double beff = request.Params["beff"];
            double beffPlusDm = request.Params["beff+dm"];
            if (MessageBox.Show(Windows.Properties.Resources.TheEnteredSlabWidthBeffIsNotEqualTyDm + "\n\n" +
                string.Format(Windows.Properties.Resources.DoYouWantToApplyTheValueOfTyDmX0MmForBeff, beffPlusDm),
                Windows.Properties.Resources.Warning,
                MessageBoxButton.YesNo,
                MessageBoxImage.Exclamation,
                request.Answer == YesNoRequest.No ? MessageBoxResult.No : MessageBoxResult.Yes) == MessageBoxResult.Yes)
                request.Answer = YesNoRequest.Yes;
            else
                request.Answer = YesNoRequest.No;
        }

        /// <summary>
        /// Virtual so a design-code strategy can replace this prompt. It offers the approximate
        /// value in mm for dm, whose name comes from nameof.
        /// </summary>
        protected virtual void DmCorrespondingDiameter(IParameterRequest<YesNoRequest> request)
        {
            double approximateValue = request.Params["approximate"];

            MessageBoxResult result = MessageBox.Show(Windows.Properties.Resources.TheEffectiveDepthDoesNotCorrespondToBarDiameter + System.Environment.NewLine + System.Environment.NewLine +
                        string.Format(Windows.Properties.Resources.ApplyPropertyToValue_Format, nameof(position.Geometry.Slab.dm), approximateValue, "mm"),
                        Windows.Properties.Resources.Warning,
                        MessageBoxButton.YesNo,
                        MessageBoxImage.Exclamation,
                           request.Answer == YesNoRequest.No ? MessageBoxResult.No : MessageBoxResult.Yes);
            // Any result other than Yes, not only No, is stored as No.
            if (result == MessageBoxResult.Yes)
                request.Answer = YesNoRequest.Yes;
            else
                request.Answer = YesNoRequest.No;
            return;
        }

        /// <summary>
        /// Plain error about the control perimeter after iteration; it takes no request and writes
        /// no answer.
        /// </summary>
        protected void LsAcritGreaterASingleFoundation()
        {
            MessageBox.Show(Windows.Properties.Resources.TheControlPerimeterLiesAfterIterationCompl,
                Windows.Properties.Resources.Error,
                MessageBoxButton.OK,
                MessageBoxImage.Hand);
        }

        /// <summary>
        /// Creates a fresh RhoOptionsRequestDialog per request and passes the options request to
        /// its view model through DataContext before the blocking ShowDialog call. The as cast
        /// assumes the window's DataContext is a RhoOptionsRequestDialogViewModel.
        /// </summary>
        protected virtual void RhoOptionsRequestMinRoh(IOptionsRequest request)
        {
            var window = new RhoOptionsRequestDialog();
            (window.DataContext as RhoOptionsRequestDialogViewModel).OptionsRequest = request;
            window.ShowDialog();
        }

        /// <summary>
        /// Identical to the minimum-ratio handler; it is kept separate and virtual so a strategy
        /// can override one case without the other.
        /// </summary>
        protected virtual void RhoOptionsRequestVEdGreaterVRdmax(IOptionsRequest request)
        {
            var window = new RhoOptionsRequestDialog();
            (window.DataContext as RhoOptionsRequestDialogViewModel).OptionsRequest = request;
            window.ShowDialog();
        }

        /// <summary>
        /// Reports that the footing design with the chosen dimensions fails, using an OK-only error
        /// box that leaves the request unchanged.
        /// </summary>
        void NotIsVEd_AA_OK(IParameterRequest<OkRequest> request)
        {
            MessageBox.Show(string.Format(Windows.Properties.Resources.TheDesignOfAFootingWithTheChosenDimensions),
                Windows.Properties.Resources.Error,
                MessageBoxButton.OK,
                MessageBoxImage.Hand);
        }
    }
}
