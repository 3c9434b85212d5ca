/*
 * Constant naming the authentication server's base URI setting, usable as RequestRouteAttribute's
 * baseUri key.
 */
namespace AlneBex.Common.ServiceModel.WebRoles
{
    public static class IXTEVEXWebRoles
    {
        public const string AuthServer = "AuthenticationBaseUri";
    }
}
