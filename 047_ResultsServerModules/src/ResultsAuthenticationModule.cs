/*
 * Maps the Authentication/Authenticate and Authentication/CheckLogin POST routes to
 * ResultsAnywhereServer.API. Authenticate treats the submitted user name as an email. It looks up
 * a matching USERID in SECUSERS and substitutes it when one exists, then sends grant type, user
 * name, password and company info as a name/value collection. CheckLogin places the bound
 * Authorization value under an Authorization key and passes it on. Both handlers share one static
 * statistics instance. Each marks an attempt at entry and counts the call only after the API
 * returns.
 */
using Microsoft.ApplicationBlocks.ExceptionManagement;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Security.Principal;
using System.Threading.Tasks;
using System.Web;
using LorraTia.Results.Framework;
using ResultsServer;

namespace ResultsServer.Modules
{
    using Nancy;
    using Nancy.ModelBinding;
    using ResultsIXTEVEXCommon.Requests;
    using System.Net;

    public class ResultsAuthenticationModule : NancyModule
    {
        internal static readonly ResultsBaseModule AuthenticationModule = new ResultsBaseModule();

        public ResultsAuthenticationModule()
            : base("Authentication")
        {
            Post["/Authenticate", true] = async (args, ct) => { return await this.Authenticate(args, ct); };
            Post["/CheckLogin", true] = async (args, ct) => { return await this.CheckLogin(args, ct); };
        }

        private async Task<dynamic> CheckLogin(dynamic args, System.Threading.CancellationToken ct)
        {
            AuthenticationModule.MarkInvocationAttempt("CheckLogin");
            // Uses Nancy's default binding rather than the body-only config, so values can come
            // from sources other than the body.
            var model = this.Bind<CheckLoginRequest>();
            Console.WriteLine("CheckLogin Request " + model);
            dynamic response = ResultsAnywhereServer.API.CheckLogin(new NameValueCollection() { { "Authorization", model.Authorization } });
            Console.WriteLine("Response: " + response);
            AuthenticationModule.IncrementMethodInvocations("CheckLogin");
            return await Task.FromResult(response);
        }
    
        private async Task<dynamic> Authenticate(dynamic args, System.Threading.CancellationToken ct)
        {
            AuthenticationModule.MarkInvocationAttempt("Authenticate");
            var model = this.Bind<AuthenticateRequest>();

            // The user name is passed as a parameter, not concatenated into the SQL, so its
            // content cannot alter the query.
            object resultObj = DatabaseHelper.ReadScalar(
                "SELECT USERID FROM SECUSERS WHERE uniqueemail = @username",
                new Dictionary<string, object> { { "username", model.UserName } });
            string userId = resultObj?.ToString();

            // With no matching email the original user name goes through unchanged. For example, a
            // matching email is replaced by its USERID string, while a plain login name passes as
            // typed.
            if (userId != null)
            {
                model.UserName = userId;
            }

            // The keys mirror an OAuth-style token form, with grant_type first and the credentials
            // after it.
            dynamic response = ResultsAnywhereServer.API.Authenticate(new NameValueCollection()
            {
                { "grant_type", model.GrantType },
                { "userName", model.UserName },
                { "password", model.Password },
                { "companyInfo", model.CompanyInfo }
            });
            Console.WriteLine("Response Info: " + response);

            AuthenticationModule.IncrementMethodInvocations("Authenticate");
            return await Task.FromResult(response);
        }

    }
}
