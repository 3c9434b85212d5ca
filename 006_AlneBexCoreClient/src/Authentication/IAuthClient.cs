/*
 * Contract for a disposable client that takes an auth request, authenticates, and reports whether
 * its tokens are current.
 */
using AlneBex.Common.ServiceModel.Authentication;
using System;
using System.Threading.Tasks;

namespace AlneBex.Core.Client.Authentication
{
    public interface IAuthClient : IDisposable
    {
        bool IsAuthenticated { get; }

        Task<AzureResourceResponse> AuthenticateAsync();
        void Initialize(IAuthRequest authRequest);
    }
}
