namespace BRIRENEX.WebPlanner
{
	using System;

	/// <summary>
	/// Util methods that operate on strings.
	/// </summary>
	public class StringUtil
	{
		private StringUtil()
		{
		}

    /// <summary>
    /// Returns the backupString if the preferred string is null or empty.
    /// </summary>
    public static string ChooseNonEmpty(string backupString, string preferredString) 
    {
      // Throws only when both are empty; a non-empty preferred string is returned even if
      // backupString is null.
      if(preferredString==null || preferredString.Length==0) 
      {
        if(backupString==null || backupString.Length==0)
          throw new ArgumentException("Argument 'backupString' must contain at least one character.");
        else	// return backup string since the preferred string must be empty
          return backupString;
      }
      else // return preferred string since it is not null or empty
        return preferredString;
    }
    /// <summary>
    /// Checks if a string has a value.
    /// </summary>
    /// <param name="value"></param>
    /// <returns>True if the string is not null or empty.</returns>
    public static bool HasValue(string value) 
    {
      return value!=null && value.Length>0;
    }
    /// <summary>
    /// Quotes a string by surrounding it with single quotes.
    /// </summary>
    /// <param name="stringToBeQuoted"></param>
    /// <returns></returns>
    public static string Quote(string stringToBeQuoted) 
    {
      // Doubling embedded quotes keeps the SQL literal intact: it's becomes 'it''s'. Null input
      // throws NullReferenceException.
      string tmp = stringToBeQuoted.Replace("'", "''");
      return "'" + tmp + "'";
    }
 	}
}
