using System;
using System.ComponentModel;

namespace FentaVan.IO
{
    /// <summary>
    /// Opens and saves one document under a file name, asking for the name in file dialogs and
    /// for unsaved changes before they would be lost. Raises "FileName", "IsFileLoad" and
    /// "FileWasSavedAs".
    /// </summary>
    public interface ILoadSaveService : INotifyPropertyChanged
    {
        string FileName { get; set; }

        string OpenFileDialogFilter { set; }

        string SaveFileDialogFilter { set; }

        /// <summary>Runs before the question on unsaved changes; false stops it.</summary>
        Func<bool> SecurityQuestionPreCheckDelegate { set; }

        void Load();

        void Load(string file);

        void Save();

        void SaveAs();

        /// <summary>True when the current document may be left: saved, unchanged or given up.</summary>
        bool SecurityQuestion();
    }
}
