/*
 * Shows the current position's openings as a list of row view models and edits that list through
 * two commands. Openings is a snapshot: after each insert or remove, Refresh rebuilds it from the
 * position's opening list. The constructor does not call Refresh, so the collection stays empty
 * until Refresh is first called.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows.Input;
using FentaVan.Extensions;
using FentaVan.WPF.Controls;
using ProFi.Project;

namespace ProFi.Windows.ViewModels.Parameter
{
    /// <summary>
    /// The openings dialog: the openings of the current position, one inserted after the selected one or
    /// the selected one removed.
    /// </summary>
    public class OpeningsDetailInput : AbstractBindableViewModel
    {
        private readonly PositionProvider m_positionProvider;

        public OpeningsDetailInput(IServiceProvider serviceProvider)
        {
            // The position provider is resolved once here, but the opening list is looked up on
            // each use, so a model later placed on the same provider is picked up.
            m_positionProvider = serviceProvider.ThrowIfNull(nameof(serviceProvider)).GetService<PositionProvider>();
            Openings = new ObservableCollection<OpeningViewModel>();
            // A command parameter that is not an OpeningViewModel arrives as null: insert then
            // appends at the end, and remove does nothing.
            InsertOpening = new DelegateCommand(p => insert(p as OpeningViewModel));
            RemoveOpening = new DelegateCommand(p => remove(p as OpeningViewModel));
        }

        public string Header => Properties.Resources.RecessInTheAreaOfPunchingShearReinforcement;

        public ObservableCollection<OpeningViewModel> Openings { get; }

        public ICommand InsertOpening { get; }

        public ICommand RemoveOpening { get; }

        /// <summary>
        /// Null when there is no position provider or it has no model.
        /// </summary>
        private OpeningList List => m_positionProvider?.Model?.Geometry.OpeningsList;

        /// <summary>
        /// Reads the position's openings again.
        /// </summary>
        public void Refresh()
        {
            // Every existing row object is dropped and a new one is created for each opening, in
            // list order.
            Openings.Clear();
            var list = List;
            if (list == null)
                return;
            for (int i = 0; i < list.Count; i++)
                Openings.Add(new OpeningViewModel(list[i]));
        }

        private void insert(OpeningViewModel selected)
        {
            var list = List;
            if (list == null)
                return;
            // With no selection the new opening goes to the end; otherwise it goes right after the
            // selected one. For example, a selection at index 1 inserts at index 2.
            var index = selected == null ? list.Count : list.IndexOf(selected.Opening) + 1;
            list.Insert(index, new Opening());
            Refresh();
        }

        private void remove(OpeningViewModel selected)
        {
            if (selected == null || List == null)
                return;
            List.Remove(selected.Opening);
            Refresh();
        }
    }
}
