/*
 * Provides commands that add to, remove from, insert into or clear an IElementCollection assigned
 * through Source. The base class bridges the typed AbstractCommand to WPF's ICommand by casting
 * parameters to T and wiring CanExecuteChanged to CommandManager.RequerySuggested, so WPF
 * requeries availability itself.
 */
using System;
using System.Windows.Input;
using SellaVia.Common;
using BrariTor.Project;

namespace BrariTor.Commands
{
    public abstract class
        AbstractElementCollectionCommand<T> : AbstractCommand<T>,
            System.Windows.Input.ICommand
    {
        private IElementCollection<T> m_source;

        public AbstractElementCollectionCommand()
        {
        }

        /// <summary>
        /// Assigning a different instance notifies through the base class; reassigning the same
        /// reference does nothing.
        /// </summary>
        public IElementCollection<T> Source { get { return m_source; } set { if (!ReferenceEquals(m_source, value)) { m_source = value; base.fireCanExecuteChanged(); } } }

        event EventHandler System.Windows.Input.ICommand.CanExecuteChanged { add { CommandManager.RequerySuggested += value; } remove { CommandManager.RequerySuggested -= value; } }

        /// <summary>
        /// The cast throws for a parameter that is not a T.
        /// </summary>
        bool System.Windows.Input.ICommand.CanExecute(object parameter) => CanExecute((T)parameter);

        void System.Windows.Input.ICommand.Execute(object parameter) => Execute((T)parameter);
    }

    public class AddElementCollectionCommand<T> : AbstractElementCollectionCommand<T>
    {
        public override bool CanExecute(T parameter) => Source != null;

        public override void Execute(T parameter) => Source.AddNew();
    }

    public class RemoveElementCollectionCommand<T> : AbstractElementCollectionCommand<T>
    {
        public override bool CanExecute(T parameter) => Source != null && parameter != null;

        public override void Execute(T parameter) => Source.Remove(parameter);
    }

    public class InsertElementCollectionCommand<T> : AbstractElementCollectionCommand<T>
    {
        public override bool CanExecute(T parameter) => Source != null && parameter != null;

        /// <summary>
        /// Inserts directly after the parameter, so a parameter at index 2 yields a new element at
        /// index 3.
        /// </summary>
        public override void Execute(T parameter) => Source.InsertNew(Source.IndexOf(parameter) + 1);
    }

    public class ClearElementCollectionCommand<T> : AbstractElementCollectionCommand<T>
    {
        public override bool CanExecute(T parameter) => Source != null;

        public override void Execute(T parameter) => Source.Clear();
    }
}
