using System.Collections.Generic;

namespace AlneBex.Common.ServiceModel
{
    /// <summary>
    /// Licence identifiers sent with an IAuthRequest: key and value per entry, e.g. "CustomerID42" = "42".
    /// </summary>
    public class License : Dictionary<string, string> { }
}
