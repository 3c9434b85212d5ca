namespace LorraTia.Results.Framework
{
    /// <summary>
    /// Enumerates the error categories reported by the API.
    /// </summary>
    public enum ApiError
    {
        /// <summary>
        /// Every error raised by the request parsing code uses UNKNOWN, including malformed filters
        /// and missing columns.
        /// </summary>
        UNKNOWN,
        INVALID_SQL_CREDENTIALS,
        SQL_NETWORK_ERROR,
        INVALID_SQL_DATABASE,
        INVALID_SQL_CONNECTION_SETTINGS,
        INVALID_LOGIN_TOKEN,
        CONFIG_FILE_INACCESSIBLE,
        MALFORMED_REQUEST_PACKET,
        INVALID_LOGIN_CREDENTIALS,
        VALIDATION,
        ACCESS_DENIED,
        RECORD_NOT_FOUND,
        RECORD_HAS_CHILDREN
    }
}
