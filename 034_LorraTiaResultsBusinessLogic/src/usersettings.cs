/*
 * Maps the "usersettings" table as a name/value pair, keyed by settingname. It has no derived
 * values or checks of its own.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic {
    [MappingClass ("usersettings"), Revision ("1.0.0.0")]
    public class usersettings : RelationalMapping {
        /// <summary>
        /// Acts as the primary key and cannot be NULL.
        /// </summary>
        [Field ("settingname"), SqlType ("varchar", 100), NotNull, PrimaryKey]
        public string settingname;
        /// <summary>
        /// A varchar column whose length is given as -1.
        /// </summary>
        [Field ("settingvalue"), SqlType ("varchar", -1)]
        public string settingvalue;

        public override void computeAdd () {

        }

        public override void computeEdit () {

        }

        public override void validate () {

        }

        public usersettings(QueryParams q) : base(q) {

        }
    }
}
