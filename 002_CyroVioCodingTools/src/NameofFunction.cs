using System;
using System.Linq.Expressions;

namespace CyroVio.CodingTools
{
    /// <summary>
    /// Names of the separator characters, and the name of a member given by an expression.
    /// </summary>
    public static class NameofFunction
    {
        public static readonly string UnderScore = "_";
        public static readonly string DoubleUnderScore = "__";

        public static string GetNameof(object value) => value?.ToString();

        public static string GetNameof<T>(Expression<Func<T>> expression) => ((MemberExpression)expression.Body).Member.Name;
    }
}
