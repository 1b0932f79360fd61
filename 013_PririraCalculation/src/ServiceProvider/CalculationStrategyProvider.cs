using System;
using ProFi.Contracts;
using ProFi.Project;
using System.ComponentModel;
using SellaVia.Common;
using Pririra.Calculation.Contracts;
using Pririra.Calculation.InputAssignment;
using SellaVia.Measurement;
using Pririra.Calculation.ETA;

namespace Pririra.Calculation.ServiceProvider
{
    /// <summary>
    /// Der Lieferant des Berechnungsstrategie
    /// </summary>
    internal class CalculationStrategyProvider : ICalculationStrategyProvider, IRequesting, INotifyPropertyChanged, IView
    {
        /// <summary>
        /// Die Service Manager
        /// </summary>
        private IApplicationService serviceContainer;

        /// <summary>
        /// Das Position
        /// </summary>
        private IPosition position;

        /// <summary>
        /// Die Berechnung unterscheidet den Bemessungsnorm
        /// </summary>
        private IDesignCodeCalculation designCodeCalculation;

        /// <summary>
        /// Der aktuelle Bemessungsnorm
        /// </summary>
        private string currentDesignCode = string.Empty;

        /// <summary>
        /// Der Controller des Ansichtelements
        /// </summary>
        private ProFi.Contracts.IViewController viewController;

        /// <summary>
        /// Die Eingangszuweisung
        /// </summary>
        private IInputAssignment inputAssignment;

        /// <summary>
        /// Das Ereignis "Requesting"
        /// </summary>
        /// <remarks>
        /// Die Anfrage eines Berechnungsvorgangs.
        /// </remarks>
        public event ProFi.Contracts.IRequesting.RequestingEventHandler Requesting;

        /// <summary>
        /// Das Ereignis "PropertyChanged".
        /// </summary>
        /// <remarks>
        /// "PropertyChanged" gibt an, dass der Wert einer Eigenschaft geändert wurde.
        /// </remarks>
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Die Notifikator für die Eigenschaftänderung
        /// </summary>
        private INotifyPropertyChanged notifyPropertyChangedController;

        /// <summary>
        /// Der Initialisierer 
        /// </summary>
        /// <param name="serviceContainer">Der Service Manager, der dieses Service verwaltet.</param>
        /// <param name="notifyPropertyChangedController">Die Änderungsbenachrichtigung vom Controller</param>
        public CalculationStrategyProvider(IApplicationService serviceContainer, INotifyPropertyChanged notifyPropertyChangedController)
        {
            // With a null service container, the controller and input assignment stay null, so
            // Attach and Detach do nothing. The field is set directly, bypassing the
            // ViewController setter, so this view is not yet attached to the controller.
            this.serviceContainer = serviceContainer;
            this.notifyPropertyChangedController = notifyPropertyChangedController;
            if (serviceContainer != null)
            {
                viewController = serviceContainer.GetService<ProFi.Contracts.IViewController>();
                this.inputAssignment = new Calculation.InputAssignment.InputAssignment(serviceContainer);
            }
        }

        /// <summary>
        /// Die Eigenschaft des Controllers der View.
        /// </summary>
        private ProFi.Contracts.IViewController ViewController
        {
            get { return viewController; }
            set
            {
                // Detaches from the old controller before replacing it, so this view is never
                // registered with two controllers at once.
                if (ViewController != null)
                    ViewController.Detach(this);

                viewController = value;

                if (ViewController != null)
                    ViewController.Attach(this);
            }
        }

        /// <summary>
        /// Die Eigenschaft "Calculation Strategy" des Berechnungslieferers.
        /// </summary>
        /// <value>Die Berechnungsstrategie</value>
        public ICalculationStrategy CalculationStrategy
        {
            get { return designCodeCalculation; }
        }

