/*
 * Backs the summary page of the parts-list wizard. The constructor copies the printing service's
 * side-notation settings and date into local fields for editing. OnLoaded rebuilds the parts list
 * from the parts-list service's positions each time the page loads, then announces the two list
 * properties. The edited values stay local until the wizard raises Accepted, which calls
 * SetPrintSideNotation to write them back to the printing service.
 */
using ProFi.Contracts;
using ProFi.Project;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using ProFi.PartsList.Interfaces;
using System.Windows;
using ProFi.PartsList.Services;
using ProFi.PartsList.PartsList;

namespace ProFi.PartsList.ViewModel
{
    internal class SummaryPageViewModel : INotifyPropertyChanged, IAcceptedListener
    {
        #region Events

        public event PropertyChangedEventHandler PropertyChanged;

        #endregion Events

        #region Properties

        PartsListService m_listService;
        #endregion

        #region Constructor

        public SummaryPageViewModel()
        {
            // The `as` cast leaves m_listService null when the registered parts-list manager is
            // not a PartsListService. OnLoaded and both list properties then do nothing or return
            // null.
            this.m_listService = ApplicationServices.GetInstance().GetService(typeof(IPartsListManager)) as PartsListService;
            var printingService = ApplicationServices.GetInstance().GetService(typeof(IPrintingService)) as IPrintingService;
            if (null != printingService)
            {
                sidePreFix = printingService.Options.PrintSideNotation.SidePreFix;
                // The start number is held as text for editing and is parsed back only when
                // accepted.
                sideStartNumber = printingService.Options.PrintSideNotation.SideStartNumber.ToString();
                sideSuffix = printingService.Options.PrintSideNotation.SideSuffix;
                sideEnabled = printingService.Options.PrintSideNotation.Enabled;

                separator = printingService.Options.PrintSideNotation.Separator;
                // An empty stored separator means separation is off. The field still receives "."
                // so that checking the option later starts from a usable value, while
                // SetPrintSideNotation writes an empty separator for as long as the box stays
                // unchecked.
                if (separator.Length > 0)
                    this.separator_IsChecked = true;
                else
                {
                    this.separator_IsChecked = false;
                    this.Separator = ".";
                }

                this.date = printingService.Options.Date;
            }
        }

        /// <summary>
        /// Runs on every load of the page, so coming back to it after changing the tree builds a
        /// fresh list from the current positions.
        /// </summary>
        internal void OnLoaded(object sender, RoutedEventArgs e)
        {
            if (null == m_listService)
                return;
            var newPartsList = new PartsList.PartsList(m_listService.Positions);
            // The new list is stored on the service, and the list properties read it from there
            // instead of from a field of this class.
            m_listService.PartsListy = newPartsList;

            // Both notifications are needed because the lists are computed getters; without them,
            // bindings would keep showing the list from the previous load.
            this.firePropertyChangedEvent("PartsListSinglePositionsList");
            this.firePropertyChangedEvent("PartsListSumOfPositionsList");
        }

        #endregion

        #region Methods

        public string Positions_Description
        {
            get
            {
                return Properties.Resources.Positions;
            }
        }

        public string Summary_Description
        {
            get
            {
                return Properties.Resources.Summary;
            }
        }

        public string Number_Header
        {
            get
            {
                return Properties.Resources.No;
            }
        }

        public string Pos_Header
        {
            get
            {
                return Properties.Resources.Position;
            }
        }

        public string Count_Header
        {
            get
            {
                return Properties.Resources.Count;
            }
        }

        public string CombinationsPerPosition_Header
        {
            get
            {
                return Properties.Resources.CombPerLocation;
            }
        }

        public string Marking_Header
        {
            get
            {
                return Properties.Resources.Marking;
            }
        }

        public string CombinationsPerPositionTotal_Header
        {
            get
            {
                return Properties.Resources.NoCombTotal;
            }
        }

        /// <summary>
        /// Uses the same resource text as CombinationsPerPositionTotal_Header, so both total
        /// columns get the same heading.
        /// </summary>
        public string CombinationsSumTotal_Header
        {
            get
            {
                return Properties.Resources.NoCombTotal;
            }
        }

        Boolean separator_IsChecked;
        String separator;

        public string SidePreFix_Description
        {
            get
            {
                return Properties.Resources.Chapter;
            }
        }

        String sidePreFix;
        /// <summary>
        /// This setter and the other side-notation setters raise no change notification; the values
        /// are only held until Accepted.
        /// </summary>
        public string SidePreFix_Value
        {
            get
            {
                return this.sidePreFix;
            }
            set
            {
                this.sidePreFix = value;
            }
        }

