/*
 * Runs the load and save steps for one ILoadSaveDocument. It keeps the current file name, which
 * the document's LoadFile and SaveFile read from the service, so the name is set before those
 * calls. Load and Load(string) first call SecurityQuestion, which may ask the user and save. Save
 * falls back to SaveAs when no name is set. A failed load or save-as puts the earlier name back;
 * success raises IsFileLoad or FileWasSavedAs, and every real change of the name raises FileName.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Windows;
using Microsoft.Win32;

namespace FentaVan.IO
{
    internal sealed class LoadSaveService : ILoadSaveService
    {
        private readonly ILoadSaveDocument m_document;
        private string m_fileName = string.Empty;

        public LoadSaveService(ILoadSaveDocument document)
        {
            m_document = document ?? throw new ArgumentNullException(nameof(document));
        }

        public event PropertyChangedEventHandler PropertyChanged;

        public string FileName
        {
            get { return m_fileName; }
            set
            {
                // Null is stored as empty, so the IsNullOrEmpty check in Save and Path.GetFileName
                // always get a string, and assigning null to an empty name raises no event.
                value = value ?? string.Empty;
                if (m_fileName != value)
                {
                    m_fileName = value;
                    OnPropertyChanged("FileName");
                }
            }
        }

        public string OpenFileDialogFilter { private get; set; } = "*.*|*.*";

        public string SaveFileDialogFilter { private get; set; } = "*.*|*.*";

        public Func<bool> SecurityQuestionPreCheckDelegate { private get; set; }

        public void Load()
        {
            if (!SecurityQuestion())
                return;
            var dialog = new OpenFileDialog { Filter = OpenFileDialogFilter, CheckFileExists = true };
            if (dialog.ShowDialog() == true)
                LoadFile(dialog.FileName);
        }

        public void Load(string file)
        {
            if (SecurityQuestion())
                LoadFile(file);
        }

        public void Save()
        {
            if (string.IsNullOrEmpty(FileName))
                SaveAs();
            else
                m_document.SaveFile();
        }

        public void SaveAs()
        {
            var dialog = new SaveFileDialog { Filter = SaveFileDialogFilter, FileName = Path.GetFileName(FileName) };
            if (dialog.ShowDialog() != true)
                return;
            var oldName = FileName;
            // The name must be set before SaveFile because the document takes it from the service;
            // if saving fails, the old name is restored, which raises FileName a second time.
            FileName = dialog.FileName;
            if (m_document.SaveFile())
                OnPropertyChanged("FileWasSavedAs");
            else
                FileName = oldName;
        }

        public bool SecurityQuestion()
        {
            var preCheck = SecurityQuestionPreCheckDelegate;
            if (preCheck != null && !preCheck())
                return false;
            if (!m_document.DataChanged())
                return true;

            switch (MessageBox.Show("Die Daten wurden geändert. Sollen die Änderungen gespeichert werden?", Path.GetFileName(FileName),
                MessageBoxButton.YesNoCancel, MessageBoxImage.Question))
            {
                case MessageBoxResult.Yes:
                    Save();
                    // Answering Yes may open SaveAs, and the user can cancel it or the save can
                    // fail; the data is then still changed, so the caller is told not to go on.
                    return !m_document.DataChanged();
                case MessageBoxResult.No:
                    return true;
                default:
                    return false;
            }
        }

        private void LoadFile(string file)
        {
            var oldName = FileName;
            FileName = file;
            if (m_document.LoadFile())
                OnPropertyChanged("IsFileLoad");
            else
                FileName = oldName;
        }

        private void OnPropertyChanged(string name)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
        }
    }
}
