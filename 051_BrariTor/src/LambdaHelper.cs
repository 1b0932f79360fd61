/*
 * Extracts a member name from a lambda selector by walking its body. Conversions and invocations
 * are unwrapped in a loop until a member access, parameter, method call or array length is
 * reached, each of which yields a name.
 */
using System;
using System.Linq.Expressions;
using FluentValidation.Internal;

namespace BrariTor
{
    public static class LambdaHelper
    {
        #region Methods (public)

        // Public Methods (1) 

        public static string GetMemberName(LambdaExpression memberSelector)
        {
            Expression body = memberSelector.Body;
            while (true)
            {
                switch (body.NodeType)
                {
                    case ExpressionType.ArrayLength:
                        return "Length";

                    case ExpressionType.Parameter:
                        return ((ParameterExpression)body).Name;

                    case ExpressionType.MemberAccess:
                        // Passes the whole original selector to FluentValidation's PropertyChain,
                        // not the unwrapped body.
                        return PropertyChain.FromExpression(memberSelector).BuildPropertyName(string.Empty);

                    case ExpressionType.Call:
                        return ((MethodCallExpression)body).Method.Name;

                    case ExpressionType.Convert:
                    case ExpressionType.ConvertChecked:
                        // A value-typed member returned as object, as in p => p.Value with a
                        // double, is wrapped in a Convert node; unwrapping reaches the member
                        // access.
                        body = ((UnaryExpression)body).Operand;
                        continue;

                    case ExpressionType.Invoke:
                        body = ((InvocationExpression)body).Expression;
                        continue;

                    default:
                        // Constants, arithmetic and other shapes name no member and throw.
                        throw new Exception("not a proper member selector");
                }
            }
        }

        #endregion Methods
    }
}
