// Stands in for the Hardcodet lambda-dependencies library (no registry serves it); written from the suite's callers.
using System;
using System.Linq.Expressions;
using System.Reflection;

namespace Hardcodet.Util.Dependencies
{
    /// <summary>
    /// Keeps the target member of a lambda in step with the source member chain; the caller holds the
    /// binding (sources keep it only weakly) and disposes it to stop.
    /// </summary>
    public abstract class LambdaBinding : IDisposable
    {
        public abstract void Dispose();

        public static LambdaBinding BindOneWay<T>(Expression<Func<T>> source, Expression<Func<T>> target)
            => new LambdaBinding<T, T>(source, target, null, null, default, false);

        public static LambdaBinding BindOneWay<S, T>(Expression<Func<S>> source, Expression<Func<T>> target, Func<S, T> forwardConverter)
            => new LambdaBinding<S, T>(source, target, forwardConverter, null, default, false);

        public static LambdaBinding BindOneWay<S, T>(Expression<Func<S>> source, Expression<Func<T>> target, Func<S, T> forwardConverter, T defaultValue)
            => new LambdaBinding<S, T>(source, target, forwardConverter, null, defaultValue, false);

        public static LambdaBinding BindTwoWay<S, T>(Expression<Func<S>> source, Expression<Func<T>> target, Func<S, T> forwardConverter, Func<T, S> reverseConverter)
            => new LambdaBinding<S, T>(source, target, forwardConverter, reverseConverter, default, true);

        public static LambdaBinding BindTwoWay<S, T>(Expression<Func<S>> source, Expression<Func<T>> target, Func<S, T> forwardConverter, Func<T, S> reverseConverter, T defaultValue)
            => new LambdaBinding<S, T>(source, target, forwardConverter, reverseConverter, defaultValue, true);
    }

    /// <summary>
    /// Writes the target once at creation and whenever the source chain changes (DefaultValue while it
    /// is broken); a two-way binding also writes target changes back to the source.
    /// </summary>
    public sealed class LambdaBinding<S, T> : LambdaBinding
    {
        private readonly Func<S> m_readSource;
        private readonly Func<T> m_readTarget;
        private bool m_busy;

        internal LambdaBinding(Expression<Func<S>> source, Expression<Func<T>> target, Func<S, T> forwardConverter, Func<T, S> reverseConverter, T defaultValue, bool isTwoWay)
        {
            ForwardConverter = forwardConverter;
            ReverseConverter = reverseConverter;
            DefaultValue = defaultValue;
            IsTwoWayBinding = isTwoWay;
            m_readSource = source.Compile();
            m_readTarget = target.Compile();
            SourceDependency = DependencyBuilder.Create<S>(source, n => UpdateTarget());
            // A new object on the target path gets the source value; the target member itself flows back only two-way.
            TargetDependency = DependencyBuilder.Create<T>(target, n => { if (n != n.LeafNode) UpdateTarget(); else if (IsTwoWayBinding) UpdateSource(); });
            UpdateTarget();
        }

        public DependencyNode<S> SourceDependency { get; }
        public DependencyNode<T> TargetDependency { get; }
        public Func<S, T> ForwardConverter { get; }
        public Func<T, S> ReverseConverter { get; }
        public T DefaultValue { get; }
        public bool IsTwoWayBinding { get; }

        public override void Dispose()
        {
            m_busy = true; // stays set: a disposed binding writes nothing more
            SourceDependency.Dispose();
            TargetDependency.Dispose();
        }

        private void UpdateTarget()
        {
            if (m_busy) return;
            Refresh();
            if (TargetDependency.IsChainBroken) return;
            Write(TargetDependency.LeafNode, SourceDependency.IsChainBroken ? DefaultValue
                : ForwardConverter != null ? ForwardConverter(m_readSource()) : (T)(object)m_readSource());
        }

        private void UpdateSource()
        {
            if (m_busy) return;
            Refresh();
            if (SourceDependency.IsChainBroken || TargetDependency.IsChainBroken) return;
            Write(SourceDependency.LeafNode, ReverseConverter != null ? ReverseConverter(m_readTarget()) : (S)(object)m_readTarget());
        }

        // Objects on the paths that raise no PropertyChanged are read again before each update.
        private void Refresh()
        {
            SourceDependency.Refresh();
            TargetDependency.Refresh();
        }

        private void Write<X>(DependencyNode<X> leaf, object value)
        {
            if (leaf.ParentMember == null) return;
            m_busy = true;
            try
            {
                if (leaf.ParentMember is FieldInfo f) f.SetValue(leaf.ParentNode.NodeValue, value);
                else ((PropertyInfo)leaf.ParentMember).SetValue(leaf.ParentNode.NodeValue, value);
            }
            finally { m_busy = false; }
        }
    }
}
