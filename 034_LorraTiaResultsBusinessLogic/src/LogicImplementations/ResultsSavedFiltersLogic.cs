using LorraTia.Results.BusinessLogic.Interfaces;
using LorraTia.Results.Framework;
using LorraTia.Results.NetCore;
using BCrypt.Net;
using Learning.Results.BusinessLogic;
using Learning.Results.Core;
using Learning.Results.Core.Settings;
using Learning.Shared.Models;
using Learning.Shared.QueryAPIs;
using Newtonsoft.Json;

namespace LorraTia.Results.BusinessLogic.LogicImplementations
{
    [Logic]
    [Table("Results_SavedFilters")]
    [Endpoint("savedfilters")]
    [Revision("1.0.0.0")]
    public class ResultsSavedFiltersLogic : ResultsBaseBusinessLogic
    {
        /// <summary>
        /// The parameterless constructor adds no setup of its own beyond the base class's
        /// parameterless constructor.
        /// </summary>
        public ResultsSavedFiltersLogic()
        {
        }
    }

}
