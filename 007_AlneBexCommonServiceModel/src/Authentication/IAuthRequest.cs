/*
 * Declares a POST request that carries an application key, a model version and a license, with
 * AzureResourceResponse as its IPost type argument.
 */
using AlneBex.Common.ServiceModel.Http.Requests;

namespace AlneBex.Common.ServiceModel.Authentication
{
    public interface IAuthRequest : IPost<AzureResourceResponse>
    {
        string applicationKey { get; set; }
        int modelVersion { get; set; }
        License license { get; set; }
    }
}
