/*
 * Fills the ribbon's language and tools drop-downs when the ribbon loads and wires the About
 * command. The language items come from the view model's country list, and the tools items come
 * from the plug-in service. Each plug-in item stores its list index in Tag, and the click handler
 * parses that index back to activate the matching plug-in. DataContext is expected to be the
 * MainMenu view model.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Text;

using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using FentaVan.Extensions;
using ProFi.Windows.ViewModels;
using FentaVan.WPF.Controls;
using ProFi.Contracts;
using Image = System.Windows.Controls.Image;
namespace ProFi.Windows.Controls
{
    /// <summary>
    /// Interaction logic for MainMenu.xaml
    /// </summary>
    public partial class MainMenu : UserControl
    {
        bool isStart = true;

        public MainMenu()
        {
            InitializeComponent();
        }

        private void RadRibbonView_Loaded(object sender, RoutedEventArgs e)
        {
            // A designer host overrides the default of the design-mode property, so a true default
            // means design time. Returning here skips menu building, which needs a real view
            // model.
            if ((bool)DependencyPropertyDescriptor.FromProperty(DesignerProperties.IsInDesignModeProperty, typeof(FrameworkElement)).Metadata.DefaultValue)
            {
                return;
            }

            CreateLanguageMenu();
            CreatePlugInMenuItems();

            // The About window opens modally, so the ribbon is blocked until it closes.
            InfoItem.Command = new DelegateCommand(
                                  p =>
                                  {
                                      AboutWindow dialog = new AboutWindow();
                                      dialog.ShowDialog();
                                  });
        }

        private void CreateLanguageMenu()
        {
            if (isStart)
            {
                Telerik.Windows.Controls.RadContextMenu languageRadContextMenu = new Telerik.Windows.Controls.RadContextMenu();

                // The cast fails when DataContext is not the MainMenu view model.
                foreach (ProFi.Windows.ViewModels.Country country in ((ViewModels.MainMenu)this.DataContext).CountryList)
                {
                    Telerik.Windows.Controls.RadMenuItem radMenuItem = new Telerik.Windows.Controls.RadMenuItem();
                    radMenuItem.Header = country.Text;

                    radMenuItem.CommandParameter = country.CultureInfo;
                    radMenuItem.Command = ((ViewModels.MainMenu)this.DataContext).LanguageChangeCommand;

                    Image image = new Image();
                    image.Source = country.ImageSource;

                    radMenuItem.Icon = image;

                    // Inserting at index 0 reverses the order, so countries A, B, C appear in the
                    // menu as C, B, A.
                    languageRadContextMenu.Items.Insert(0, radMenuItem);
                }

                LanguageRadRibbonSplitButton.DropDownContent = languageRadContextMenu;
            }
        }

        private void CreatePlugInMenuItems()
        {
            // Without a view model there is no service provider to ask, so no tools menu is built
            // and the split button stays visible.
            if (DataContext == null)
            {
                return;
            }

            IPlugInService plugInService = ((ViewModels.MainMenu)this.DataContext).ServiceProvider.GetService<IPlugInService>();

            if (plugInService != null && plugInService.List != null && plugInService.List.Count > 0  && isStart)
            {
                Telerik.Windows.Controls.RadContextMenu toolsRadContextMenu = new Telerik.Windows.Controls.RadContextMenu();

                // Walking the list backwards while inserting at index 0 keeps the list order. For
                // plug-ins P0, P1, P2, P2 is inserted first, then P1 before it, then P0, giving
                // P0, P1, P2.
                for (int i = plugInService.List.Count - 1; i >= 0; i--)
                {
                    Telerik.Windows.Controls.RadMenuItem radMenuItem = new Telerik.Windows.Controls.RadMenuItem();

                    // The plug-in name doubles as a resource key. When no localized text exists,
                    // the raw name is shown instead.
                    String resourceText = Properties.Resources.ResourceManager.GetString(plugInService.List[i].Name);

                    if (resourceText != null)
                    {
                        radMenuItem.Header = resourceText;
                    }
                    else
                    {
                        radMenuItem.Header = plugInService.List[i].Name;
                    }

                   radMenuItem.Click += plugInMenuItem_Click;
                   // The index stays valid only while the plug-in list keeps the same order and
                   // count.
                   radMenuItem.Tag = i.ToString();

                    radMenuItem.Icon = getImage((Bitmap)plugInService.List[i].Image);

                    toolsRadContextMenu.Items.Insert(0, radMenuItem);
                }

                ToolsRadRibbonSplitButton.DropDownContent = toolsRadContextMenu;
            }
            else if(isStart)
            {
                // When there are no plug-ins, the tools button is hidden rather than left with an
                // empty drop-down.
                ToolsRadRibbonSplitButton.Visibility = Visibility.Collapsed;
            }
        }

        void plugInMenuItem_Click(object sender, Telerik.Windows.RadRoutedEventArgs e)
        {
            int index;

            // A Tag that does not parse as an integer is ignored.
            if (int.TryParse((sender as Telerik.Windows.Controls.RadMenuItem).Tag.ToString(), out index))
            {
               ViewModels.MainMenu viewModel = (ViewModels.MainMenu)this.DataContext;
               IPlugInService plugInService = viewModel.ServiceProvider.GetService<IPlugInService>();
               if (plugInService != null)
               {
                  // The application service is cast to the interface the plug-in's Activate
                  // expects.
                  plugInService.List[index].PlugIn.Activate((SellaVia.Common.IApplicationServices)viewModel.ServiceProvider.GetService<IApplicationService>());
               }
            }
        }

        private static Image getImage(Bitmap source)
        {
            return new Image { Source = loadBitmap(source) };
        }

        private static System.Windows.Media.Imaging.BitmapSource loadBitmap(System.Drawing.Bitmap source)
        {
            // The GDI bitmap handle is converted to a WPF BitmapSource. Int32Rect.Empty takes the
            // whole image, and FromEmptyOptions keeps its original size.
            return System.Windows.Interop.Imaging.CreateBitmapSourceFromHBitmap(
                          source.GetHbitmap(),
                          IntPtr.Zero,
                          Int32Rect.Empty,
                          System.Windows.Media.Imaging.BitmapSizeOptions.FromEmptyOptions());
        }

        private void RadRibbonButton_Click(object sender, RoutedEventArgs e)
        {
            // Moving focus forward and then back makes the focused element lose focus once. This
            // pushes values bound with the default LostFocus update trigger, such as a text box
            // being edited, to their sources.
            var focusedElement = Keyboard.FocusedElement as UIElement;
            
            if (focusedElement != null)
            {
               focusedElement.MoveFocus(new TraversalRequest(FocusNavigationDirection.Next));
               focusedElement.MoveFocus(new TraversalRequest(FocusNavigationDirection.Previous));
            }
        }
    }
}
