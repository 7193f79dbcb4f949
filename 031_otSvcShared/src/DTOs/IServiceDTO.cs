namespace otSvcShared.DTOs
{
    /// <summary>
    /// Marks the objects that the host and its plugins pass to each other.
    /// </summary>
    public interface IServiceDTO
    {
    }
}
