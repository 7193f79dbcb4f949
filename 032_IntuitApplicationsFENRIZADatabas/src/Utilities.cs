/*
 * Builds, at run time, a projection lambda that copies only the named fields, including dotted
 * nested paths, from a source type into a newly generated class. BuildSelector splits the paths
 * into segments. GetObjectReplica creates the class shape from the target type's property types,
 * and GetExpression fills it with member-init bindings read from the source. Both recurse one path
 * segment per level.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Dynamic.Core;
using System.Linq.Expressions;
using System.Reflection;

namespace Intuit.Applications.FENRIZA.DatabaseService
{
    internal class Utilities
    {
        /// <summary>
        /// For fields "Id" and "Address.City" the result is e =&gt; new R { Id = e.Id, Address =
        /// new R2 { City = e.Address.City } }, where R and R2 are generated classes. Every path
        /// must name members on both TSource and TTarget.
        /// </summary>
        public static Expression<Func<TSource, object>> BuildSelector<TSource, TTarget>(IEnumerable<string> fields)
        {
            ParameterExpression parameter = Expression.Parameter(typeof(TSource), "e");
            IEnumerable<string[]> memberPaths = fields.Select(field => field.Split('.'));

            Type replicaType = GetObjectReplica(typeof(TTarget), memberPaths, 0);
            Expression body = GetExpression(replicaType, parameter, memberPaths, 0);

            return Expression.Lambda<Func<TSource, object>>(body, parameter);
        }

        private static Expression GetExpression(Type targetType, Expression source, IEnumerable<string[]> memberPaths, int depth = 0)
        {
            var bindings = new List<MemberBinding>();
            // The null constant is used only to look up members on the generated type.
            ConstantExpression target = Expression.Constant(null, targetType);

            foreach (var group in memberPaths.GroupBy(path => path[depth]))
            {
                string memberName = group.Key;
                MemberExpression targetMember = Expression.PropertyOrField(target, memberName);
                MemberExpression sourceMember = Expression.PropertyOrField(source, memberName);

                // A plain path such as "Address" next to "Address.City" is dropped here, so the
                // member becomes a nested replica that holds only City.
                IEnumerable<string[]> childPaths = group.Where(path => depth + 1 < path.Length);
                Expression value = childPaths.Any()
                    ? GetExpression(targetMember.Type, sourceMember, childPaths, depth + 1)
                    : sourceMember;

                bindings.Add(Expression.Bind(targetMember.Member, value));
            }

            return Expression.MemberInit(Expression.New(targetType), bindings);
        }

        private static Type GetObjectReplica(Type sourceType, IEnumerable<string[]> fieldPaths, int depth = 0)
        {
            var properties = new List<DynamicProperty>();

            foreach (var group in fieldPaths.GroupBy(path => path[depth]))
            {
                string propertyName = group.Key;
                // GetProperty returns null for an unknown name, and reading PropertyType on that
                // null then throws.
                PropertyInfo property = sourceType.GetProperty(propertyName);

                IEnumerable<string[]> childPaths = group.Where(path => depth + 1 < path.Length);
                Type propertyType = childPaths.Any()
                    ? GetObjectReplica(property.PropertyType, childPaths, depth + 1)
                    : property.PropertyType;

                properties.Add(new DynamicProperty(propertyName, propertyType));
            }

            return DynamicClassFactory.CreateType(properties, false);
        }
    }
}
