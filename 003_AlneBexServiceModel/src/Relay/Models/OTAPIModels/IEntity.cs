namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels
{
    /// <summary>
    /// Represents a simple model having an Id
    /// </summary>
    public interface IEntity
    {
        /// <summary>
        /// Shared key contract so models can be handled generically by Id.
        /// </summary>
        int Id { get; set; }
    }
}
