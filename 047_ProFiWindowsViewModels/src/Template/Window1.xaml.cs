/*
 * View model for a template dialog that saves the current model as a template file in the user
 * data folder, deletes that file after confirmation, and closes the dialog. The three actions are
 * DelegateCommands created in the constructor, and the delete command is enabled only while the
 * file exists. Labels come from resources, while the message box texts are written inline.
 */
using System;
using System.Windows;
using FentaVan.WPF.Controls;
using ProFi.Contracts;
using ProFi.Project;

namespace ProFi.Windows.ViewModels.Template
{
    public class TemplateViewModel
    {
        public TemplateViewModel() 
        {
            #region Commands
            // Only the delete command is given a CanExecute check.
            Close_Command = new DelegateCommand(Close_Execute);
            TemplateSave_Command = new DelegateCommand(TemplateSave_Execute);
            TemplateDelete_Command = new DelegateCommand(TemplateDelete_Execute, TemplateDelete_CanExecute);        
            #endregion
        }
            #region Properties
        public string Title => Properties.Resources.Template;
        public string TemplateSaveText_Description => Properties.Resources.IfYouWantToUseCurrentSettingsAsTemplate;

        public string TemplateSaveButton_Description => Properties.Resources.SaveAsTemplate;
        public string TemplateDeleteText_Description => Properties.Resources.IfYouWantToDeleteTheCurrentTemplate;
        public string TemplateDeleteButton_Description => Properties.Resources.DeleteTheCurrentTemplate;
        public string CloseButton_Description => Ressource.GeneralRessource.Close;
        #endregion

        #region Commands
        public DelegateCommand Close_Command { get; private set; }
        public DelegateCommand TemplateSave_Command { get; private set; }
        public DelegateCommand TemplateDelete_Command { get; private set; }
        #endregion

        #region Methods
        /// <summary>
        /// Expects the window as the command parameter. Setting DialogResult on a modal WPF window
        /// closes it, and any other parameter is ignored.
        /// </summary>
        public void Close_Execute(object parameter)
        {
            if (parameter is Window window)
            {
                window.DialogResult = true;
            }
        }
        /// <summary>
        /// A fixed file name, so there is a single template per user data folder.
        /// </summary>
        private string TemplateFilename => System.IO.Path.Combine(ProgramProperties.UserDataPath, "Template.ProFi");

        public void TemplateSave_Execute(object parameter)
        {
            // Saves by running the view controller's save command with the template path as its
            // parameter instead of writing the file here.
            var saveCommandPreset = ApplicationServices.GetInstance().GetService<IViewController>().SaveModelCommand;
            var filename = TemplateFilename;

            // If CanExecute refuses the path, nothing happens and no message is shown.
            if (saveCommandPreset.CanExecute(filename))
            {
                try
                {
                    saveCommandPreset.Execute(filename);
                    System.Windows.MessageBox.Show("Die aktuellen Eingaben wurden als Vorlage gespeichert.", "Speichern", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Information);
                }
                catch (Exception ex)
                {
                    // Failures are only written to standard error; the user sees no message.
                    System.Console.Error.WriteLine(ex);
                }
            }
        }
        public void TemplateDelete_Execute(object parameter)
        {
            var message = "Möchten Sie die aktuelle Vorlage wirklich löschen?";

            // No is the default button, so pressing Enter keeps the file.
            if (System.Windows.MessageBox.Show(message, "Löschen", System.Windows.MessageBoxButton.YesNo, System.Windows.MessageBoxImage.Question, System.Windows.MessageBoxResult.No) == System.Windows.MessageBoxResult.Yes)
            {
                System.IO.File.Delete(TemplateFilename);
            }
        }

        /// <summary>
        /// The delete command is enabled only while the template file exists on disk.
        /// </summary>
        public bool TemplateDelete_CanExecute(object parameter)
        {
            return System.IO.File.Exists(TemplateFilename);
        }
        #endregion
    }
}
