/*
 * Contract for refreshing the states of a given tree-view item view model.
 */
using ProFi.PartsList.ViewModel;

namespace ProFi.PartsList.Interfaces
{
	internal interface IItemStateManager
	{
		void RefreshItemStates(TreeViewItemViewModel item);
	}
}
