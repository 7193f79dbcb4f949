namespace AlneBex.ServiceModel.Domain.Exchange
{
    /// <summary>The kind of value a custom property of an Exchange item holds.</summary>
    public enum ExtendedPropertyType
    {
        String,
        Int32,
        Boolean,
        DateTime,
        Double,
        Binary
    }
}
