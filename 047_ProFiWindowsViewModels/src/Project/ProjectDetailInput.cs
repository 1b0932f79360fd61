/*
 * Presents the current project's editable data to the view. Three text rows read and write the
 * project's Memo1, Memo2 and Memo3. Six labelled text entries cover editor, company, street,
 * postal code and city, phone and website. The constructor attaches the instance to a view
 * controller when one is available. It also looks up the data-element service through the
 * application service and takes the project from its root. When a model change named "IModel"
 * arrives, the project is re-read and every binding is told to refresh.
 */
using System;
using System.ComponentModel;
using FentaVan.Extensions;
using SellaVia.Common;
using SellaVia.Data;
using SellaVia.WPF.Controlls.ViewModel;
using SellaVia.Globalization;
using FentaVan.WPF.Controls;
using ProFi.Contracts;
using FentaVan.Contracts;

namespace ProFi.Windows.ViewModels.Project
{
    public class ProjectDetailInput : AbstractViewModel, IView
    {
        #region fields
        /// <summary>
        /// This stays null when no data-element service was found. The row getters then fall back
        /// to an empty string.
        /// </summary>
        private StructureProject m_project;

        /// <summary>
        /// The service is kept so that Refresh can fetch the root project again later, not just
        /// once at construction.
        /// </summary>
        private IDataElementService dataElementService;

        #endregion

