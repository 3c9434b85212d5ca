/*
 * Holds one static authentication provider and forwards login and token lookups to it.
 * getCredentials and login first check that init has run and that their arguments are not null,
 * and throw otherwise. The file also supplies helpers that generate random salts and tokens and
 * compute SHA-512 or bcrypt password hashes; these helpers never touch the provider.
 */
using LorraTia.Results.Framework.Utilities;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data.SqlClient;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Web;

namespace LorraTia.Results.Framework
{
    /// <summary>
    /// Class to abstract away authentication specific functionality from the framework.
    /// </summary>
    public static class Auth
    {
        static IAuthenticationProvider<UserModel> _authenticationProvider;

        static bool _isInitialized;

        public static void init(IAuthenticationProvider<UserModel> authProvider)
        {
            Auth._authenticationProvider = authProvider;
            _isInitialized = true;
            _authenticationProvider.init();
        }
		
		/// <summary>
		/// Passes the raw Authorization header value to the provider; when the header is absent,
		/// the provider receives null.
		/// </summary>
		public static UserModel getCredentials(NameValueCollection headers) {

            if (!_isInitialized)
            {
                throw new InvalidOperationException("Cannot call Auth.login before Auth has been initialized.");
            }
            if (headers == null)
            {
                throw new ArgumentNullException("headers");
            }

            // attempt to authorize
            return _authenticationProvider.getUser(headers["Authorization"]);
        }

        public static UserModel getCredentials(string token)
        {

            if (!_isInitialized)
            {
                throw new InvalidOperationException("Cannot call Auth.login before Auth has been initialized.");
            }
            if (token == null)
            {
                throw new ArgumentNullException("token");
            }

            // attempt to authorize

            return _authenticationProvider.getUser(token);

        }

        /// <summary>
        /// A null configuration is replaced by an empty dictionary, so the provider always receives
        /// a non-null dictionary.
        /// </summary>
        public static AuthenticationResult login(string username, string password, Dictionary<string, object> configuration)
        {
            if (!_isInitialized)
            {
                throw new InvalidOperationException("Cannot call Auth.login before Auth has been initialized.");
            }
            if (username == null)
            {
                throw new ArgumentNullException("username");
            }
            if (password == null)
            {
                throw new ArgumentNullException("password");
            }

            System.Console.WriteLine("Username: " + username);
            // Dictionary does not override ToString, so this line prints the type name, not the
            // entries.
            System.Console.WriteLine("Configuration: " + configuration);

            // attempt to authenticate
            return _authenticationProvider.authenticate(username, password, configuration ?? new Dictionary<string, object>());
        }

        public static UserModel EmbeddedLogin(string username, string password, Dictionary<string, object> configuration)
        {
            return _authenticationProvider.EmbeddedLogin(username, password, configuration);
        }

        /// <summary>
        /// Base64 encoding of 256 random bytes gives a 344-character string ending in "==", because
        /// 256 is one more than a multiple of 3.
        /// </summary>
        public static string generateSalt()
        {
            using (RandomNumberGenerator cryptoRNG = new RNGCryptoServiceProvider())
            {
                byte[] salt = new byte[256];
                cryptoRNG.GetBytes(salt);

                return Convert.ToBase64String(salt);
            }
        }

        public static string generateSaltBcrypt()
        {
            return BCrypt.Net.BCrypt.GenerateSalt();
        }

        /// <summary>
        /// Produces the same 344-character Base64 form, then URL-encodes it so that '+', '/' and
        /// '=' become percent escapes; the encoded token is longer than 344 characters.
        /// </summary>
        public static string generateToken()
        {
            using (RandomNumberGenerator cryptoRNG = new RNGCryptoServiceProvider())
            {
                byte[] token = new byte[256];
                cryptoRNG.GetBytes(token);

                return HttpUtility.UrlEncode(Convert.ToBase64String(token));
            }
        }

        /// <summary>
        /// Appends the salt to the password, hashes the UTF-8 bytes with SHA-512 and Base64-encodes
        /// the 64-byte digest, always giving 88 characters. The same password and salt always
        /// produce the same string.
        /// </summary>
        public static string getHash(string password, string salt)
        {
            byte[] passwordBytes = Encoding.UTF8.GetBytes(password + salt);
            SHA512Managed hashProvider = new SHA512Managed();
            return Convert.ToBase64String(hashProvider.ComputeHash(passwordBytes));
        }

        /// <summary>
        /// BCrypt.HashPassword expects a salt in bcrypt's own format, such as one from
        /// generateSaltBcrypt rather than generateSalt. It returns a string that carries the salt
        /// and cost along with the hash.
        /// </summary>
        public static string getHashBcrypt(string password, string salt)
        {
            password = BCrypt.Net.BCrypt.HashPassword(password, salt);
            return password;
        }
    }
}
