using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using SellaVia.Data;

namespace SellaVia.WPF.Controlls
{
    /// <summary>
    /// The tree of the project's components and positions: the selected node is the data's selected element;
    /// the toolbar deletes the selected position after the security question.
    /// </summary>
    public class ProjectExplorer : UserControl
    {
        public static readonly DependencyProperty DeleteSecurityMessageProperty = DependencyProperty.Register(
            nameof(DeleteSecurityMessage), typeof(string), typeof(ProjectExplorer), new PropertyMetadata(string.Empty));

        private readonly StructureData m_root;
        private readonly TreeView m_tree = new TreeView();
        private readonly ToolBarTray m_toolBarTray = new ToolBarTray();
        private readonly TreeViewItem m_projectNode = new TreeViewItem();
        private bool m_filling;

        public ProjectExplorer(StructureData root)
        {
            m_root = root;
            var delete = new Button { Content = "X", ToolTip = "Delete" };
            delete.Click += (s, e) => deleteSelected();
            var toolBar = new ToolBar();
            toolBar.Items.Add(delete);
            m_toolBarTray.ToolBars.Add(toolBar);

            var panel = new DockPanel();
            DockPanel.SetDock(m_toolBarTray, Dock.Top);
            panel.Children.Add(m_toolBarTray);
            panel.Children.Add(m_tree);
            Content = panel;

            m_tree.SelectedItemChanged += (s, e) =>
            {
                if (!m_filling && (e.NewValue as TreeViewItem)?.Tag is DataElement element)
                    m_root.SelectedElement = element;
            };
            m_root.SelectedElementChanged += (s, e) => Refresh();
            Refresh();
        }

        public string DeleteSecurityMessage
        {
            get => (string)GetValue(DeleteSecurityMessageProperty);
            set => SetValue(DeleteSecurityMessageProperty, value);
        }

        public bool CheckboxesAreAllowedForTheItems { get; set; }

        public Brush ToolBarTrayBackground
        {
            get => m_toolBarTray.Background;
            set => m_toolBarTray.Background = value;
        }

        public Visibility ProjectNodeVisibility
        {
            get => m_projectNode.Visibility;
            set => m_projectNode.Visibility = value;
        }

        public ILanguageChangeCommand LanguageChangeCommand { get; set; }

        /// <summary>Builds the tree again from the data, with the selected element selected.</summary>
        public void Refresh()
        {
            m_filling = true;
            m_tree.Items.Clear();
            m_projectNode.Items.Clear();
            m_projectNode.Header = m_root.Project?.Text;
            m_projectNode.Tag = m_root.Project;
            m_tree.Items.Add(m_projectNode);
            foreach (var element in m_root.RootComponent.List)
                m_tree.Items.Add(createNode(element));
            m_filling = false;
        }

        public void SetSelectedNode_Project()
        {
            m_projectNode.IsSelected = true;
        }

        public void SetSelectedNode_Position()
        {
            var node = find(m_tree.Items.OfType<TreeViewItem>(), m_root.SelectedElement);
            if (node != null)
                node.IsSelected = true;
        }

        private TreeViewItem createNode(StructureElement element)
        {
            var node = new TreeViewItem { Header = element.Text, Tag = element, IsExpanded = true };
            if (element is StructureComponent component)
                foreach (var child in component.List)
                    node.Items.Add(createNode(child));
            if (ReferenceEquals(element, m_root.SelectedElement))
                node.IsSelected = true;
            return node;
        }

        private static TreeViewItem find(System.Collections.Generic.IEnumerable<TreeViewItem> nodes, DataElement element)
        {
            foreach (var node in nodes)
            {
                if (ReferenceEquals(node.Tag, element))
                    return node;
                var found = find(node.Items.OfType<TreeViewItem>(), element);
                if (found != null)
                    return found;
            }
            return null;
        }

        private void deleteSelected()
        {
            if (!(m_root.SelectedElement is StructurePosition position))
                return;
            if (MessageBox.Show(DeleteSecurityMessage, position.Text, MessageBoxButton.YesNo, MessageBoxImage.Question) != MessageBoxResult.Yes)
                return;
            remove(m_root.RootComponent, position);
            m_root.SetCurrentComponentToRoot();
            m_root.SelectedElement = m_root.RootComponent.List.FirstOrDefault();
            Refresh();
        }

        private static bool remove(StructureComponent component, StructureElement element)
        {
            if (component.List.Remove(element))
                return true;
            return component.List.OfType<StructureComponent>().Any(c => remove(c, element));
        }
    }
}
