/*
 * Builds a check-box tree of the project structure from the data element service's root and keeps
 * the parts-list service's Positions equal to the checked positions. Components become nodes whose
 * children are built recursively. Positions become leaves whose initial check state comes from the
 * constructor parameter. When an item changes, RefreshItemStates pushes its state down to all
 * descendants, recomputes each ancestor, and then rebuilds Positions once.
 */
using SellaVia.Data;
using SellaVia.Measurement;
using ProFi.Contracts;
using ProFi.PartsList.Interfaces;
using ProFi.PartsList.Services;
using ProFi.PartsList.ViewModel;
using ProFi.Project;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;

namespace ProFi.PartsList.ViewModel
{
    class TreeViewViewModel : IItemStateManager
    {

        #region Members

        private TreeViewItemViewModel posNode;
        private StructureData data;
        /// <summary>
        /// Set from the constructor parameter; any parameter that is not a List&lt;DataElement&gt;
        /// leaves it null.
        /// </summary>
        private  List<DataElement> checkedElements;
        private ObservableCollection<TreeViewItemViewModel> items = new ObservableCollection<TreeViewItemViewModel>();
        /// <summary>
        /// Cleared while states propagate, so calls that arrive during propagation return without
        /// doing anything.
        /// </summary>
        private bool isUnLock = true;

        #endregion


        #region Properties


        public string SelectAll_Description
        {
            get { return ProFi.PartsList.Ressources.TreeViewRessource.SelectAll; }
        }

        public string SelectNone_Description
        {
            get { return ProFi.PartsList.Ressources.TreeViewRessource.SelectNone; }
        }

        public ObservableCollection<TreeViewItemViewModel> Items
        {
            get { return items; }
        }

        #endregion

        #region Construction

        public TreeViewViewModel(object parameter)
        {

            data = ApplicationServices.getSingletonService<IDataElementService>().Root;
            checkedElements = parameter as List<DataElement>;
            CreateNewCollection();
            
        }
        #endregion

        /// <summary>
        /// Clears and refills the same collection object while items is null. When data is null,
        /// the tree stays empty and posNode stays unset.
        /// </summary>
        private void CreateNewCollection()
        {
            ObservableCollection<TreeViewItemViewModel> oldCollection = items;
            items = null;
            oldCollection.Clear();

            if(data != null)
            {
                posNode = new TreeViewItemViewModel(this,null,null, ProFi.PartsList.Ressources.TreeViewRessource.Positions, 0, 0, true);
               
                oldCollection.Add(posNode);
                foreach(StructureElement child in data.RootComponent.List)
                    AddDataTreeNode(posNode, child);
            }            

            items = oldCollection;
            SetPositions();
        }

        private TreeViewItemViewModel AddDataTreeNode(TreeViewItemViewModel parentNode, StructureElement newElement)
        {
            TreeViewItemViewModel newTreeNode = null;

            if(newElement is StructureComponent)
            {
                newTreeNode = new TreeViewItemViewModel(this, parentNode,newElement, newElement.Text, 1, 2, true);
                parentNode.Items.Add(newTreeNode);

                // Only the node for the data's currently selected element is marked selected.
                newTreeNode.IsSelected = data.SelectedElement != null && newElement == data.SelectedElement;

                foreach(StructureElement child in (newElement as StructureComponent).List)
                {
                    AddDataTreeNode(newTreeNode, child);
                }
            }
            else if (newElement is StructurePosition)
            {
                int r = 3;
                int s = 4;
                // A position starts checked when no list was given, the list is empty, or the list
                // contains it.
                bool selected = checkedElements == null || checkedElements.Count == 0 || checkedElements.Contains(newElement);
                newTreeNode = new TreeViewItemViewModel(this, parentNode, newElement,newElement.Text, r, s,selected);
                parentNode.Items.Add(newTreeNode);
                newTreeNode.IsSelected = data.SelectedElement != null && newElement == data.SelectedElement;
            }

            return newTreeNode;
        }

        #region singleTreeViewNodeChecking

        /// <summary>
        /// The order matters: descendants take the item's state before ancestors are compared with
        /// their children, and Positions is rebuilt after both.
        /// </summary>
        public void RefreshItemStates(TreeViewItemViewModel item)
        {
            if (isUnLock)
            {
                isUnLock = false;
                SetChildItemsStates(item);
                SetParentItemsStates(item);
                isUnLock = true;
                SetPositions();
            }

        }

        /// <summary>
        /// The checked positions of the tree, in tree order, are the positions of the parts list.
        /// </summary>
        private void SetPositions()
        {
            var listService = ApplicationServices.GetInstance().GetService(typeof(IPartsListManager)) as PartsListService;
            // Nothing is rebuilt when the manager service is not a PartsListService or the tree
            // has no root node.
            if (listService == null || posNode == null)
                return;
            listService.Positions.Clear();
            AddCheckedPositions(posNode, listService.Positions);
        }

        /// <summary>
        /// Takes only nodes whose IsChecked is exactly true and whose element is an IPosition, so a
        /// partly checked component adds nothing itself. It still descends into every child,
        /// because an unchecked or partly checked component can hold checked positions.
        /// </summary>
        private void AddCheckedPositions(TreeViewItemViewModel node, List<IPosition> positions)
        {
            if (node.IsChecked == true && node.Element is IPosition)
                positions.Add((IPosition)node.Element);
            foreach (TreeViewItemViewModel child in node.Items)
                AddCheckedPositions(child, positions);
        }
        /// <summary>
        /// Example: if the item is checked and a sibling is not, the parent becomes null (partly
        /// checked); if all siblings match, the parent takes the item's state. This repeats for
        /// each ancestor up to the root.
        /// </summary>
        private void SetParentItemsStates(TreeViewItemViewModel item)
        {
            if (item.Parent != null)
            {
                bool areDifferent = false;
                for (int i = 0; i < item.Parent.Items.Count; ++i)
                {
                    if (item.Parent.Items[i].IsChecked != item.IsChecked)
                    {
                        areDifferent = true;
                        break;
                    }
                }
                if (areDifferent)
                {
                    item.Parent.IsChecked = null;
                }
                else
                {
                    item.Parent.IsChecked = item.IsChecked;
                }

                SetParentItemsStates(item.Parent);
            }
        }

        private void SetChildItemsStates(TreeViewItemViewModel item)
        {
            foreach (TreeViewItemViewModel child in item.Items)
            {
                child.IsChecked = item.IsChecked;
                SetChildItemsStates(child);
            }
        }

        #endregion
        # region allTreeViewNodesChecking

        /// <summary>
        /// Sets only the root's IsChecked; posNode exists only when the data root was present.
        /// </summary>
        public void SelectAll()
        {
            posNode.IsChecked = true;
        }

        public void SelectNone()
        {
            posNode.IsChecked = false;
        }

        #endregion
    }
}
