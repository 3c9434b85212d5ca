namespace LorraTia.Results.Framework
{
    /// <summary>
    /// Enumerates the SQL column types known to the framework.
    /// </summary>
    public enum SqlTypes
    {
        BIT,
        /// <summary>
        /// Only DATETIME values in a request body are converted to DateTime; DATETIME2 stays as
        /// received.
        /// </summary>
        DATETIME,
        DATETIME2,
        FLOAT,
        IMAGE,
        /// <summary>
        /// INT and SMALLINT primary keys are parsed from the URL as int.
        /// </summary>
        INT,
        MONEY,
        NTEXT,
        NVARCHAR,
        SMALLINT,
        TEXT,
        VARBINARY,
        VARCHAR
    }
}
