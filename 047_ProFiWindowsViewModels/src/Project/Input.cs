/*
 * Builds the project-input view model, which exposes one ProjectData entry made of a header, no
 * value and a detail-input button. The button's command uses the service provider to open a detail
 * dialog. It hands that dialog the clicked button and the ProjectDetailInput held here. The
 * service-provider constructor first runs the parameterless one to build the entry, then stores
 * the provider and creates the detail model.
 */
using FentaVan.Extensions;
using FentaVan.WPF.Controls;
using SellaVia.WPF.Controlls.ViewModel;
using System;
using System.ComponentModel;
using ProFi.Contracts;
using FentaVan.Formula.Core;
using SellaVia.Data;
using ProFi.Windows.Commands;
using ProFi.Windows.Commands.Contracts;
using ProFi.Windows.Commands.Internals;

namespace ProFi.Windows.ViewModels.Project
{
    using static SellaVia.Extensions.LINQExtensions;
    using System.Windows;
    using System.Windows.Controls;
    using ProFi.Windows.Controls.Input;
    using ProFi.Windows.ViewModels.Properties;
    using Contracts;
    using Structure;
    using System.Xml.Serialization;

    public class Input : AbstractBindableViewModel
    {
        #region fields
        private readonly IServiceProvider m_serviceProvider;

        #endregion

        #region constructor(s)
        public Input()
        {
            // The header text comes from the ProjectData resource, and the value factory returns
            // default. The command lambda reads m_serviceProvider and m_projectDetailInput when it
            // executes, not when it is built. So the values assigned afterwards by the other
            // constructor are the ones it uses.
            ProjectData = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Properties.Resources.ProjectData), () => default, () => ViewModelFactory.CreateDetailInput(new DelegateCommand(p =>
                m_serviceProvider.GetService<IDetailDialogWindowFactory>().CreateNewDetailDialogAndShow(p as Button, m_projectDetailInput)), "pack://application:,,,/Profi.Windows.Controls;component/Images/openWindow.png"));
        }

        public Input(IServiceProvider serviceProvider)
            : this()
        {
            m_serviceProvider = serviceProvider;
            m_projectDetailInput = new ProjectDetailInput(serviceProvider);
        }

        #endregion

        #region properties
        public ContentViewModel<HeaderViewModel, object> ProjectData
        {
            get { return m_projectData; }
            set 
            {
                // Reference comparison means the change event fires only when a different instance
                // is assigned, not for an equal one.
                if (!ReferenceEquals(m_projectData, value))
                {
                    m_projectData = value;
                    firePropertyChangedEvent(m_projectDataArgs);
                }
            }
        }
        #endregion

        #region fields
        private ContentViewModel<HeaderViewModel, object> m_projectData;
        private ProjectDetailInput m_projectDetailInput;
        #endregion

        #region methods
        public ProjectDetailInput ProjectDetailInput => m_projectDetailInput;

        #endregion

        #region eventArgs
        /// <summary>
        /// The event args are built once for the type and shared by every instance, so the setter
        /// allocates nothing per change.
        /// </summary>
        private static readonly PropertyChangedEventArgs m_projectDataArgs =
           EventExtensions.CreatePropertyChangedArgs<Input>(o => o.ProjectData);

        #endregion

    }
}
