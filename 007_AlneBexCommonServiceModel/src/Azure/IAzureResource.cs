/*
 * Common contract for the Azure resources, each of which exposes a settable resource name.
 */
namespace AlneBex.Common.ServiceModel.Azure
{
    public interface IAzureResource
    {
        string ResourceName { get; set; }

    }
}
