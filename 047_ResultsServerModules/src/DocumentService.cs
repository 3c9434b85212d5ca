using LorraTia.Results.BusinessLogic;
using LorraTia.Results.Framework;
using ResultsIXTEVEXCommon.Requests;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.IO;

namespace ResultsServer.Services
{
    /// <summary>
    /// Chunked document transfer. Uploads gather in Uploads\{Identifier}.tmp, where DocumentsProcess moves them into
    /// the attachment folder when the document row is saved; downloads read the file of a results_documents row.
    /// Packets are numbered from 1.
    /// </summary>
    public class DocumentService
    {
        public static readonly DocumentService Instance = new DocumentService();

        private readonly ConcurrentDictionary<string, Tuple<string, int, int>> downloads = new ConcurrentDictionary<string, Tuple<string, int, int>>();
        private string uploadDirectory;
        private string attachmentDirectory;

        public void Initialize(string dataPath)
        {
            uploadDirectory = Path.Combine(dataPath, "Uploads");
            attachmentDirectory = Path.Combine(dataPath, "Attachments");
            Directory.CreateDirectory(uploadDirectory);
            Directory.CreateDirectory(attachmentDirectory);
            DocumentsProcess.GetUploadDirectoryCallback = () => uploadDirectory;
            DocumentsProcess.GetAttachmentDirectoryCallback = () => attachmentDirectory;
        }

        private static bool IsLoggedIn(DocumentRequest request)
        {
            try { return request.UserToken != null && Auth.getCredentials(request.UserToken) != null; }
            catch (KeyNotFoundException) { return false; }
        }

        public DocumentUploadResult UploadDocument(DocumentUploadRequest request)
        {
            var info = request.PacketInfo;
            if (!IsLoggedIn(request) || info == null || string.IsNullOrEmpty(info.Identifier) || Path.GetFileName(info.Identifier) != info.Identifier)
                return new DocumentUploadResult(info?.Identifier) { WasSuccessful = false };

            var bytes = Convert.FromBase64String(request.Base64Content ?? "");
            using (var file = new FileStream(Path.Combine(uploadDirectory, info.Identifier + ".tmp"), info.Number == 1 ? FileMode.Create : FileMode.Append))
                file.Write(bytes, 0, bytes.Length);
            return new DocumentUploadResult(info.Identifier);
        }

        public DocumentDownloadMetadataResult GetDownloadMetadata(DocumentDownloadMetadataRequest request)
        {
            var location = IsLoggedIn(request) ? DatabaseHelper.ReadScalar("SELECT location FROM results_documents WHERE documentid = @id",
                new Dictionary<string, object> { { "id", request.Id } }) as string : null;
            var path = location == null ? null : Path.Combine(attachmentDirectory, location.Replace('\\', Path.DirectorySeparatorChar));
            int packetSize = request.Info?.PacketSize ?? 0;
            if (path == null || !File.Exists(path) || packetSize <= 0)
                return new DocumentDownloadMetadataResult { IsValidRequest = false };

            long size = new FileInfo(path).Length;
            int totalPackets = (int)Math.Max(1, (size + packetSize - 1) / packetSize);
            string identifier = Guid.NewGuid().ToString("N");
            downloads[identifier] = Tuple.Create(path, packetSize, totalPackets);
            return new DocumentDownloadMetadataResult
            {
                IsValidRequest = true,
                FileName = Path.GetFileName(path),
                FileSize = size,
                PacketizationInfo = new DocumentDownloadMetadataResult.DownloadPacketizationInfo { Identifier = identifier, TotalPackets = totalPackets }
            };
        }

        public DocumentDownloadResult DownloadDocument(DocumentDownloadRequest request)
        {
            if (!IsLoggedIn(request) || request.Identifier == null || !downloads.TryGetValue(request.Identifier, out var download)
                || request.PacketNumber < 1 || request.PacketNumber > download.Item3)
                return new DocumentDownloadResult { IsValidRequest = false };

            using (var file = File.OpenRead(download.Item1))
            {
                file.Seek((long)(request.PacketNumber - 1) * download.Item2, SeekOrigin.Begin);
                var buffer = new byte[download.Item2];
                int read = file.Read(buffer, 0, buffer.Length);
                bool last = request.PacketNumber == download.Item3;
                if (last)
                    downloads.TryRemove(request.Identifier, out download);
                return new DocumentDownloadResult { IsValidRequest = true, Base64Content = Convert.ToBase64String(buffer, 0, read), IsEOF = last };
            }
        }
    }
}