        /// <summary>
        /// Die Eigenschaft "Status" des Berechnungslieferers.
        /// </summary>
        /// <value>Der Status der Berechnung</value>
        /// <remarks>
        /// Der Status der Berechnung gibt an, dass es fehlerhaft ist.
        /// </remarks>
        public IStatus Status
        {
            get
            {
                // Null whenever the current design code has no calculation, which is the case for
                // every code except the ETA variants.
                if (designCodeCalculation == null)
                    return null;

                return designCodeCalculation.Status;
            }
        }

        /// <summary>
        /// Die Eigenschaft, um zu schätzen, ob Analysedaten aus der Berechnung zurückschreiben ist oder nicht.
        /// </summary>
        /// <value>True, wenn es Analysedaten aus der Berechnung zurückschreiben ist sonst false</value>
        public bool IsDataWritingBack
        {
            // Reads false and ignores writes while no calculation exists.
            get { return designCodeCalculation == null ? false : designCodeCalculation.IsDataWritingBack; }
            set
            {
                if (designCodeCalculation != null)
                    designCodeCalculation.IsDataWritingBack = value;
            }
        }

        /// <summary>
        /// Aktualisiert den Berechnungslieferer.
        /// </summary>
        private void SetDesignCodeCalculation()
        {
            SetDesignCodeCalculation(true);
        }

        /// <summary>
        /// Aktualisiert den Berechnungslieferer.
        /// </summary>
        private void SetDesignCodeCalculation(bool checkEqualsDesignCode)
        {
            // Requires position to be set. If the code is unchanged and a calculation exists, the
            // instance and its subscriptions are kept and only inputs and results are refreshed.
            // Because currentDesignCode starts empty, the first call always builds.
            if (checkEqualsDesignCode && currentDesignCode.Equals(position.Common.DesignCode))
                if (designCodeCalculation != null)
                {
                    inputAssignment.Refresh();
                    designCodeCalculation.IsDataWritingBack = ViewController.IsDataWritingBack;
                    designCodeCalculation.Refresh();
                    return;
                }

            // Die zuvor verwendete Berechnungslieferer ist zu löschen
            if (designCodeCalculation != null)
            {
                // Unsubscribes before dropping the old instance, so its events no longer reach
                // this provider's listeners.
                designCodeCalculation.Requesting -= DesignCodeCalculation_Requesting;
                designCodeCalculation.PropertyChanged -= DesignCodeCalculation_PropertyChanged;
            }

            designCodeCalculation = null;

            // Die Berechnungslieferer wird jedem Bemessungsnorm zugewiesen
            switch (position.Common.DesignCode)
            {
                case "HDB + DIN 1045-1":
                case "DIN 1045-1":
                    this.designCodeCalculation = null;
                    break;
                case "SWE":
                    this.designCodeCalculation = null;
                    break;
                case "BEL":
                    this.designCodeCalculation = null;
                    break;
                case "PL":
                    this.designCodeCalculation = null;
                    break;
                case "CZ":
                    this.designCodeCalculation = null;
                    break;
                case "HUN":
                    this.designCodeCalculation = null;
                    break;
                case "BS":
                    this.designCodeCalculation = null;
                    break;
                case "EC2FRA":
                    this.designCodeCalculation = null;
                    break;
                case "EC2ITA":
                    this.designCodeCalculation = null;
                    break;
                case "EC2SWE":
                    this.designCodeCalculation = null;
                    break;
                case "EC2D":
                    this.designCodeCalculation = null;
                    break;
                case "EC2A":
                    this.designCodeCalculation = null;
                    break;
                case "ETA":
                    this.designCodeCalculation = new MultipleCalculationEU(serviceContainer);
                    break;
                case "ETAD":
                    this.designCodeCalculation = new MultipleCalculationDE(serviceContainer);
                    break;
                case "ETANOR":
                    this.designCodeCalculation = new MultipleCalculationNOR(serviceContainer);
                    break;
                case "ETAA":
                    this.designCodeCalculation = new MultipleCalculationA(serviceContainer);
                    break;
                case "ETASWE":
                    this.designCodeCalculation = new MultipleCalculationSWE(serviceContainer);
                    break;
                case "ÖNorm97":
                    this.designCodeCalculation = null;
                    break;
                case "SIA 162":
                    this.designCodeCalculation = null;
                    break;
                case "SIA 262:2013":
                    this.designCodeCalculation = null;
                    break;
                case "SIA 262":
                    this.designCodeCalculation = null;
                    break;
                case "ESP":
                    this.designCodeCalculation = null;
                    break;
            }            

            // Passed on even when null, so the input assignment never refreshes a discarded
            // calculation.
            inputAssignment.DesignCodeCalculation = designCodeCalculation;
            // Recorded after the switch, so the next equal-code check compares against the code
            // the current instance was built for.
            currentDesignCode = position.Common.DesignCode;

            // Nach der Aktualisierung der Berechnungslieferer ist den relevanten Methoden und Ereignissen neu zu zuweisen.
            if (designCodeCalculation != null)
            {
                // Subscribes before the first refresh, so changes raised by that refresh are
                // already forwarded. Inputs are assigned before the calculation refreshes, and the
                // write-back flag is copied from the controller before the refresh.
                designCodeCalculation.Requesting += DesignCodeCalculation_Requesting;
                designCodeCalculation.PropertyChanged += DesignCodeCalculation_PropertyChanged;
                inputAssignment.Refresh();
                designCodeCalculation.IsDataWritingBack = ViewController.IsDataWritingBack;
                designCodeCalculation.Refresh();
            }
        }

