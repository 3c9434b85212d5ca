/*
 * Carries a token string together with an audience value and a UTC expiry time.
 */
using System;

namespace AlneBex.Common.ServiceModel.Authentication
{
    public class AuthToken
    {
        public string Audience { get; set; }
        public DateTime ExpiresAtUtc { get; set; }
        public string TokenString { get; set; }
    }
}
