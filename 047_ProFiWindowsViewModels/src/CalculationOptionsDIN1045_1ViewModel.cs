/*
 * Presents a calculation request that offers up to three ways forward plus a cancel option as a
 * radio choice. The constructor sorts the request's options by ID into three slots and records
 * which slot matches the request's current answer, along with each slot's enabled flag and text.
 * It then resets the answer to the cancel option. The view moves the choice through the three
 * IsChecked properties, which all read and write one index. SetRequest must be called afterwards
 * to write the chosen option back as the answer; otherwise the request keeps the cancel option.
 */
using System;
using System.Windows;

namespace ProFi.Windows.ViewModels
{
  public class CalculationOptionsDIN1045_1ViewModel : ViewModelBase
  {
    ProFi.Contracts.IOptionsRequest optionsRequest;
    /// <summary>
    /// Index of the chosen slot: 0 for the max_roh IDs, 1 for HDBShearrail, 2 for
    /// ShearReinforcement. As an int field it starts at 0, so when the current answer matches none
    /// of the slots, the first one shows as chosen.
    /// </summary>
    int IsCheckedIndex;

    // Erhöhter mechanischer Bewehrungsgrad und im folgenden erforderlich
    bool increaseRoh_IsEnabled = true;
    string increaseRoh_Description;

    // Berechnung nach HD-Bahn-Zulassung und im folgenden erforderlich
    bool hdbShearrail_IsEnabled = true;
    string hdbShearrail_Description;

    // Berechnung von Schubbügel und im folgenden erforderlich
    bool shearReinforcement_IsEnabled = true;
    string shearReinforcement_Description;

    string m_optionHeader;
    ProFi.Contracts.IRequestOption increaseRohRequestOption;
    ProFi.Contracts.IRequestOption hdbShearrailRequestOption;
    ProFi.Contracts.IRequestOption shearReinforcementRequestOption;
    ProFi.Contracts.IRequestOption cancelOption;

    public CalculationOptionsDIN1045_1ViewModel(ProFi.Contracts.IOptionsRequest optionsRequest)
    {
      this.optionsRequest = optionsRequest;


      // Each option is handled by its ID; an ID outside the five listed below stops construction
      // with NotSupportedException.
      for (int i = 0; i < optionsRequest.Options.Count; i++)
      {
        switch (optionsRequest.Options[i].ID)
        {
          case "max_rohDIN":
          case "max_rohH525":

            increaseRohRequestOption = optionsRequest.Options[i];
            // The answer is compared by reference, so only the very option object set as the
            // answer marks this slot.
            if (optionsRequest.Answer == optionsRequest.Options[i]) this.IsCheckedIndex = 0;
            this.increaseRoh_IsEnabled = optionsRequest.Options[i].Enabled;
            // The required ratio goes into the description text; the two max_roh IDs share this
            // slot and differ only in the format resource used.
            var erf_roh_525 = optionsRequest.Options[i].Params["erf_roh"];
            if (optionsRequest.Options[i].ID == "max_rohDIN")
            {
              this.increaseRoh_Description = String.Format(ProFi.Windows.ViewModels.Ressource.CalculationOptionsDIN1045Ressource.IncreaseReinforcingRatioRequiredP, erf_roh_525);
            }
            else
            {
              this.increaseRoh_Description = String.Format(ProFi.Windows.ViewModels.Ressource.CalculationOptionsDIN1045Ressource.IncreaseReinforcingRatioFollowingBook525RequiredP, erf_roh_525);
            }
            break;

          case "HDBShearrail":

            hdbShearrailRequestOption = optionsRequest.Options[i];
            if (optionsRequest.Answer == optionsRequest.Options[i]) this.IsCheckedIndex = 1;
            this.hdbShearrail_IsEnabled = optionsRequest.Options[i].Enabled;
              this.hdbShearrail_Description = ProFi.Windows.ViewModels.Ressource.CalculationOptionsDIN1045Ressource.CalculationFollowingHDBApproval;
            break;

          case "ShearReinforcement":

            shearReinforcementRequestOption = optionsRequest.Options[i];
            if (optionsRequest.Answer == optionsRequest.Options[i]) this.IsCheckedIndex = 2;
            this.shearReinforcement_IsEnabled = optionsRequest.Options[i].Enabled;
              this.shearReinforcement_Description = ProFi.Windows.ViewModels.Ressource.CalculationOptionsDIN1045Ressource.CalculationOfShearInserts;
            break;

          case "Cancel":

            cancelOption = optionsRequest.Options[i];

            break;

          default:
            throw new NotSupportedException(String.Format("Request \"{0}\" is unknown.", optionsRequest.Options[i].ID));
        }
      }

      // Set only after the loop has read the old answer, so the request holds the cancel option
      // until SetRequest runs; without a Cancel option in the request it becomes null.
      this.optionsRequest.Answer = cancelOption;
      this.m_optionHeader = Ressource.CalculationOptionsDIN1045Ressource.OptionHeader;
    }

