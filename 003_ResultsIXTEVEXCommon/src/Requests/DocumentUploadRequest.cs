namespace ResultsIXTEVEXCommon.Requests
{
    public abstract class DocumentRequest
    {
        /// <summary>
        /// Every document call carries the caller's token.
        /// </summary>
        public string UserToken { get; set; }
    }

    public class DocumentUploadRequest : DocumentRequest
    {
        /// <summary>
        /// Base64 encoded file contents
        /// </summary>
        public string Base64Content { get; set; }
        public class PacketizationInfo
        {
            public PacketizationInfo() { }

            /// <summary>
            /// Packet number (sequential)
            /// </summary>
            public int Number { get; set; }

            /// <summary>
            /// Total packets for the file
            /// </summary>
            public int TotalPackets { get; set; }
            public string ContentHash { get; set; }

            // For identifying which file this packet is apart of...
            public string Identifier { get; set; }

            /// <summary>
            /// Numbering starts at 1: with 3 packets, packet 3 is the last. Numbering from 0 would
            /// never reach the last packet.
            /// </summary>
            public bool IsLastPacket() { return Number == TotalPackets; }
        }

        /// <summary>
        /// Stored apart from PacketInfo.ContentHash; both may be sent.
        /// </summary>
        public string ContentHash { get; set; }
        public PacketizationInfo PacketInfo { get; set; }

    }

    public class DocumentUploadResult
    {
        /// <summary>
        /// Results count as successful unless set otherwise.
        /// </summary>
        public DocumentUploadResult() { WasSuccessful = true; }
        public DocumentUploadResult(string identifier): this() { Identifier = identifier; }

        public string Identifier { get; set; }
        public bool WasSuccessful { get; set; }
    }

}
