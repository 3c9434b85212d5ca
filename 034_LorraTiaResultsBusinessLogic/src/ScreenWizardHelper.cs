/*
 * Checks the field values in a QueryParams against per-table rules taken from
 * ScreenWizardLogicDefinitions, keyed by the table name, and throws a plain Exception at the first
 * rule that fails. A table with no entry in a rule set is not checked by that set. addLogic runs
 * the add rules, then requires every required edit field to be present, and then runs the same
 * edit checks that editLogic runs.
 */
using System;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    public static class ScreenWizardHelper
    {
        /// <summary>
        /// Order matters here: add rules are checked first, then the presence of required edit
        /// fields, then edit(op), so an add must also pass every edit check.
        /// </summary>
        public static void addLogic(QueryParams op)
        {
            var tableName = op.table.name;
            if (ScreenWizardLogicDefinitions.ScreenWizardLogicAdd.ContainsKey(tableName))
            {
                var logic = ScreenWizardLogicDefinitions.ScreenWizardLogicAdd[tableName];
                // Only values whose field has an add rule are checked, so extra fields pass
                // through unchecked.
                foreach (var param in op.values)
                {
                    var field = param.Key.name;
                    if (logic.ContainsKey(field))
                        if (!logic[field].isValid(param.Value))
                            throw new Exception(String.Format("Field '{0}' is invalid.", field));
                }

                // A required add field only has to appear as a key, and its value is not inspected
                // here. A key whose value is null still passes this loop, although the isValid
                // pass above may already have thrown on it.
                foreach (var spec in logic)
                {
                    if (spec.Value.required)
                    {
                        bool exists = false;
                        foreach (var param in op.values)
                        {
                            if (param.Key.name == spec.Key)
                            {
                                exists = true;
                                break;
                            }
                        }

                        if (!exists)
                            throw new Exception(String.Format("Required field '{0}' was not found.", spec.Key));
                    }
                }
            }

            // Fields marked required in the edit rules are also required on an add, even if the
            // add rules do not list them.
            if (ScreenWizardLogicDefinitions.ScreenWizardLogicEdit.ContainsKey(tableName))
            {
                foreach (var spec in ScreenWizardLogicDefinitions.ScreenWizardLogicEdit[tableName])
                {
                    if (spec.Value.required)
                    {
                        bool exists = false;
                        foreach (var param in op.values)
                        {
                            if (param.Key.name == spec.Key)
                            {
                                exists = true;
                                break;
                            }
                        }

                        if (!exists)
                            throw new Exception(String.Format("Required field '{0}' was not found.", spec.Key));
                    }
                }
            }

            // Runs the edit checks on the same values: an edit rule's isValid applies, and
            // required edit fields must not be null or empty.
            edit(op);
        }

        public static void editLogic(QueryParams op)
        {
            edit(op);
        }

        /// <summary>
        /// On an edit, a required field may be left out entirely. It only fails when it is sent
        /// with a value that the rule's isNull reports as null.
        /// </summary>
        private static void edit(QueryParams op)
        {
            var tableName = op.table.name;
            if (ScreenWizardLogicDefinitions.ScreenWizardLogicEdit.ContainsKey(tableName))
            {
                var logic = ScreenWizardLogicDefinitions.ScreenWizardLogicEdit[tableName];
                foreach (var param in op.values)
                {
                    var field = param.Key.name;
                    if (logic.ContainsKey(field))
                        if (!logic[field].isValid(param.Value))
                            throw new Exception(String.Format("Field '{0}' is invalid.", field));
                }

                foreach (var spec in logic)
                {
                    if (spec.Value.required)
                    {
                        foreach (var param in op.values)
                        {
                            // For example, sending "" for a required TextLogic field throws here,
                            // while omitting that field does not throw.
                            if (param.Key.name == spec.Key && spec.Value.isNull(param.Value))
                                throw new Exception(String.Format("Request attempted to nullify required field '{0}'",
                                    spec.Key));
                        }
                    }
                }

            }
        }
    }
}
