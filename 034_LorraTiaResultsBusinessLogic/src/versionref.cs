/*
 * Maps the "versionref" table: three int parts and a released date, none of them a key. Its fields
 * are the same as those of versionresults.
 */
using System;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic {
    [MappingClass ("versionref"), Revision ("1.0.0.0")]
    public class versionref : RelationalMapping {
        [Field ("majorver"), SqlType ("int", -1)]
        public int? majorver;
        [Field ("minorver"), SqlType ("int", -1)]
        public int? minorver;
        [Field ("revision"), SqlType ("int", -1)]
        public int? revision;
        /// <summary>
        /// The datetime column maps to DateTime?, so a NULL date is represented as null.
        /// </summary>
        [Field ("releaseddate"), SqlType ("datetime", -1)]
        public DateTime? releaseddate;

        public override void computeAdd () {

        }

        public override void computeEdit () {

        }

        public override void validate () {

        }

        public versionref(QueryParams q) : base(q) {

        }
    }
}
