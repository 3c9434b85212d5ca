/*
 * Exposes a POST route at APIProcessing/Process that binds a request from the body, turns its user
 * token into credentials and forwards the URL, query command, body and form data to
 * ResultsAnywhereServer.API.ProcessApiRequest. An attempt is recorded before binding, and the call
 * is counted only after the forward returns, so an exception leaves just the attempt.
 */
namespace ResultsServer.Modules
{
    using LorraTia.Results.Framework;
    using Nancy;
    using Nancy.ModelBinding;
    using ResultsIXTEVEXCommon.Requests;
    using System;
    using System.Threading.Tasks;

    public class ResultsAPIProcessingModule : NancyModule
    {       
        /// <summary>
        /// Static, so all requests to this module update one statistics instance; that instance
        /// does its own locking.
        /// </summary>
        internal static readonly ResultsBaseModule APIProcessingModule = new ResultsBaseModule();
        
        public ResultsAPIProcessingModule(IAuthenticationProvider<UserModel> authProvider)
            : base("APIProcessing")
        {
            Post["/Process", true] = async (args, ct) => { return await this.Process(args, ct); };
        }

        private async Task<dynamic> Process(dynamic args, System.Threading.CancellationToken ct)
        {
            APIProcessingModule.MarkInvocationAttempt("Process");
            // Body-only binding means query string and route values do not fill the request model.
            var model = this.Bind<APIProcessingRequest>(ResultsBaseModule.BodyOnlyBindingConfig);
            Console.WriteLine("API request: " + model);
            // Form data is converted only when present; a null FormData passes null rather than an
            // empty collection.
            dynamic response = ResultsAnywhereServer.API.ProcessApiRequest(model.URL, Auth.getCredentials(model.UserToken), model.QueryCommand, model.Body, model.FormData?.ToNameValueCollection());
            Console.WriteLine("API response: " + model.URL + "\n" + model.QueryCommand + "\n" + model.Body + "\n" + model.FormData);
            APIProcessingModule.IncrementMethodInvocations("Process");

            // The forward has already run synchronously, so this only wraps the result to fit
            // Nancy's async route signature.
            return await Task.FromResult(response);
        }
    }
}
