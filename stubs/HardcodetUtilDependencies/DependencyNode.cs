// Stands in for the Hardcodet lambda-dependencies library (no registry serves it); written from the suite's callers.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq.Expressions;
using System.Reflection;

namespace Hardcodet.Util.Dependencies
{
    /// <summary>
    /// One link of a member chain such as () => a.B.C: the root holds the start object, every further
    /// node the value read through ParentMember from its parent's value.
    /// </summary>
    public class DependencyNode<T>
    {
        private readonly Action<DependencyNode<T>> m_changed;
        private INotifyPropertyChanged m_hooked;
        private PropertyChangedEventHandler m_handler;

        internal DependencyNode(Expression nodeExpression, MemberInfo parentMember, DependencyNode<T> parentNode, Action<DependencyNode<T>> changed)
        {
            NodeExpression = nodeExpression;
            ParentMember = parentMember;
            ParentNode = parentNode;
            m_changed = changed;
        }

        public Expression NodeExpression { get; }
        public MemberInfo ParentMember { get; }
        public DependencyNode<T> ParentNode { get; }
        public DependencyNode<T> ChildNode { get; internal set; }
        public object NodeValue { get; internal set; }
        public DependencyNode<T> LeafNode => ChildNode == null ? this : ChildNode.LeafNode;

        /// <summary>True if an object before the leaf member is null, so the leaf can be neither read nor written.</summary>
        public bool IsChainBroken => ChildNode != null && (NodeValue == null || ChildNode.IsChainBroken);

        /// <summary>Re-reads this node and the ones after it; live chains follow the new objects.</summary>
        internal void Refresh()
        {
            if (ParentNode != null)
                NodeValue = ParentNode.NodeValue == null ? null : ParentMember is FieldInfo f ? f.GetValue(ParentNode.NodeValue) : ((PropertyInfo)ParentMember).GetValue(ParentNode.NodeValue);
            if (m_changed != null && ChildNode != null && !ReferenceEquals(m_hooked, NodeValue))
            {
                Unhook();
                m_hooked = NodeValue as INotifyPropertyChanged;
                if (m_hooked != null)
                    m_hooked.PropertyChanged += m_handler = Listen(new WeakReference<DependencyNode<T>>(this));
            }
            ChildNode?.Refresh();
        }

        internal void Dispose()
        {
            Unhook();
            ChildNode?.Dispose();
        }

        private void Unhook()
        {
            if (m_hooked != null) m_hooked.PropertyChanged -= m_handler;
            m_hooked = null;
        }

        // The source holds only a weak reference, so a binding that nobody keeps can be collected.
        private static PropertyChangedEventHandler Listen(WeakReference<DependencyNode<T>> node)
        {
            PropertyChangedEventHandler handler = null;
            handler = (sender, e) =>
            {
                if (!node.TryGetTarget(out var n)) ((INotifyPropertyChanged)sender).PropertyChanged -= handler;
                else if (string.IsNullOrEmpty(e.PropertyName) || e.PropertyName == n.ChildNode.ParentMember.Name)
                {
                    n.ChildNode.Refresh();
                    n.m_changed(n.ChildNode);
                }
            };
            return handler;
        }
    }

    public static class DependencyBuilder
    {
        public static DependencyNode<T> CreateDependency<T>(Expression<Func<T>> expression) => Create(expression, null);

        internal static DependencyNode<T> Create<T>(Expression<Func<T>> expression, Action<DependencyNode<T>> changed)
        {
            var members = new Stack<MemberExpression>();
            var e = Strip(expression.Body);
            for (; e is MemberExpression m && m.Expression != null; e = Strip(m.Expression))
                members.Push(m);
            // The start is a constant (closure or this) or anything else, which is read once.
            var root = new DependencyNode<T>(e, null, null, changed) { NodeValue = e is ConstantExpression c ? c.Value : Expression.Lambda(e).Compile().DynamicInvoke() };
            for (var node = root; members.Count > 0;)
            {
                var m = members.Pop();
                node = node.ChildNode = new DependencyNode<T>(m, m.Member, node, changed);
            }
            root.Refresh();
            return root;
        }

        private static Expression Strip(Expression e)
        {
            while (e.NodeType == ExpressionType.Convert || e.NodeType == ExpressionType.ConvertChecked || e.NodeType == ExpressionType.TypeAs)
                e = ((UnaryExpression)e).Operand;
            return e;
        }
    }
}
