/*
 * Turns a one-parameter lambda into a parameterless one by putting another lambda's body in place
 * of the parameter.
 */
using System;
using System.Linq.Expressions;

namespace FentaVan.Bindings.Visitors
{
    public interface IParameterReplacerVisitor<TInput>
    {
        Expression<Func<TOutput>> Replace<TOutput>(Expression<Func<TInput, TOutput>> expression, Expression<Func<TInput>> member);
    }
}
