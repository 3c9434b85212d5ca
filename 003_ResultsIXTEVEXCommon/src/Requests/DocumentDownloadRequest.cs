namespace ResultsIXTEVEXCommon.Requests
{
    public class DocumentDownloadRequest : DocumentRequest
    {
        public string Identifier { get; set; }

        /// <summary>
        /// Must stay within the TotalPackets given by the metadata call.
        /// </summary>
        public int PacketNumber { get; set; }
    }

    public class DocumentDownloadResult
    {
        /// <summary>
        /// Does this packet exist in the server.
        /// </summary>
        public bool IsValidRequest { get; set; }

        /// <summary>
        /// Base64 encoded file contents
        /// </summary>
        public string Base64Content { get; set; }

        /// <summary>
        /// Set on the final packet, so the client can stop requesting more.
        /// </summary>
        public bool IsEOF { get; set; }

    }

}
