namespace AlneBex.ServiceModel.Azure
{
    /// <summary>
    /// The type of resource that is being requested for connection.
    /// </summary>
    public enum ResourceType
    {
        /// <summary>
        /// Indicates that the resource is an Azure Service Bus Queue requiring Listen/Send
        /// permisisons.
        /// </summary>
        Queue,

        /// <summary>
        /// Indicates that the resource is an Azure Service Bus Topic requiring Listen/Send
        /// permissions.
        /// </summary>
        Topic,

        /// <summary>
        /// The Service Bus queue that the service pumps.
        /// </summary>
        ServiceBus = Queue
    }
}
