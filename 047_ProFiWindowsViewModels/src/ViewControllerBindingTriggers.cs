/*
 * Groups binding nodes by model property name and hooks itself into a view controller as a view. A
 * model change reported under a name forces every node registered for that name to refresh its
 * target.
 */
using FentaVan.Bindings;
using FentaVan.Extensions;
using SellaVia.Common;
using System.Collections.Generic;
using System.ComponentModel;

namespace ProFi.Windows.ViewModels
{
    internal sealed class ViewControllerBindingTriggers : Dictionary<string, List<IBindingNode>>, SellaVia.Common.IView
    {
        #region Fields

        private IViewController m_viewController;

        #endregion Fields

        /// <summary>
        /// Konstruktor
        /// </summary>
        public ViewControllerBindingTriggers()
        {
        }

        #region Properties

        public IViewController ViewController
        {
            get
            {
                return m_viewController;
            }
            set
            {
                // Detaches from the previous controller before attaching to the new one; a null on
                // either side is skipped.
                if (m_viewController != value)
                {
                    if (m_viewController != null)
                    {
                        m_viewController.Detach(this);
                    }

                    m_viewController = value;

                    if (m_viewController != null)
                    {
                        m_viewController.Attach(this);
                    }
                }
            }
        }

        #endregion Properties

        #region Methods

        public void ModelPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // Names with no registered nodes are ignored.
            if (this.ContainsKey(e.PropertyName))
            {
                this[e.PropertyName].ForEach(n => n.ForceTargetUpdate());
            }
        }

        public void Add(string propertyName, IBindingNode node)
        {
            node.ThrowIfNull<IBindingNode>("node");
            // The list for a name is created on first use, and a node added twice is refreshed
            // twice.
            if (!this.ContainsKey(propertyName))
            {
                base.Add(propertyName, new List<IBindingNode>());
            }
            this[propertyName].Add(node);
        }

        #endregion Methods
    }
}
