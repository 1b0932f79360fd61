/*
 * Drives a two-page wizard: a tree page built from the caller's parameter, followed by a summary
 * page. Next and Back move the private Index. Each move refreshes the button texts, the Back state
 * and the Excel export visibility, so bindings can follow. Stepping past the last page, or running
 * the Excel export, raises Accepted and then Finished. Accepted is pre-wired to the summary page's
 * view model, so that page can store its settings before whoever handles Finished closes the
 * wizard.
 */
using SellaVia.Common;
using ProFi.Contracts;
using ProFi.Extended;
using ProFi.PartsList.Interfaces;
using ProFi.PartsList.Pages;
using ProFi.PartsList.PartsList;
using ProFi.PartsList.Ressources;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Input;

namespace ProFi.PartsList.ViewModel
{
    class PartsListWizardViewModel : INotifyPropertyChanged
    {
        #region Events

        public event PropertyChangedEventHandler PropertyChanged;
        public event EventHandler Finished;
        public event EventHandler Accepted;

        #endregion Events

        /// <summary>
        /// Index of the active content element
        /// </summary>
        private int index;

        #region Constructor

        public PartsListWizardViewModel(object parameter)
        {
            // The command only records the ExcelExport result and ends the wizard; the command
            // parameter is ignored.
            ExcelExportCommand = new ActionCommand(ExecuteExcelExport);


            // Page order sets the navigation: index 0 is the tree page and index 1, the last page,
            // is the summary page.
            contentElements.Add(new TreeViewPage(parameter));
            var page = new SummaryPage();
            contentElements.Add(page);

            // The summary page's data context receives Accepted only if it implements
            // IAcceptedListener; otherwise accepting the wizard leaves that page's settings
            // unstored.
            var listener = page.DataContext as IAcceptedListener;
            if (listener != null)
            {
                this.Accepted += listener.Accepted;
            }
        }

        #endregion Constructor

        #region Methods

        public string Title
        {
            get
            {
                return WizardRessource.Title;
            }
        }

        public string Next_Description
        {
            get
            {
                // With two pages, index 1 satisfies 1 >= 2 - 1, so the last page shows the Finish
                // text instead of Next.
                if (index >= this.contentElements.Count - 1)
                    return WizardRessource.Finish;
                else
                    return WizardRessource.Next;
            }
        }

        public bool Next_IsEnabled
        {
            get
            {
                // The Index setter never stores a value of Count or more, so this stays true for
                // as long as the wizard is shown.
                return (index < this.contentElements.Count);
            }
        }
        public string Back_Description
        {
            get
            {
                return WizardRessource.Back;
            }
        }

        public bool Back_IsEnabled
        {
            get
            {
                return (index > 0);
            }
        }
        public string Cancel_Description
        {
            get
            {
                return WizardRessource.Cancel;
            }
        }

        protected bool m_isExcelExportVisible;
        public bool IsExcelExportVisible
        {
            get
            {
                return m_isExcelExportVisible;
            }
            set
            {
                if (value != this.m_isExcelExportVisible)
                {
                    this.m_isExcelExportVisible = value;
                    this.firePropertyChangedEvent("IsExcelExportVisible");
                }
            }
        }

        public System.Windows.Input.ICommand ExcelExportCommand { get; protected set; }

        /// <summary>
        /// This is set only by the Excel export; finishing with Next leaves it at its default
        /// value.
        /// </summary>
        public EWizardResult Result { get; protected set; }

        private List<UIElement> contentElements = new List<UIElement>();
        /// <summary>
        /// Holds the only logic that moves between pages. Next and Back change the page only
        /// through this setter.
        /// </summary>
        private int Index
        {
            get
            {
                return index;
            }
            set
            {
                // A value inside the page range becomes the new page, and the properties that
                // depend on it are announced. The export option shows only on the last page.
                if (value > -1 && value < contentElements.Count)
                {
                    index = value;
                    this.firePropertyChangedEvent("Next_Description");
                    this.firePropertyChangedEvent("Back_IsEnabled");
                    IsExcelExportVisible = (value == contentElements.Count - 1);
                }
                else
                {
                    // With two pages, Next on index 1 asks for 2 == Count. That ends the wizard
                    // and leaves index unchanged. Back on index 0 asks for -1, and nothing
                    // happens.
                    if (value == contentElements.Count)
                    {
                        // Accepted goes first so the summary settings are written before Finished
                        // handlers act on the result.
                        this.fireAccepted();
                        this.fireFinished();
                    }
                }
            }
        }

        public UIElement ContentElement
        {
            get
            {
                return contentElements[index];
            }
        }

        public void ExecuteExcelExport(Object parameter)
        {
            // The result is set before the events so that Finished handlers can read ExcelExport
            // from Result.
            Result = EWizardResult.ExcelExport;
            this.fireAccepted();
            this.fireFinished();
        }

        public void Next()
        {
            this.Index += 1;
        }

        public void Back()
        {
            this.Index -= 1;
        }
        #endregion Methods

        #region Property changed event

        /// <summary>
        /// Raises the property changed event
        /// </summary>
        /// <param name="propertyName">The property whose state was changed</param>
        protected void firePropertyChangedEvent(string propertyName)
        {
            if (this.PropertyChanged != null)
            {
                this.PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }

        protected void fireFinished()
        {
            if (this.Finished != null)
            {
                this.Finished(this, EventArgs.Empty);
            }
        }

        protected void fireAccepted()
        {
            if (this.Accepted != null)
            {
                this.Accepted(this, EventArgs.Empty);
            }
        }
        #endregion Property changed event
    }
}
