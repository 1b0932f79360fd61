using System;
using System.Linq.Expressions;

namespace FentaVan.Extensions
{
    public static class LambdaHelper
    {
        /// <summary>
        /// Name of the member a selector ends in (o => o.Model gives "Model"); Convert nodes that box
        /// value types are skipped.
        /// </summary>
        public static string GetMemberName(LambdaExpression memberSelector)
        {
            Expression body = memberSelector.Body;
            while (body is UnaryExpression unary && (body.NodeType == ExpressionType.Convert || body.NodeType == ExpressionType.ConvertChecked))
                body = unary.Operand;

            if (body is MemberExpression member)
                return member.Member.Name;
            if (body is MethodCallExpression call)
                return call.Method.Name;

            throw new ArgumentException("not a proper member selector", nameof(memberSelector));
        }
    }
}
