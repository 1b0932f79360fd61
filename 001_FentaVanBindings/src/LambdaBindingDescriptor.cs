/*
 * Holds everything needed to build a lambda binding: the source and target expressions, both
 * converters, the default value and the direction. One constructor copies these parts from an
 * existing LambdaBinding. The other takes them directly. CreateBinding can then be called any
 * number of times, and each call builds a new live binding through LambdaBinding.BindTwoWay or
 * BindOneWay. Nodes that switch between active and inactive rely on this, because they dispose the
 * binding and later rebuild it from the same description.
 */
using System;
using System.Linq.Expressions;

using FentaVan.Extensions;

using Hardcodet.Util.Dependencies;

namespace FentaVan.Bindings
{
    public class LambdaBindingDescriptor<SourceType, TargetType>
    {
        private readonly Expression<Func<SourceType>> m_source;
        private readonly Expression<Func<TargetType>> m_target;
        private readonly Func<SourceType, TargetType> m_forwardConverter;
        private readonly Func<TargetType, SourceType> m_reverseConverter;
        private readonly TargetType m_defaultValue;
        private readonly bool m_isTwoWay;

        [Obsolete("Extraktion der Expressions aus Lambdabinding funktioniert irgendwie nicht richtig")]
        public LambdaBindingDescriptor(LambdaBinding<SourceType, TargetType> binding)
        {
            GuardExtensions.ThrowIfNull(() => binding);

            // The stored node expressions are cast to parameterless lambdas, so a dependency built
            // from any other expression shape throws InvalidCastException here.
            m_source = (Expression<Func<SourceType>>)binding.SourceDependency.NodeExpression;
            m_target = (Expression<Func<TargetType>>)binding.TargetDependency.NodeExpression;
            m_forwardConverter = binding.ForwardConverter;
            m_reverseConverter = binding.ReverseConverter;
            m_defaultValue = binding.DefaultValue;
            m_isTwoWay = binding.IsTwoWayBinding;
        }

        /// <summary>
        /// Converters default to null and are passed on unchanged to the binding factory, so a null
        /// converter means the factory's own handling applies.
        /// </summary>
        public LambdaBindingDescriptor(Expression<Func<SourceType>> source, Expression<Func<TargetType>> target, bool isTwoWay
              , TargetType defaultValue = default, Func<SourceType, TargetType> forwardConverter = null
              , Func<TargetType, SourceType> reverseConverter = null)
        {
            m_source = source;
            m_target = target;
            m_forwardConverter = forwardConverter;
            m_reverseConverter = reverseConverter;
            m_defaultValue = defaultValue;
            m_isTwoWay = isTwoWay;
        }

        public Expression<Func<SourceType>> Source { get { return m_source; } }
        public Expression<Func<TargetType>> Target { get { return m_target; } }
        public Func<SourceType, TargetType> ForwardConverter { get { return m_forwardConverter; } }
        public Func<TargetType, SourceType> ReverseConverter { get { return m_reverseConverter; } }
        public TargetType DefaultValue { get { return m_defaultValue; } }
        public bool IsTwoWay { get { return m_isTwoWay; } }

        public LambdaBinding<SourceType, TargetType> CreateBinding()
        {
            LambdaBinding res;
            if (m_isTwoWay)
            {
                res = LambdaBinding.BindTwoWay(m_source, m_target, m_forwardConverter, m_reverseConverter, m_defaultValue);
            }
            else
            {
                // A one-way binding gets no reverse converter, so ReverseConverter has no effect
                // whenever IsTwoWay is false.
                res = LambdaBinding.BindOneWay(m_source, m_target, m_forwardConverter, m_defaultValue);
            }

            // The factories return the non-generic LambdaBinding, so the result is cast back to
            // this generic type and the cast throws if the built binding is of another type.
            return (LambdaBinding<SourceType, TargetType>)res;
        }
    }
}
