/*
 * A WCF service contract with three operations: pass in a message, log diagnostics, and report
 * status as a string.
 */
using System.ServiceModel;

namespace ResultsIXTEVEXCommon
{
    [ServiceContract]
    public interface IService
    {
        [OperationContract]
        void ReadResponse(string msg);

        [OperationContract]
        void LogIXTEVEXDiagnostics();

        [OperationContract]
        string GetServiceStatus();
    }
}
