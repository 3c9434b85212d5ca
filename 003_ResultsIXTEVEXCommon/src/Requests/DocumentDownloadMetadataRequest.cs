namespace ResultsIXTEVEXCommon.Requests
{
    public class DocumentDownloadMetadataRequest : DocumentRequest
    {
        public string Id { get; set; }
        
        public class DownloadInfo
        {
            /// <summary>
            /// Size the client asks for per packet; the reply's TotalPackets depends on it.
            /// </summary>
            public int PacketSize { get; set; }
        }

        public DownloadInfo Info { get; set; }
    }


    public class DocumentDownloadMetadataResult
    {
        /// <summary>
        /// Does this packet exist in the server.
        /// </summary>
        public bool IsValidRequest { get; set; }

        public string FileName { get; set; }
        /// <summary>
        /// Size in bytes, held as long so files over 2 GB still fit.
        /// </summary>
        public long FileSize { get; set; }

        public class DownloadPacketizationInfo
        {
            /// <summary>
            /// Uniqe file identifier for each individual download.
            /// </summary>
            public string Identifier { get; set; }

            /// <summary>
            /// Total packets for the file
            /// </summary>
            public int TotalPackets { get; set; }
        }

        public DownloadPacketizationInfo PacketizationInfo { get; set; }
    }

}
