/*
 * Maps the "versionresults" table, with the same four columns as versionref: majorver, minorver,
 * revision and releaseddate. No key is declared and the overrides are empty.
 */
using System;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic {
    [MappingClass ("versionresults"), Revision ("1.0.0.0")]
    public class versionresults : RelationalMapping {
        [Field ("majorver"), SqlType ("int", -1)]
        public int? majorver;
        [Field ("minorver"), SqlType ("int", -1)]
        public int? minorver;
        [Field ("revision"), SqlType ("int", -1)]
        public int? revision;
        [Field ("releaseddate"), SqlType ("datetime", -1)]
        public DateTime? releaseddate;

        public override void computeAdd () {

        }

        public override void computeEdit () {

        }

        public override void validate () {

        }

        /// <summary>
        /// Passes the QueryParams straight to RelationalMapping without any extra setup.
        /// </summary>
        public versionresults(QueryParams q) : base(q) {

        }
    }
}
