namespace LorraTia.Results.Framework
{
    /// <summary>
    /// Enumerates the statements that can be performed on the database.
    /// </summary>
    public enum QueryCommand { CREATE, READ, UPDATE, DELETE, COUNT, SUM, OPTIONS }
}
