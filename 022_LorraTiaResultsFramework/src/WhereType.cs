namespace LorraTia.Results.Framework
{
    /// <summary>
    /// Enumerates the operators that can be included in a JSON query.
    /// </summary>
    public enum WhereType { EQUALS, NOTEQUALS, LESS, GREATER, LESSEQUAL, GREATEREQUAL, BETWEEN, IN, NIN, LIKE, NLIKE }
}
