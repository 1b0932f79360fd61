/*
 * Routes the standard WPF New, Open, Save, SaveAs, Close, Print and PrintPreview commands to
 * application services resolved from a service provider. The constructor registers class-level
 * command bindings for MainMenu, so the handlers apply to these commands when they are routed
 * through any MainMenu instance. File commands delegate to ILoadSaveService, and Close closes the
 * application's main window. Both print paths validate the PositionProvider first; when the
 * validation summary dialog has something to show, printing goes ahead only on user confirmation.
 * Print preview also switches lattice girder properties from type E to EV when their dimensions
 * match listed combinations, and it warns the user when it does.
 */
using System;
using System.Windows;
using System.Windows.Input;
using FentaVan.IO;
using SellaVia.Common;
using BrariTor.Services;
using BrariTor.Windows.ViewModels.Validation;

namespace BrariTor.Windows.ViewModels
{
    public class ApplicationCommands
    {
        /// <summary>
        /// Services are resolved anew inside every handler; none is cached here.
        /// </summary>
        private readonly System.IServiceProvider m_serviceProvider;
        /// <summary>
        /// Keeps the bindings together; the same binding instances are the ones registered on
        /// MainMenu.
        /// </summary>
        private readonly CommandBindingCollection m_commandBindings;

        public ApplicationCommands(System.IServiceProvider serviceProvider)
        {
            m_serviceProvider = serviceProvider.ThrowIfNull(nameof(serviceProvider));
            m_commandBindings = new CommandBindingCollection()
            {
                new CommandBinding(System.Windows.Input.ApplicationCommands.New, OnNewExecuted),
                new CommandBinding(System.Windows.Input.ApplicationCommands.Open, OnOpenExecuted),
                new CommandBinding(System.Windows.Input.ApplicationCommands.Save, OnSaveExecuted),
                new CommandBinding(System.Windows.Input.ApplicationCommands.SaveAs, OnSaveAsExecuted),
                new CommandBinding(System.Windows.Input.ApplicationCommands.Close, OnCloseExecuted),
                new CommandBinding(System.Windows.Input.ApplicationCommands.Print, OnPrintExecuted),
                new CommandBinding(System.Windows.Input.ApplicationCommands.PrintPreview, OnPrintPreviewExecuted)
            };
            // Registration is per type rather than per instance, so the handlers serve every
            // MainMenu.
            foreach (CommandBinding binding in m_commandBindings)
            {
                CommandManager.RegisterClassCommandBinding(typeof(MainMenu), binding);
            }
        }

        [Obsolete("Nur public als Workaround da eigene Commandbindings nicht funktionieren")]
        public void OnNewExecuted(object sender, ExecutedRoutedEventArgs e)
        {
            var loadSave = m_serviceProvider.GetService<ILoadSaveService>();
            // Continues only when SecurityQuestion returns true; otherwise the file name and model
            // stay unchanged.
            if (loadSave.SecurityQuestion())
            {
                // The stored file name is cleared before the new model is created.
                loadSave.FileName = string.Empty;
                var command = m_serviceProvider.GetService<BrariTor.Services.IViewController>().NewModelCommand;
                // The view controller's command runs only if it reports it can execute; null is
                // passed as the parameter to both calls.
                if (command.CanExecute(null))
                {
                    command.Execute(null);
                }
            }
        }

        [Obsolete("Nur public als Workaround da eigene Commandbindings nicht funktionieren")]
        public void OnOpenExecuted(object sender, ExecutedRoutedEventArgs e) => m_serviceProvider.GetService<ILoadSaveService>().Load();

        [Obsolete("Nur public als Workaround da eigene Commandbindings nicht funktionieren")]
        public void OnSaveExecuted(object sender, ExecutedRoutedEventArgs e) => m_serviceProvider.GetService<ILoadSaveService>().Save();

        [Obsolete("Nur public als Workaround da eigene Commandbindings nicht funktionieren")]
        public void OnSaveAsExecuted(object sender, ExecutedRoutedEventArgs e) => m_serviceProvider.GetService<ILoadSaveService>().SaveAs();

        [Obsolete("Nur public als Workaround da eigene Commandbindings nicht funktionieren")]
        public void OnCloseExecuted(object sender, ExecutedRoutedEventArgs e) => m_serviceProvider.GetService<System.Windows.Application>().MainWindow.Close();

        [Obsolete("Nur public als Workaround da eigene Commandbindings nicht funktionieren")]
        public void OnPrintExecuted(object sender, ExecutedRoutedEventArgs e)
        {
            // The model is captured before validation, and this same instance is later handed to
            // the print service.
            var position = m_serviceProvider.GetService<PositionProvider>().Model;
            // Validates the PositionProvider with its registered validator and wraps the result in
            // the summary dialog.
            var vm = new ValidationSummaryDialog(m_serviceProvider.GetService<IValidationService>().GetValidator<PositionProvider>().Validate(m_serviceProvider.GetService<PositionProvider>()), m_serviceProvider);
            // Calculation runs inside the action immediately before printing, so it happens only
            // when printing actually proceeds.
            var Print = new Action(() =>
            {
                m_serviceProvider.GetService<ICalculationService>().Start();
                m_serviceProvider.GetService<IPrintService>().Print(position);
            });
            // When the dialog has something to show, only a true dialog result prints; false or
            // null skips printing. Otherwise printing happens directly.
            if (vm.ShouldShow())
            {
                if (vm.ShowDialog() == true)
                {
                    Print();
                }
            }
            else
            {
                Print();
            }
        }

