/*
 * Builds LINQ expression predicates step by step. True and False give constant lambdas to start a
 * chain, and each combinator invokes the second predicate with the first's parameter inside a
 * short-circuit OrElse or AndAlso, returning a new lambda. The OrElse and AndAlso extensions also
 * accept a null left side and return the right one, so a loop can start from null.
 * ContainsWildcardCharacters checks a search string for the Like wildcard characters.
 */
using System;
using System.Linq.Expressions;

namespace GalraNo.iFX.Utilities.LogViewer {
    public static class PredicateBuilder {
        /// <summary>
        /// Use as the seed for an And chain, where a constant true leaves the result set by the
        /// added predicates.
        /// </summary>
        public static Expression<Func<T, bool>> True<T>() {
            ParameterExpression param = Expression.Parameter(typeof(T), "f");

            return Expression.Lambda<Func<T, bool>>(Expression.Constant(true, typeof(bool)), param);
        }

        /// <summary>
        /// Use as the seed for an Or chain, where a constant false adds no matches of its own.
        /// </summary>
        public static Expression<Func<T, bool>> False<T>() {
            ParameterExpression param = Expression.Parameter(typeof(T), "f");

            return Expression.Lambda<Func<T, bool>>(Expression.Constant(false, typeof(bool)), param);
        }

        public static Expression<Func<T, bool>> Or<T>(this Expression<Func<T, bool>> expr1, Expression<Func<T, bool>> expr2) {
            var invokedExpr = Expression.Invoke(expr2, expr1.Parameters);

            // The result keeps expr1's parameter, so the compiled delegate takes one T, and expr2
            // runs only when expr1 is false.
            return Expression.Lambda<Func<T, bool>>(Expression.OrElse(expr1.Body, invokedExpr), expr1.Parameters);
        }

        public static Expression<Func<T, bool>> And<T>(this Expression<Func<T, bool>> expr1, Expression<Func<T, bool>> expr2) {
            var invokedExpr = Expression.Invoke(expr2, expr1.Parameters);

            // expr2 is evaluated only when expr1 is true, because AndAlso short-circuits.
            return Expression.Lambda<Func<T, bool>>(Expression.AndAlso(expr1.Body, invokedExpr), expr1.Parameters);
        }

        public static Expression<Func<T, bool>> OrElse<T>(this Expression<Func<T, bool>> predicateLeft, Expression<Func<T, bool>> predicateRight) where T: class {
            // A null left side returns the right predicate unchanged, so null.OrElse(p) is p.
            if (predicateLeft == null) return predicateRight;

            var invokedExpr = Expression.Invoke(predicateRight, predicateLeft.Parameters);
            return Expression.Lambda<Func<T, bool>>(Expression.OrElse(predicateLeft.Body, invokedExpr), predicateLeft.Parameters);
        }

        public static Expression<Func<T, bool>> AndAlso<T>(this Expression<Func<T, bool>> predicateLeft, Expression<Func<T, bool>> predicateRight) where T: class {
            // Same null start as OrElse: null.AndAlso(p) gives p, so no True seed is needed.
            if (predicateLeft == null) return predicateRight;

            var invokedExpr = Expression.Invoke(predicateRight, predicateLeft.Parameters);
            return Expression.Lambda<Func<T, bool>>(Expression.AndAlso(predicateLeft.Body, invokedExpr), predicateLeft.Parameters);
        }

        /// <summary>
        /// True where a search text holds a wildcard of VB's Like (*, ?, #, [).
        /// </summary>
        public static bool ContainsWildcardCharacters(string value) {
            // Null gives false. "a?c" gives true and "abc" gives false.
            return value != null && value.IndexOfAny(new[] { '*', '?', '#', '[' }) >= 0;
        }
    }
}
