/*
 * Gives an Azure resource a settable name, its only member.
 */
namespace AlneBex.ServiceModel.Azure
{
    public interface IAzureResource
    {
        string ResourceName { get; set; }
    }
}