        [Obsolete("Nur public als Workaround da eigene Commandbindings nicht funktionieren")]
        public void OnPrintPreviewExecuted(object sender, ExecutedRoutedEventArgs e)
        {
            var position = m_serviceProvider.GetService<PositionProvider>().Model;
            // The validation result is computed here, before SwitchToEVGirder runs on the line
            // below.
            var vm = new ValidationSummaryDialog(m_serviceProvider.GetService<IValidationService>().GetValidator<PositionProvider>().Validate(m_serviceProvider.GetService<PositionProvider>()), m_serviceProvider);
            var Print = new Action(() =>
            {
                m_serviceProvider.GetService<ICalculationService>().Start();
                m_serviceProvider.GetService<IPrintService>().Preview(position);
            });
            // Runs on every preview request, before the dialog is shown, so any type switch
            // persists even if the user then cancels.
            SwitchToEVGirder(position);
            if (vm.ShouldShow())
            {
                if (vm.ShowDialog() == true)
                {
                    Print();
                }
            }
            else
            {
                Print();
            }
        }

        /// <summary>
        /// Checks assembling and additional properties independently; either or both may switch,
        /// and at most one warning is shown.
        /// </summary>
        private void SwitchToEVGirder(BrariTor.Project.IPosition position)
        {
            var wasSwitched = false;
            if (CheckForEVproperties(position.LatticeGirder.AssemblingLatticeGirderProperties))
            {
                position.LatticeGirder.AssemblingLatticeGirderProperties.Type = ELatticeGirderType.EV;
                wasSwitched = true;
            }
            if (CheckForEVproperties(position.LatticeGirder.AdditionalLatticeGirderProperties))
            {
                position.LatticeGirder.AdditionalLatticeGirderProperties.Type = ELatticeGirderType.EV;
                wasSwitched = true;
            }
            if (wasSwitched)
            {
                MessageBox.Show("Bauhöhe – Durchmesserkombination entspricht\n\reinem EV - Gitterträger.", "BrariTor",
                    MessageBoxButton.OK, MessageBoxImage.Warning);
            }
        }

        /// <summary>
        /// Returns true only for type E properties whose millimetre dimensions fit one of three
        /// combinations. Values that must be exact are compared with Math.Abs within 0.0001, and
        /// minimums or maximums use one-sided differences with the same tolerance.
        /// </summary>
        private bool CheckForEVproperties(BrariTor.Project.ILatticeGirderProperties latticeGirderProperties)
        {
            if (latticeGirderProperties.Type != ELatticeGirderType.E)
                return false;
            // Case 1 requires top chord 10, bottom chord at least 6, diagonal 7 and height 180 to
            // 300 inclusive. For example, 10/6/7 at height 250 returns true, while at 320 no later
            // case matches and the result is false.
            if (
                Math.Abs(latticeGirderProperties.TopChord[SellaVia.Measurement.Linear.mm] - 10) < 0.0001
                && latticeGirderProperties.BottomChord[SellaVia.Measurement.Linear.mm] - 6 > -0.0001
                && Math.Abs(latticeGirderProperties.Diagonal[SellaVia.Measurement.Linear.mm] - 7) < 0.0001
                && latticeGirderProperties.Height[SellaVia.Measurement.Linear.mm] - 180 > -0.0001
                && latticeGirderProperties.Height[SellaVia.Measurement.Linear.mm] - 300 < 0.0001
                )
                return true;
            // Case 2 requires top chord 10, bottom chord at least 6, diagonal at least 8 and
            // height at least 180, with no upper height bound.
            if (
                Math.Abs(latticeGirderProperties.TopChord[SellaVia.Measurement.Linear.mm] - 10) < 0.0001
                && latticeGirderProperties.BottomChord[SellaVia.Measurement.Linear.mm] - 6 > -0.0001
                && latticeGirderProperties.Diagonal[SellaVia.Measurement.Linear.mm] - 8 > -0.0001
                && latticeGirderProperties.Height[SellaVia.Measurement.Linear.mm] -180 > -0.0001
                )
                return true;
            // Case 3 requires top chord 16, bottom chord at least 6, diagonal 9 and height at
            // least 180.
            if (
                Math.Abs(latticeGirderProperties.TopChord[SellaVia.Measurement.Linear.mm] - 16) < 0.0001
                && latticeGirderProperties.BottomChord[SellaVia.Measurement.Linear.mm] - 6 > -0.0001
                && Math.Abs(latticeGirderProperties.Diagonal[SellaVia.Measurement.Linear.mm] - 9) < 0.0001
                && latticeGirderProperties.Height[SellaVia.Measurement.Linear.mm] - 180 > -0.0001
                )
                return true;
            return false;
        }
    }
}