        #region constructor(s)
        public ProjectDetailInput(IServiceProvider serviceProvider)
        {
            // The controller is optional, and without it the attach step is skipped.
            var viewController = serviceProvider.GetService<IViewController>();
            viewController?.Attach(this);
            var serviceContainer = serviceProvider.GetService<IApplicationService>();
            dataElementService = serviceContainer.GetService<IDataElementService>();

            // Without a data-element service, no project is loaded and the rows show empty text.
            if (dataElementService != null)
            {
                m_project = dataElementService.Root.Project;

            }
            // Each entry gets a header from its resource string and a fresh TextViewModel as
            // content. Its third factory returns default, so it has no extra control.
            Editor = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Properties.Resources.Editor), () => new TextViewModel(), () => default);
            Company = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Properties.Resources.Company), () => new TextViewModel(), () => default);
            Street = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Properties.Resources.Street), () => new TextViewModel(), () => default);
            PostalCodeAndCity = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Properties.Resources.PostalCodeAndCity), () => new TextViewModel(), () => default);
            Phone = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Properties.Resources.Phone), () => new TextViewModel(), () => default);
            Website = ViewModelFactory.CreateContent(() => ViewModelFactory.CreateHeader(Properties.Resources.Website), () => new TextViewModel(), () => default);
        }

        #endregion

        #region properties
        public string ProjectData_Header => Properties.Resources.ProjectData;

        public string Project_Description => Properties.Resources.Project;

        /// <summary>
        /// The row maps straight onto the project's Memo1 field, with no copy held here.
        /// </summary>
        public string ProjectRow1_Value
        {
            get
            {
                if (m_project != null)
                {
                    return m_project.Memo1;
                }
                return string.Empty;
            }
            set
            {
                // Notification is raised only when the text actually differs, so writing the same
                // value back fires no event.
                if(m_project.Memo1 != value)
                {
                    m_project.Memo1 = value;
                    OnPropertyChanged(nameof(ProjectRow1_Value));
                }
            }
        }
        public string ProjectRow2_Value
        {
            get
            {
                if (m_project != null)
                {
                    return m_project.Memo2;
                }
                return string.Empty;
            }
            set
            {
                if (m_project.Memo2 != value)
                {
                    m_project.Memo2 = value;
                    OnPropertyChanged(nameof(ProjectRow2_Value));
                }
            }
        }
        public string ProjectRow3_Value
        {
            get
            {
                if (m_project != null)
                {
                    return m_project.Memo3;
                }
                return string.Empty;
            }
            set
            {
                if (m_project.Memo3 != value)
                {
                    m_project.Memo3 = value;
                    OnPropertyChanged(nameof(ProjectRow3_Value));
                }
            }
        }

        public ContentViewModel<HeaderViewModel, TextViewModel> Editor
        {
            get { return m_editor; }
            set 
            {
                // As in the other entry setters, the change event fires only for a different
                // instance, using the shared cached args.
                if (!ReferenceEquals(m_editor, value))
                {
                    m_editor = value;
                    firePropertyChangedEvent(m_editorArgs);
                }
            }
        }
        public ContentViewModel<HeaderViewModel, TextViewModel> Company
        {
            get { return m_company; }
            set 
            {
                if (!ReferenceEquals(m_company, value))
                {
                    m_company = value;
                    firePropertyChangedEvent(m_companyArgs);
                }
            }
        }
        public ContentViewModel<HeaderViewModel, TextViewModel> Street
        {
            get { return m_street; }
            set 
            {
                if (!ReferenceEquals(m_street, value))
                {
                    m_street = value;
                    firePropertyChangedEvent(m_streetArgs);
                }
            }
        }
        public ContentViewModel<HeaderViewModel, TextViewModel> PostalCodeAndCity
        {
            get { return m_postalCodeAndCity; }
            set 
            {
                if (!ReferenceEquals(m_postalCodeAndCity, value))
                {
                    m_postalCodeAndCity = value;
                    firePropertyChangedEvent(m_postalCodeAndCityArgs);
                }
            }
        }
        public ContentViewModel<HeaderViewModel, TextViewModel> Phone
        {
            get { return m_phone; }
            set 
            {
                if (!ReferenceEquals(m_phone, value))
                {
                    m_phone = value;
                    firePropertyChangedEvent(m_phoneArgs);
                }
            }
        }
        public ContentViewModel<HeaderViewModel, TextViewModel> Website
        {
            get { return m_website; }
            set 
            {
                if (!ReferenceEquals(m_website, value))
                {
                    m_website = value;
                    firePropertyChangedEvent(m_websiteArgs);
                }
            }
        }

        #endregion

        #region method(s)
        /// <summary>
        /// The signature matches PropertyChangedEventHandler. Only the "IModel" property name
        /// triggers a refresh, and all other names are ignored.
        /// </summary>
        public void ModelPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (e.PropertyName == "IModel")
            {
                Refresh();
            }
        }

        protected void Refresh()
        {
            if (dataElementService != null)
            {
                // The project is fetched again because the root may now hold a different project
                // object than the one read in the constructor.
                m_project = dataElementService.Root.Project;
            }

            // With WPF binding, an empty property name means all properties changed. That makes
            // the three memo rows re-read from the newly fetched project.
            OnPropertyChanged(string.Empty);
        }
        /// <summary>
        /// A new event-args object is created on each call, unlike the cached static args used by
        /// the entry setters.
        /// </summary>
        protected void OnPropertyChanged(string propertyName)
        {
            firePropertyChangedEvent(new PropertyChangedEventArgs(propertyName));
        }
        #endregion

        #region fields
        private ContentViewModel<HeaderViewModel, TextViewModel> m_editor;
        private ContentViewModel<HeaderViewModel, TextViewModel> m_company;
        private ContentViewModel<HeaderViewModel, TextViewModel> m_street;
        private ContentViewModel<HeaderViewModel, TextViewModel> m_postalCodeAndCity;
        private ContentViewModel<HeaderViewModel, TextViewModel> m_phone;
        private ContentViewModel<HeaderViewModel, TextViewModel> m_website;
        #endregion

        #region eventArgs
        /// <summary>
        /// These args are created once per type from property expressions, so a rename of the
        /// property carries over to the notified name.
        /// </summary>
        private static readonly PropertyChangedEventArgs m_editorArgs =
                               EventExtensions.CreatePropertyChangedArgs<ProjectDetailInput>(o => o.Editor);

        private static readonly PropertyChangedEventArgs m_companyArgs =
                               EventExtensions.CreatePropertyChangedArgs<ProjectDetailInput>(o => o.Company);

        private static readonly PropertyChangedEventArgs m_streetArgs =
                               EventExtensions.CreatePropertyChangedArgs<ProjectDetailInput>(o => o.Street);

        private static readonly PropertyChangedEventArgs m_postalCodeAndCityArgs =
                               EventExtensions.CreatePropertyChangedArgs<ProjectDetailInput>(o => o.PostalCodeAndCity);

        private static readonly PropertyChangedEventArgs m_phoneArgs =
                               EventExtensions.CreatePropertyChangedArgs<ProjectDetailInput>(o => o.Phone);

        private static readonly PropertyChangedEventArgs m_websiteArgs =
                               EventExtensions.CreatePropertyChangedArgs<ProjectDetailInput>(o => o.Website);
        #endregion

    }
}
