/*
 * Keeps one swappable source object of type T and a set of bindings whose source lambdas are
 * rewritten to read through the Source property. Callers add one-way or two-way bindings with
 * lambdas over T. GetSourceExpression replaces that parameter with a read of Source, so every
 * binding follows whichever object is assigned later. Assigning a new source raises
 * PropertyChanging, puts advanced nodes in manual mode, stores the value, raises PropertyChanged,
 * then forces each advanced node to update its target and reactivates it.
 */
using System.ComponentModel;
using System.Linq;
using System.Linq.Expressions;
using System;

using FentaVan.Bindings.Visitors;
using FentaVan.Bindings.Storage;
using FentaVan.Bindings.Extensions.Expressions;

namespace FentaVan.Bindings.Managers
{
    public class BindingSourceManager<T> : INotifyPropertyChanging, INotifyPropertyChanged
    {
        /// <summary>
        /// Both event-args objects are shared by every instance and reused on each Source change,
        /// naming the "Source" property.
        /// </summary>
        protected static readonly PropertyChangingEventArgs m_sourceChangingArgs = new PropertyChangingEventArgs("Source");
        protected static readonly PropertyChangedEventArgs m_sourceChangedArgs = new PropertyChangedEventArgs("Source");

        public BindingSourceManager() { }

        private T m_source;
        public virtual T Source
        {
            get
            {
                return m_source;
            }
            set
            {
                // Casting both sides to object makes this a reference comparison, so a distinct
                // but equal object still counts as a change.
                if ((object)m_source != (object)value)
                {
                    firePropertyChangingEvent(m_sourceChangingArgs);

                    // Only nodes that implement IAdvancedBindingNode are switched; other bindings
                    // keep their current mode throughout the swap.
                    foreach (IAdvancedBindingNode node in Bindings.OfType<IAdvancedBindingNode>())
                    {
                        node.Mode = BindingMode.Manual;
                    }

                    m_source = value;
                    firePropertyChangedEvent(m_sourceChangedArgs);

                    foreach (IAdvancedBindingNode node in Bindings.OfType<IAdvancedBindingNode>())
                    {
                        // ForceTargetUpdate runs while the node is still Manual, so its target is
                        // refreshed from the new source before the node returns to Actived.
                        node.ForceTargetUpdate();
                        node.Mode = BindingMode.Actived;
                    }
                }
            }
        }

        public virtual event PropertyChangingEventHandler PropertyChanging;
        public virtual event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Each manager gets its own replacer and binding collection.
        /// </summary>
        protected IParameterReplacerVisitor<T> Replacer { get; } = new ParameterReplacerVisitor<T>();
        protected BindingCollection Bindings { get; } = new BindingCollection();

        public IBindingNode AddOneWay<BindingType>(
            Expression<Func<T, BindingType>> source,
            Expression<Func<BindingType>> target,
            BindingType defaultValue = default(BindingType))
        {
            // The source lambda is rewritten first; the target and default value are passed
            // through unchanged.
            return Bindings.AddOneWay(GetSourceExpression(source), target, defaultValue);
        }

        public IBindingNode AddOneWay<SourceType, TargetType>(
            Expression<Func<T, SourceType>> source,
            Expression<Func<TargetType>> target,
            Func<SourceType, TargetType> forwardConverter,
            TargetType defaultValue = default(TargetType))
        {
            return Bindings.AddOneWay(GetSourceExpression(source), target, forwardConverter, defaultValue);
        }

        public IBindingNode AddTwoWay<BindingType>(
            Expression<Func<T, BindingType>> source,
            Expression<Func<BindingType>> target,
            BindingType defaultValue = default(BindingType))
        {
            return Bindings.AddTwoWay(GetSourceExpression(source), target, defaultValue);
        }

        public IBindingNode AddTwoWay<SourceType, TargetType>(
            Expression<Func<T, SourceType>> source,
            Expression<Func<TargetType>> target,
            Func<SourceType, TargetType> forwardConverter,
            Func<TargetType, SourceType> reverseConverter,
            TargetType defaultValue = default(TargetType))
        {
            return Bindings.AddTwoWay(GetSourceExpression(source), target, forwardConverter, reverseConverter, defaultValue);
        }

        /// <summary>
        /// Example: x =&gt; x.Name becomes () =&gt; Source.Name, so it reads the Source current at
        /// evaluation time rather than the object present when the binding was added.
        /// </summary>
        protected virtual Expression<Func<PropertyType>> GetSourceExpression<PropertyType>(Expression<Func<T, PropertyType>> expression)
        {
            return Replacer.Replace(expression, () => Source);
        }

        protected virtual void firePropertyChangingEvent(PropertyChangingEventArgs args)
        {
            // Reading the event into a local before the null check means the null test and the
            // call use the same delegate.
            var handler = PropertyChanging;
            if (handler != null)
                handler(this, args);
        }

        protected virtual void firePropertyChangedEvent(PropertyChangedEventArgs args)
        {
            var handler = PropertyChanged;
            if (handler != null)
                handler(this, args);
        }
    }
}
