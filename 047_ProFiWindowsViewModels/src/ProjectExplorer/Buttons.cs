/*
 * Groups the four project explorer buttons: new position, select all, print selection and export
 * selection, each captioned from the resources. The parameterless constructor gives only
 * NewPosition a command; the constructor taking a service provider first runs it, then hands that
 * provider to NewPosition as its command parameter and gives PrintSelection a merge preview
 * command with the same provider. SelectAll and ExportSelection get no command in either
 * constructor.
 */
using FentaVan.Extensions;
using FentaVan.Windows.ViewModels;
using ProFi.Windows.Commands;
using System;
using System.ComponentModel;

namespace ProFi.Windows.ViewModels.ProjectExplorer
{
    public class Buttons : AbstractBindableViewModel
    {
        #region Fields
        private readonly static PropertyChangedEventArgs m_newPositionArgs = EventExtensions.CreatePropertyChangedArgs<Buttons>(o => o.NewPosition);
        private readonly static PropertyChangedEventArgs m_selectAllArgs = EventExtensions.CreatePropertyChangedArgs<Buttons>(o => o.SelectAll);
        private readonly static PropertyChangedEventArgs m_printSelectionArgs = EventExtensions.CreatePropertyChangedArgs<Buttons>(o => o.PrintSelection);
        private readonly static PropertyChangedEventArgs m_exportSelectionArgs = EventExtensions.CreatePropertyChangedArgs<Buttons>(o => o.ExportSelection);

        private ButtonViewModel m_newPosition;
        private ButtonViewModel m_selectAll;
        private ButtonViewModel m_printSelection;
        private ButtonViewModel m_exportSelection;
        #endregion

        #region constructors
        public Buttons()
        {
            // NewPosition's command is wrapped in UiWrapperCommand; its parameter is set only by
            // the constructor taking a service provider.
            NewPosition = new ButtonViewModel() { Content = Properties.Resources.ProjectExplorer_NewPosition, Command = new UiWrapperCommand(new NewPositionCommand()) };
            SelectAll = new ButtonViewModel() { Content = Properties.Resources.ProjectExplorer_SelectAll };
            PrintSelection = new ButtonViewModel() { Content = Properties.Resources.ProjectExplorer_PrintSelection };
            ExportSelection = new ButtonViewModel() { Content = Properties.Resources.ProjectExplorer_ExportSelection };
        }

        /// <summary>
        /// Chaining to this() first ensures the buttons exist before their commands and parameters
        /// are set here. The provider is passed on unchecked, so a null provider reaches both
        /// commands as null.
        /// </summary>
        public Buttons(IServiceProvider serviceProvider) : this()
        {
            NewPosition.CommandParameter = serviceProvider;
            // Replaces the command PrintSelection lacked after this(); the provider is given both
            // to the MergePreviewCommand and as the command parameter.
            PrintSelection.Command = new UiWrapperCommand(new MergePreviewCommand(serviceProvider));
            PrintSelection.CommandParameter = serviceProvider;
        }
        #endregion

        #region Properties
        public ButtonViewModel NewPosition
        {
            get { return m_newPosition; }
            set
            {
                // Assigning a different button object raises PropertyChanged, so bound views pick
                // up the new button with its command.
                if (m_newPosition != value)
                {
                    m_newPosition = value;
                    firePropertyChangedEvent(m_newPositionArgs);
                }
            }
        }

        public ButtonViewModel SelectAll
        {
            get { return m_selectAll; }
            set
            {
                if (m_selectAll != value)
                {
                    m_selectAll = value;
                    firePropertyChangedEvent(m_selectAllArgs);
                }
            }
        }

        public ButtonViewModel PrintSelection
        {
            get { return m_printSelection; }
            set
            {
                if (m_printSelection != value)
                {
                    m_printSelection = value;
                    firePropertyChangedEvent(m_printSelectionArgs);
                }
            }
        }

        public ButtonViewModel ExportSelection
        {
            get { return m_exportSelection; }
            set
            {
                if (m_exportSelection != value)
                {
                    m_exportSelection = value;
                    firePropertyChangedEvent(m_exportSelectionArgs);
                }
            }
        }
        #endregion
    }
}
