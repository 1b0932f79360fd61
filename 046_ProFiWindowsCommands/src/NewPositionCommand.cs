/*
 * Adds a new position by calling CopyDataElement on the data element service taken from the
 * command parameter. The command is disabled in parts-list start mode and holds no provider of its
 * own.
 */
using System;
using System.Windows.Input;
using FentaVan.Extensions;
using SellaVia.Common;
using ProFi.Contracts;
using ProFi.Project;
using ProFi.Windows.ViewModels;

namespace ProFi.Windows.Commands
{
    public class NewPositionCommand : AbstractCommand<IServiceProvider>
    {
        public NewPositionCommand()
        {
            CommandManager.RequerySuggested += OnRequerySuggested;
        }

        public override bool CanExecute(IServiceProvider parameter)
        {
            return parameter != null &&
                parameter.GetService<IDataElementService>() != null &&
                HdbData.StartProgramMode != EnumDictionary.ProgramMode.PartsList;
        }

        /// <summary>
        /// Relies on CanExecute having passed: a null parameter or a missing service would throw
        /// here.
        /// </summary>
        public override void Execute(IServiceProvider parameter)
        {
            parameter.GetService<IDataElementService>().CopyDataElement();
        }

        void OnRequerySuggested(object sender, EventArgs e)
        {
            fireCanExecuteChanged();
        }
    }
}