    public string WindowTitle { get { return Ressource.CalculationOptionsDIN1045Ressource.ThusTheProofIsNotPossiblePleaseChooseAnOption; } }

    /// <summary>
    /// The setters act only on true: unchecking a radio button needs no handling, because the three
    /// getters derive from the one index and turn false together.
    /// </summary>
    public bool IncreaseRoh_IsChecked { get { return this.IsCheckedIndex == 0; } set { if (value) { this.IsCheckedIndex = 0; OnPropertyChanged("IncreaseRohIsChecked"); } } }

    public bool HdbShearrail_IsChecked { get { return this.IsCheckedIndex == 1; } set { if (value) { this.IsCheckedIndex = 1; OnPropertyChanged("HdbShearrailIsChecked"); } } }

    public bool ShearReinforcement_IsChecked { get { return this.IsCheckedIndex == 2; } set { if (value) { this.IsCheckedIndex = 2; OnPropertyChanged("ShearReinforcementIsChecked"); } } }

    public bool IncreaseRoh_IsEnabled { get { return this.increaseRoh_IsEnabled; } set { if (this.increaseRoh_IsEnabled != value) { this.increaseRoh_IsEnabled = value; OnPropertyChanged("IncreaseRoh_IsEnabled"); } } }

    public bool HdbShearrail_IsEnabled { get { return this.hdbShearrail_IsEnabled; } set { if (this.hdbShearrail_IsEnabled != value) { this.hdbShearrail_IsEnabled = value; OnPropertyChanged("HdbShearrail_IsEnabled"); } } }

    public bool ShearReinforcement_IsEnabled { get { return this.shearReinforcement_IsEnabled; } set { if (this.shearReinforcement_IsEnabled != value) { this.shearReinforcement_IsEnabled = value; OnPropertyChanged("ShearReinforcement_IsEnabled"); } } }

    public string IncreaseRoh_Description { get { return this.increaseRoh_Description; } set { this.increaseRoh_Description = value; } }

    public string HdbShearrail_Description { get { return this.hdbShearrail_Description; } set { this.hdbShearrail_Description = value; } }

    public string ShearReinforcement_Description { get { return this.shearReinforcement_Description; } set { this.shearReinforcement_Description = value; } }

    public string Option_Header => this.m_optionHeader;

    public string OkButton_Description { get { return ProFi.Windows.ViewModels.Ressource.CalculationOptionsDIN1045Ressource.Ok; } }

    public string CancelButton_Description { get { return ProFi.Windows.ViewModels.Ressource.CalculationOptionsDIN1045Ressource.Cancel; } }

    /// <summary>
    /// Writes the option of the chosen slot as the request's answer; for example, index 1 gives the
    /// HDBShearrail option. A slot whose ID was absent from the request holds null, and that null
    /// becomes the answer.
    /// </summary>
    public void SetRequest()
    {
      switch (this.IsCheckedIndex)
      {
        case 0:
          this.optionsRequest.Answer = this.increaseRohRequestOption;
          break;

        case 1:
          this.optionsRequest.Answer = this.hdbShearrailRequestOption;
          break;

        case 2:
          this.optionsRequest.Answer = this.shearReinforcementRequestOption;
          break;

        default:
          this.optionsRequest.Answer = this.cancelOption;
          break;
      }
    }

    /// <summary>
    /// Ignores model changes; this view model's state comes only from the request read in the
    /// constructor.
    /// </summary>
    public override void ModelPropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
    {
    }
  }
}
