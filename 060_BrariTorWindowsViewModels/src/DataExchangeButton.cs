namespace BrariTor.Windows.ViewModels {
#pragma warning restore 1591
    using System.ComponentModel;
    using System.Configuration;
    using System.Drawing;
    using System.IO;
    using System.Linq.Expressions;
    using System.Windows;
    using FentaVan.Bindings.Storage;
    using FentaVan.Extensions;
    using FentaVan.WPF.Controls;
    using Pririra.Exchange;
    using FentaVan.Extensions.Windows;
    using static BrariTor.EventExtensions;

#pragma warning disable 1591

    /// <summary>
    /// A DataExchange Button for the RadRibbonView
    /// </summary>
    public class DataExchangeButton : RadRibbonButtonViewModel {
        /// <summary>
        /// Change-event args are built once per type and reused by every setter, so raising a
        /// change allocates nothing.
        /// </summary>
        private static readonly PropertyChangedEventArgs m_fileArgs = CreatePropertyChangedArgs<DataExchangeButton>(o=>o.File);
        private static readonly PropertyChangedEventArgs m_targetApplicationArgs = CreatePropertyChangedArgs<DataExchangeButton>(o=>o.TargetApplication);
        private static readonly PropertyChangedEventArgs m_generatorArgs = CreatePropertyChangedArgs<DataExchangeButton>(o=>o.Generator);

        private readonly FentaVan.Bindings.Storage.BindingCollection m_bindings;
        private FileInfo m_file;
        private EApplication m_targetApplication;
        private ExchangeGenerator m_generator;


        
        /// <summary>
        /// Initializes a new instance of the <see cref="DataExchangeButton" /> class.
        /// </summary>
        public DataExchangeButton() {
             // The bindings are one-way from File, so setting File refreshes CommandParameter and
             // Image. Setting those two directly does not change File.
             m_bindings = new BindingCollection();

            // The ribbon enables the button only while CanExecute returns true for the current
            // CommandParameter.
            Command = new DelegateCommand(Execute, CanExecute);

            m_bindings.AddOneWay<object>(() => File, () => CommandParameter);
            m_bindings.AddOneWay<FileInfo,object>(() => File, () => Image,ConvertToImage);
        }


        /// <summary>
        /// Gets or sets the file.
        /// </summary>
        /// <value>
        /// The file.
        /// </value>
        public FileInfo File {
            get {
                return m_file;
            }
            set {
                // This compares references, so a new FileInfo for the same path still counts as a
                // change and rebuilds the image.
                if (!ReferenceEquals(m_file,value)) {
                    m_file = value;
                    this.firePropertyChangedEvent(m_fileArgs);
                }
            }
        }

        /// <summary>
        /// Gets or sets the target application.
        /// </summary>
        /// <value>
        /// The target application.
        /// </value>
        public EApplication TargetApplication {
            get {
                return m_targetApplication;
            }
            set {
                if (!Equals(m_targetApplication,value)) {
                    m_targetApplication = value;
                    this.firePropertyChangedEvent(m_targetApplicationArgs);
                }
            }
        }

        /// <summary>
        /// Gets or sets the generator.
        /// </summary>
        /// <value>
        /// The generator.
        /// </value>
        public ExchangeGenerator Generator {
            get {
                return m_generator;
            }
            set {
                if (!ReferenceEquals(m_generator,value)) {
                    m_generator = value;
                    this.firePropertyChangedEvent(m_generatorArgs);
                }
            }
        }


        /// <summary>
        /// Creates the specified exchange target.
        /// </summary>
        /// <param name="exchangeTarget">The exchange target.</param>
        /// <param name="generator">The generator.</param>
        /// <returns></returns>
        public static DataExchangeButton Create(EApplication exchangeTarget,ExchangeGenerator generator) {

            FileInfo file = null;

            // Only FiMo and ProFi map to an app-setting key. A missing setting makes the FileInfo
            // constructor throw.
            if (exchangeTarget == EApplication.FiMo)
                file = new FileInfo(ConfigurationManager.AppSettings["DataExchange.FiMo"]);
            else if (exchangeTarget ==EApplication.ProFi)
                file = new FileInfo(ConfigurationManager.AppSettings["DataExchange.ProFi"]);

            // The label is the file name without its extension, e.g. "C:\Tools\FiMo.exe" gives
            // "FiMo". A null generator throws before any button is returned.
            return new DataExchangeButton()
            {
                Text = Path.GetFileNameWithoutExtension(file.FullName),
                Generator = GenericHelperMethods.ThrowIfNull(generator, nameof(generator)),
                TargetApplication = exchangeTarget,
                File = file,
            };
        }

        /// <summary>
        /// Converts to image.
        /// </summary>
        /// <param name="file">The file.</param>
        /// <returns></returns>
        private object ConvertToImage(FileInfo @file) {
            // The warning image is shown whenever the file is null or does not exist on disk.
            object image = "/BrariTor.Windows.Controls;component/Images/Validation/Warning.png";

            if (@file != null && @file.Exists)
            {
                // The icon is disposed once it has been turned into an image source.
                using (var icon = @file.GetIcon())
                {
                    image = icon.ToImageSource();
                }

                return image;
            }

            return image;
        }

        /// <summary>
        /// Determines whether this instance can execute the specified parameter.
        /// </summary>
        /// <param name="parameter">The parameter.</param>
        /// <returns>
        /// 	<c>true</c> if this instance can execute the specified parameter; otherwise, <c>false</c>.
        /// </returns>
        private bool CanExecute(object parameter) {
            // CanExecute returns false for a null parameter, a non-FileInfo parameter, a file that
            // no longer exists, or a missing generator. The check runs on each query, so a deleted
            // file disables the button on the next re-query.
            if (parameter == null)
                return false;
            if (!typeof(FileInfo).IsAssignableFrom(parameter.GetType()))
                return false;

            var file =(FileInfo)parameter;
            if (!file.Exists)
                return false;
            if (Generator == null)
                return false;

            return true;
        }

        /// <summary>
        /// Executes the specified parameter.
        /// </summary>
        /// <param name="parameter">The parameter.</param>
        private void Execute(object parameter) {
            // This cast relies on CanExecute having already rejected parameters that are not a
            // FileInfo.
            var file = (FileInfo)parameter;

            // The source is always BrariTor. The chosen file is passed to the exchange as its
            // command-line target.
            Pririra.Exchange.DataExchange.Create(EApplication.BrariTor,TargetApplication,Generator)
                .ToCommandLine(file);
        }
    }
}
