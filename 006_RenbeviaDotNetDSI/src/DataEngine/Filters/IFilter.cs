/*
 * Pairs a metadata column tag with a boolean test on a value.
 */
namespace Renbevia.DotNetDSI.DataEngine.Filters
{
    public interface IFilter
    {
        MetadataSourceColumnTag Column { get; }
        bool Filter(object data);
    }
}
