/*
 * Kind of a Service Bus resource, which is either a queue or a topic.
 */
namespace AlneBex.Common.ServiceModel.Azure
{
    public enum ResourceType
    {
        Queue,
        Topic
    }
}
