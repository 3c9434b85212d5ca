/*
 * Holds two shared, static two-level lookup tables of ScreenWizardLogic, one for adding and one
 * for editing.
 */
using System.Collections.Generic;

namespace LorraTia.Results.BusinessLogic
{
    public static partial class ScreenWizardLogicDefinitions
    {

        /// <summary>
        /// Starts empty; an outer string key selects an inner table, whose string key selects a
        /// ScreenWizardLogic.
        /// </summary>
        public static Dictionary<string, Dictionary<string, ScreenWizardLogic>> ScreenWizardLogicAdd = new Dictionary<string, Dictionary<string, ScreenWizardLogic>>();

        public static Dictionary<string, Dictionary<string, ScreenWizardLogic>> ScreenWizardLogicEdit = new Dictionary<string, Dictionary<string, ScreenWizardLogic>>();


    }
}
