/*
 * Maps the four columns of the refproperties table to nullable fields through attributes; none is
 * marked NotNull or PrimaryKey, and the class adds no logic beyond forwarding QueryParams to the
 * RelationalMapping base.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("refproperties")]
    [Revision("1.0.0.0")]
    public class refproperties : RelationalMapping
    {
        [Field("snaptoincr"), SqlType("int", -1)]
        public int? snaptoincr;

        [Field("registration"), SqlType("varchar", 100)]
        public string registration;

        [Field("flags"), SqlType("varchar", 50)]
        public string flags;

        [Field("redforrequired"), SqlType("varchar", 1)]
        public string redforrequired;


        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        public override void validate()
        {
        }

        public refproperties(QueryParams q)
            : base(q)
        {

        }
    }
}
