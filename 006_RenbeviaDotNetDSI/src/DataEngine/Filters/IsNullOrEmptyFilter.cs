namespace Renbevia.DotNetDSI.DataEngine.Filters
{
    /// <summary>
    /// Filter matching null or empty values.
    /// </summary>
    class IsNullOrEmptyFilter : IFilter
    {
        internal IsNullOrEmptyFilter(MetadataSourceColumnTag column)
        {
            Column = column;
        }

        public MetadataSourceColumnTag Column { get; private set; }

        public bool Filter(object data)
        {
            //Here no need to check if filter argument data is empty, since it is helper filter used for
            //internal assertions, namely that values under this type of filter are empty.
            //We need the possibility to filter data with empty values ONLY, hence this filter.

            return ((null == data) || (string.Empty.Equals(data)));
        }
    }
}