        public string SideStartNumber_Description
        {
            get
            {
                return Properties.Resources.Side;
            }
        }
        String sideStartNumber;
        public string SideStartNumber_Value
        {
            get
            {
                return this.sideStartNumber;
            }
            set
            {
                this.sideStartNumber = value;
            }
        }

        /// <summary>
        /// These bounds are exposed for the input control only. SetPrintSideNotation does not check
        /// them, so an entry such as "0" is parsed and stored as 0.
        /// </summary>
        public decimal SideStartNumber_MinValue
        {
            get
            {
                return 1;
            }
        }

        public decimal SideStartNumber_MaxValue
        {
            get
            {
                return Int32.MaxValue;
            }
        }

        public string SideSuffix_Description
        {
            get
            {
                return Properties.Resources.Index;
            }
        }

        String sideSuffix;
        public string SideSuffix_Value
        {
            get
            {
                return this.sideSuffix;
            }
            set
            {
                this.sideSuffix = value;
            }
        }

        bool sideEnabled;
        public bool SideEnabled
        {
            get
            {
                return this.sideEnabled;
            }
            set
            {
                this.sideEnabled = value;
            }
        }

        public bool Separator_IsChecked
        {
            get
            {
                return separator_IsChecked;
            }
            set
            {
                // Unchecking clears the field directly, without a Separator notification. Checking
                // while the separator is empty goes through the Separator property, so that ".",
                // for example, is announced to the view.
                if (value != this.Separator_IsChecked)
                {
                    separator_IsChecked = value;
                    if (!value)
                        this.separator = String.Empty;
                    else if (this.separator.Length == 0)
                        this.Separator = ".";

                    this.firePropertyChangedEvent("Separator_IsChecked");
                }

            }
        }

        public string Separator_Description
        {
            get
            {
                return Properties.Resources.Separator;
            }
        }

        public string Separator
        {
            get
            {
                return this.separator;
            }
            set
            {
                // Setting the same text again raises no notification.
                if (value != this.Separator)
                {
                    this.separator = value;
                    this.firePropertyChangedEvent("Separator");
                }
            }
        }

        public string Date_Description
        {
            get
            {
                return Properties.Resources.Date;
            }
        }

        private DateTime date;

        public DateTime Date_Value
        {
            get
            {
                return this.date;
            }
            set
            {
                if (value != this.date)
                {
                    this.date = value;
                    this.firePropertyChangedEvent("Date_Value");
                }
            }
        }

        /// <summary>
        /// Returns null before OnLoaded has built a list, or when no parts-list service is
        /// available.
        /// </summary>
        public List<IPartsListSinglePositions> PartsListSinglePositionsList
        {
            get
            {
                if (null != m_listService && null != m_listService.PartsListy)
                    return m_listService.PartsListy.PartsListSinglePositionsList;
                else
                    return null;
            }
        }

        public List<IPartsListSumOfPositions> PartsListSumOfPositionsList
        {
            get
            {
                if (null != m_listService && null != m_listService.PartsListy)
                    return m_listService.PartsListy.PartsListSumOfPositionsList;
                else
                    return null;
            }
        }

        #endregion Methods

        #region Property changed event

        /// <summary>
        /// Raises the property changed event
        /// </summary>
        /// <param name="propertyName">The property whose state was changed</param>
        private void firePropertyChangedEvent(string propertyName)
        {
            if (this.PropertyChanged != null)
            {
                this.PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }

        /// <summary>
        /// Called through the wizard's Accepted event, which fires both on the final Next and on
        /// the Excel export.
        /// </summary>
        public void Accepted(object sender, EventArgs e)
        {
            this.SetPrintSideNotation();
        }

        private void SetPrintSideNotation()
        {
            // The service is looked up again rather than kept from construction, and nothing is
            // written when it is not registered.
            var printingService = ApplicationServices.GetInstance().GetService(typeof(IPrintingService)) as IPrintingService;
            if (null != printingService)
            {
                printingService.Options.PrintSideNotation.SidePreFix = this.sidePreFix;
                Int32 start;
                // Text that does not parse as an Int32, for example "abc" or an empty string,
                // falls back to 1; "5" is stored as 5.
                if (Int32.TryParse(this.sideStartNumber, out start))
                    printingService.Options.PrintSideNotation.SideStartNumber = start;
                else
                    printingService.Options.PrintSideNotation.SideStartNumber = 1;

                printingService.Options.PrintSideNotation.SideSuffix = this.sideSuffix;
                printingService.Options.PrintSideNotation.Enabled = this.sideEnabled;

                // An unchecked box always stores an empty separator, whatever text the field still
                // holds.
                if (this.separator_IsChecked)
                    printingService.Options.PrintSideNotation.Separator = this.separator;
                else
                    printingService.Options.PrintSideNotation.Separator = String.Empty;

                printingService.Options.Date = this.date;
            }
        }
        #endregion Property changed event
    }
}
