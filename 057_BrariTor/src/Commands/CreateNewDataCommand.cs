using System;
using System.IO;
using BrariTor.Project;
using BrariTor.Services;

namespace BrariTor.Commands
{
    /// <summary>
    /// Starts a new document: from Template.BrariTor in the user data folder when it exists and
    /// loads, otherwise with one new position "1". Generic because C# cannot override the members
    /// of AbstractCommand&lt;object&gt;, whose private ICommand members have the same signature.
    /// </summary>
    class CreateNewDataCommand<T> : AbstractServiceProviderCommand<T>
    {
        public override bool CanExecute(T parameter)
        {
            return Services != null && Services.GetService<IDataElementService>() != null && Services.GetService<IViewController>() != null;
        }

        public override void Execute(T parameter)
        {
            if (!CanExecute(parameter))
            {
                throw new InvalidOperationException();
            }

            var templateFileName = Path.Combine(ProgramProperties.UserDataPath, "Template.BrariTor");
            var loadCommand = Services.GetService<IViewController>().LoadModelCommand;
            if (File.Exists(templateFileName) && loadCommand.CanExecute(templateFileName))
            {
                try
                {
                    loadCommand.Execute(templateFileName);
                    return;
                }
                catch (Exception ex)
                {
                    // An unreadable template falls back to an empty document.
                    Console.Error.WriteLine(ex.Message);
                }
            }

            var dataElementService = Services.GetService<IDataElementService>();
            var root = dataElementService.Root;
            root.Clear();
            dataElementService.Add(new Position { Name = "1" });
            // As after loading a file, the views hear the model from now on and are told of the
            // new document's position once, which the position provider then serves.
            var viewController = Services.GetService<IViewController>();
            viewController.Enabled = true;
            viewController.Refresh();
            root.Changed = false;
            LoadFileCommand.Baseline(Services);
        }
    }

    class CreateNewDataCommand : CreateNewDataCommand<object>
    {
    }
}
