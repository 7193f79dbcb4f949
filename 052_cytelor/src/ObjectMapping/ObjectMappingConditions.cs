/*
 * Supplies an AutoMapper condition that skips unset source members when mapping runs with a
 * "merge" option item.
 */
using AutoMapper;
using System;

namespace cytelor.ObjectMapping
{
    public static class ObjectMappingConditions
    {
        /// <summary>
        /// Without "merge" it is always true; with it, null references and value types equal to
        /// their default are skipped, so an int 0 is not mapped while 5 is.
        /// </summary>
        public static readonly Func<ResolutionContext, bool> SourceNotNullOrNotMergeOp = x => 
            x.Options.Items.ContainsKey("merge") &&
                (!x.SourceType.IsValueType || Equals(x.SourceValue, Activator.CreateInstance(x.SourceType))) ? 
                    !x.SourceType.IsValueType && !x.IsSourceValueNull 
                    : true;
    }
}
