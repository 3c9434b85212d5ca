using System;
using System.Collections.Generic;

namespace LorraTia.Results.Framework
{
    /// <summary>
    /// An interface for classes that provide user authentication against an external service, for use with the framework.
    /// </summary>
    /// <typeparam name="T">The type of model to return when a user is authenticated.</typeparam>
    public interface IAuthenticationProvider<out T>
    {
        /// <summary>
        /// Returns a framework user instance for use with an embedded login.
        /// </summary>
        /// <param name="username">Username of connecting user.</param>
        /// <param name="password">Password of connecting user.</param>
        /// <param name="configuration">Authentication provider specification (derived from the framework configuration).</param>
        T EmbeddedLogin(String username, String password, Dictionary<string, Object> configuration);
        /// <summary>
        /// Attempts to authenticate a user, returns an <see cref="LorraTia.Results.Framework.AuthenticationResult"/> object containing the result.
        /// </summary>
        /// <param name="username">Username of connecting user.</param>
        /// <param name="password">Password of connecting user.</param>
        /// <param name="configuration">Authentication provider specification (derived from the framework configuration).</param>
        AuthenticationResult authenticate(String username, String password, Dictionary<string, Object> configuration);
        /// <summary>
        /// Returns the given type's instance for a registered token.
        /// </summary>
        /// <param name="token">The login token to retrieve the associated user from.</param>
        T getUser(String token);
        /// <summary>
        /// Initializes this provider to prepare it for use (used for third-party network authentication, for instance).
        /// </summary>
        void init();
    }
}
