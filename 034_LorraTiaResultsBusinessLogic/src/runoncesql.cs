/*
 * Maps the runoncesql table's two columns, a nullable int and a nullable datetime. No field is
 * marked as a key, and the three empty overrides leave all behaviour to RelationalMapping.
 */
using LorraTia.Results.Framework;
using System;

namespace LorraTia.Results.BusinessLogic
{
    [Revision("1.0.0.0")]
    [MappingClass("runoncesql")]
    public class runoncesql : RelationalMapping
    {
        [Field("uniqueid"), SqlType("int", -1)]
        public int? uniqueid;
        [Field("rundate"), SqlType("datetime", -1)]
        public DateTime? rundate;
        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        public override void validate()
        {
        }

        public runoncesql (QueryParams q)
            : base(q)
        {
        }
    }
}
