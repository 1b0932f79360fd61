/*
 * Walks the lambda body and returns member's body wherever the first parameter occurs. For
 * example, x => x.Name with () => vm.Person gives () => vm.Person.Name.
 */
using System;
using System.Linq;
using System.Linq.Expressions;

namespace FentaVan.Bindings.Visitors
{
    internal sealed class ParameterReplacerVisitor<TInput> : ExpressionVisitor, IParameterReplacerVisitor<TInput>
    {
        private Expression<Func<TInput>> m_member;
        private ParameterExpression m_parameter;

        public Expression<Func<TOutput>> Replace<TOutput>(Expression<Func<TInput, TOutput>> expression, Expression<Func<TInput>> member)
        {
            // Replace stores its inputs in fields, so one instance must not serve two calls at the
            // same time.
            m_member = member;
            m_parameter = expression.Parameters.First();

            return Expression.Lambda<Func<TOutput>>(Visit(expression.Body));
        }

        protected override Expression VisitParameter(ParameterExpression node)
        {
            return node == m_parameter ? m_member.Body : base.VisitParameter(node);
        }
    }
}