        /// <summary>
        /// Führt das Anbringen durch.
        /// </summary>
        public void Attach()
        {
            // Das Projekt existiert.
            if (ViewController != null)
            {
                // Das aktuellen Model wird zugewiesen.
                position = ViewController.Model as IPosition;

                // Die Berechnungslieferer werden generiert.
                SetDesignCodeCalculation();

                // Das Projekt wird im Controller attached.
                ViewController.Attach(this);

                // Die Methode "ModelPropertyChanged" wird dem Ereignis "PropertyChanged" zugewiesen.
                notifyPropertyChangedController.PropertyChanged += ModelPropertyChanged;
                // The provider's handler is added first, so for the same model event it runs
                // before the input assignment's handler (multicast delegates invoke in
                // subscription order). Each Attach adds both handlers again, so calls must be
                // paired with Detach to avoid handling an event twice.
                notifyPropertyChangedController.PropertyChanged += inputAssignment.ModelPropertyChanged;

                if (designCodeCalculation != null)
                {
                    inputAssignment.Refresh();
                    designCodeCalculation.IsDataWritingBack = ViewController.IsDataWritingBack;
                    designCodeCalculation.Refresh();
                }
            }
        }

        /// <summary>
        /// Kehrt alle Änderungen des Controllers um. Er ist leer.
        /// </summary>
        public void Clear()
        { }

        /// <summary>
        /// Führt das Abnehmen durch.
        /// </summary>
        public void Detach()
        {
            // Das Projekt existiert.
            if (ViewController != null)
            {
                // Only the model subscriptions are removed. The view stays attached to the
                // controller, and the calculation keeps its handlers.
                notifyPropertyChangedController.PropertyChanged -= ModelPropertyChanged;
                notifyPropertyChangedController.PropertyChanged -= inputAssignment.ModelPropertyChanged;
            }
        }

        /// <summary>
        /// Startet den Berechnungsvorgang.
        /// </summary>
        /// <remarks>
        /// Wenn es die globalen Schnittgrößen zurückschreiben wird, ist dieser Berechnungsvorgang angehalten.
        /// </remarks>
        public void StartCalculation()
        {
            // Each pass reassigns inputs from the model before starting, because a pass with
            // write-back enabled may change the model. Write-back is on only during Start and is
            // switched off after every pass. The loop ends only when the instance captured at the
            // top of the pass reports IsRepeated as false.
            if (designCodeCalculation != null)
            {
                IDesignCodeCalculation loopCalculationInstance = null;
                do
                {
                    loopCalculationInstance = designCodeCalculation;
                    loopCalculationInstance.IsDataWritingBack = ViewController.IsDataWritingBack;
                    inputAssignment.Assignment();
                    designCodeCalculation.Start();
                    loopCalculationInstance.IsDataWritingBack = false;
                } while (loopCalculationInstance.IsRepeated);
            }
        }

