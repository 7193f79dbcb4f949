/*
 * Adds a Project overload on IQueryable that takes its projection configuration from the mapping
 * service's engine for the given source and destination types.
 */
using AutoMapper;
using AutoMapper.QueryableExtensions;
using System.Linq;
using System.Linq.Expressions;

namespace cytelor.Server {
    public static class AutoMapperExtensions {
        public static IQueryable<TDestination> Project<TSource, TDestination>(this IQueryable<TSource> source, cytelor.ObjectMapping.IMappingService mapper) {
            return source.Project(mapper.GetEngine<TSource, TDestination>()).To<TDestination>();
        }
    }
}
