/*
 * Exposes three POST routes under Document: Upload, Download and GetDownloadMetadata. Each binds
 * its request model from the body only and hands it to the matching method on the DocumentService
 * singleton. Every handler uses the same order: mark an attempt, bind, call the service, then
 * count the call in the shared static statistics. An exception from binding or the service
 * therefore records only the attempt. Service results are returned unchanged as the response
 * model.
 */
namespace ResultsServer.Modules
{
    using Nancy;
    using Nancy.ModelBinding;
    using ResultsIXTEVEXCommon.Requests;
    using ResultsServer.Services;
    using System.Web;

    public class ResultsDocumentModule : NancyModule
    {
        /// <summary>
        /// Static, so every request to any of the three routes updates the same counters and
        /// timestamps.
        /// </summary>
        internal static readonly ResultsBaseModule DocumentProcessingModule = new ResultsBaseModule();

        public ResultsDocumentModule()
            : base("Document")
        {
            // Routes resolve relative to the "Document" base path, e.g. Document/Upload.
            Post["/Upload", true] = async (args, ct) => { return await this.Upload(args, ct); };
            Post["/Download", true] = async (args, ct) => { return await this.Download(args, ct); };
            Post["/GetDownloadMetadata", true] = async (args, ct) => { return await this.GetDownloadMetadata(args, ct); };
        }

        private async System.Threading.Tasks.Task<dynamic> Upload(dynamic args, System.Threading.CancellationToken ct)
        {
            DocumentProcessingModule.MarkInvocationAttempt("Upload");
            var model = this.Bind<DocumentUploadRequest>(ResultsBaseModule.BodyOnlyBindingConfig);

            // The service call runs synchronously on the request thread; the cancellation token is
            // not passed to it.
            DocumentUploadResult result = DocumentService.Instance.UploadDocument(model);

            DocumentProcessingModule.IncrementMethodInvocations("Upload");

            return await System.Threading.Tasks.Task.FromResult(result);
        }

        private async System.Threading.Tasks.Task<dynamic> GetDownloadMetadata(dynamic args, System.Threading.CancellationToken ct)
        {
            DocumentProcessingModule.MarkInvocationAttempt("GetDownloadMetadata");
            var model = this.Bind<DocumentDownloadMetadataRequest>(ResultsBaseModule.BodyOnlyBindingConfig);
            // The method name string must match the one passed to MarkInvocationAttempt so
            // per-method counts line up with attempts.
            DocumentDownloadMetadataResult result = DocumentService.Instance.GetDownloadMetadata(model);
            DocumentProcessingModule.IncrementMethodInvocations("GetDownloadMetadata");

            return await System.Threading.Tasks.Task.FromResult(result);
        }

        private async System.Threading.Tasks.Task<dynamic> Download(dynamic args, System.Threading.CancellationToken ct)
        {
            DocumentProcessingModule.MarkInvocationAttempt("Download");
            var model = this.Bind<DocumentDownloadRequest>(ResultsBaseModule.BodyOnlyBindingConfig);

            DocumentDownloadResult result = DocumentService.Instance.DownloadDocument(model);            
            // Reached only when the download returns without throwing.
            DocumentProcessingModule.IncrementMethodInvocations("Download");

            return await System.Threading.Tasks.Task.FromResult(result);
        }
    }
}
