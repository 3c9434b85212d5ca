/*
 * Builds the request body for the authenticate POST, whose response is an AzureResourceResponse.
 * CreateLicense sets the application key and model version 2 and creates an empty License.
 * AddLicense then writes one entry for the customer into that License.
 */
using AlneBex.Common.ServiceModel.Authentication;
using AlneBex.Common.ServiceModel.Http.Requests;
using Newtonsoft.Json;
using AlneBex.Common.ServiceModel;

namespace ResultsIXTEVEXCommon
{
    // POST request
    [RequestRoute("https://auth-service.example/api/app/authenticate")]
    public class IXTEVEXLicense : IAuthRequest, IPost<AzureResourceResponse>
    {
        public const string APPLICATION_KEY = "ResultsAnywhere";

        public IXTEVEXLicense() { }

        public License license { get; set; }
        public string applicationKey { get; set; }   // ResultsAnywhere is value
        public int modelVersion { get; set; }


        public static IXTEVEXLicense CreateLicense(string customerID)
        {
            IXTEVEXLicense request = new IXTEVEXLicense()
            {
                applicationKey = APPLICATION_KEY,
                modelVersion = 2,
                license = new License()
            };
            // This must run after the initializer has created the License, because AddLicense
            // writes into request.license.
            AddLicense(customerID, request.license);
           
            System.Console.WriteLine("server license: " + request.license.Keys);
            return request;
        }

        public static void AddLicense(string customerID, License license)
        {
           // The key puts CustomerID in front of the ID, so customerID 42 is stored under key
           // CustomerID42 with value 42.
           license.Add("CustomerID" + customerID, customerID);
           System.Console.WriteLine(license.Keys);
        }

    }

}
