namespace LorraTia.Results.Framework
{
    /// <summary>
    /// Enumerates the boolean operators joining where clauses.
    /// </summary>
    public enum ClauseBooleanArgument { AND, OR }
}
