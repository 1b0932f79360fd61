/*
 * Backs the template dialog with three commands and read-only German UI texts for binding. One
 * command closes the dialog. Another saves the current inputs to a fixed template file in the user
 * data folder through the view controller's save command. The third deletes that file after a
 * confirmation prompt and is enabled only while the file exists.
 */
using System;
using System.IO;

using FentaVan.WPF.Controls;
using BrariTor;
using BrariTor.Services;

namespace BrariTor.Windows.ViewModels.Template
{
   public class TemplateViewModel
   {
      public TemplateViewModel()
      {
         Close_Command = new DelegateCommand(Close_Execute);
         TemplateSave_Command = new DelegateCommand(TemplateSave_Execute);
         TemplateDelete_Command = new DelegateCommand(TemplateDelete_Execute, TemplateDelete_CanExecute);
         

      }

      
      public string Title => "Vorlage";

      public string TemplateSaveText_Description => "Wenn Sie die aktuellen Eingaben als Vorlage für den Programmstart verwenden möchten, "
                                                + "klicken Sie bitte auf die nachstehende Taste.";
      public string TemplateSaveButton_Description => "Als Vorlage speichern";
      
      public string TemplateDeleteText_Description => "Wenn Sie die aktuellen Vorlage löschen möchten, klicken Sie bitte auf die nachstehende Taste.";
      public string TemplateDeleteButton_Description => "aktuelle Vorlage löschen";

      public string CloseButton_Description => "Schließen";
      
      
      public DelegateCommand Close_Command { get; private set; }
      public DelegateCommand TemplateSave_Command { get; private set; }
      public DelegateCommand TemplateDelete_Command { get; private set; }
      
      /// <summary>
      /// Recomputed on each access from ProgramProperties.UserDataPath; saving, deleting and the
      /// delete availability check all use this one path.
      /// </summary>
      private string TemplateFilename => Path.Combine(ProgramProperties.UserDataPath, "Template.BrariTor");
      
      #region --- Methods ---
      public void Close_Execute(object parameter)
      {
         // Only a Window parameter is handled; setting DialogResult closes it, which WPF allows
         // only for windows opened with ShowDialog.
         if (parameter is System.Windows.Window window)
         {
            window.DialogResult = true;
         }
      }

      public void TemplateSave_Execute(object parameter)
      {
         var command = ServiceManager.Services.GetService<IViewController>().SaveModelCommand;
         var templateFilename = TemplateFilename;
         // The save runs only if the controller's command accepts the path; otherwise nothing
         // happens and no message appears.
         if (command.CanExecute(TemplateFilename))
         {
            try
            {
               command.Execute(templateFilename);
               System.Windows.MessageBox.Show("Die aktuellen Eingaben wurden als Vorlage gespeichert.", "Speichern", 
                  System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Asterisk);
            }
            catch (Exception e)
            {
               // A failing save is only written to standard error, and the success message is
               // skipped because it follows Execute.
               Console.Error.WriteLine(e);
            }
         }
      }

      public void TemplateDelete_Execute(object parameter)
      {
         // The default result is No, so the file is deleted only on an explicit Yes.
         if (System.Windows.MessageBox.Show("Möchten Sie die aktuelle Vorlage wirklich löschen?", "Löschen", 
                                            System.Windows.MessageBoxButton.YesNo, 
                                            System.Windows.MessageBoxImage.Question, 
                                            System.Windows.MessageBoxResult.No) == System.Windows.MessageBoxResult.Yes)
         {
            File.Delete(TemplateFilename);
         }
      }

      /// <summary>
      /// Checks the file system each time the command's availability is queried.
      /// </summary>
      public bool TemplateDelete_CanExecute(object parameter) => File.Exists(TemplateFilename);

      #endregion
   }
}