        /// <summary>
        /// Führt die Änderung der Eigenschaft des Models.
        /// </summary>
        /// <param name="sender">Der Ereignissender.</param>
        /// <param name="e">Die Argumente.</param>
        public void ModelPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // For IModel, position must be re-read before the rebuild, which reads its design
            // code. Opening changes also go through the rebuild path, which only refreshes when
            // the code is unchanged. IsDataWritingBack copies the flag without any refresh.
            switch (e.PropertyName)
            {
                case "IModel":
                    position = ViewController.Model as IPosition;
                    SetDesignCodeCalculation();
                    break;
                case "Common.DesignCode":
                case "OpeningList.Clear":
                case "Opening.xs":
                case "Opening.ys":
                case "Opening.dx":
                case "Opening.dy":
                case "OpeningList.Add":
                case "OpeningList.Remove":
                case "OpeningList.Insert":
                case "OpeningList.RemoveAt":
                    SetDesignCodeCalculation();
                    break;
                case "IsDataWritingBack":
                    if (designCodeCalculation != null)
                        designCodeCalculation.IsDataWritingBack = ViewController.IsDataWritingBack;
                    break;
            }
        }

        #region Benachrichtigung des Berechnungslieferungsvorgangs

        /// <summary>
        /// Benachrichtigt das Ereignis "Requesting".
        /// </summary>
        /// <param name="sender">Der Ereignissender.</param>
        /// <param name="e">Die Argumente.</param>
        /// <remarks>
        /// Um das Ereignis "Requesting" der Anfrage des Berechnungsvorgangs zu benachrichtigen,
        /// Diese Methode wird aufgerufen. Wenn keine Empfänger des Ereignisses "Requesting" existieren,
        /// wird nichts passieren.
        /// </remarks>
        protected void OnRequesting(object sender, RequestEventArgs e)
        {
            if (this.Requesting != null)
                this.Requesting(sender, e);
        }

        /// <summary>
        /// Führt die Benachrichtigung des Ereignisses "Requesting" durch.
        /// </summary>
        /// <param name="sender">Der Ereignissender.</param>
        /// <param name="e">Die Argumente.</param>
        /// <remarks>
        /// Die Methode "OnRequesting" wird aufgerufen.
        /// </remarks>
        private void DesignCodeCalculation_Requesting(object sender, RequestEventArgs e)
        {
            // The calculation's sender is passed through unchanged, so listeners see the
            // calculation rather than this provider as the sender.
            this.OnRequesting(sender, e);
        }

        #endregion

        #region Benachrichtigung der Eigenschaftnaderung der Bemessungsnormberechnung

        /// <summary>
        /// Führt die Benachrichtigung des Ereignisses "PropertyChanged" durch.
        /// </summary>
        /// <param name="sender">Der Ereignissender.</param>
        /// <param name="e">Die Argumente.</param>
        /// <remarks>
        /// Die Methode "OnPropertyChanged" wird aufgerufen.
        /// </remarks>
        private void DesignCodeCalculation_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // The sender is forwarded unchanged, as for Requesting.
            this.OnPropertyChanged(sender, e);
        }

        /// <summary>
        /// Benachrichtigt das Ereignis "PropertyChanged".
        /// </summary>
        /// <param name="sender">Der Ereignissender.</param>
        /// <param name="e">Die Argumente.</param>
        /// <remarks>
        /// Um das Ereignis "PropertyChanged" der Änderung des Eigenschaftswerts zu benachrichtigen,
        /// Diese Methode wird aufgerufen. Wenn keine Empfänger des Ereignisses "PropertyChanged" existieren,
        /// wird nichts passieren.
        /// </remarks>
        protected void OnPropertyChanged(object sender,PropertyChangedEventArgs e)
        {
            if (this.PropertyChanged != null)
                this.PropertyChanged(sender,e);
        }

        #endregion
    }
}
