/*
 * Maps the dconvfileversion table, which has one column, fileversion, of up to 50 characters. The
 * add, edit and validate hooks do nothing, so values are saved unchanged.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("dconvfileversion")]
    [Revision("1.0.0.0")]
    public class dconvfileversion : RelationalMapping
    {

        [Field("fileversion")]
        [SqlType("varchar"
                , 50)]
        public string fileversion;

        public override void computeAdd()
        {

        }

        public override void computeEdit()
        {
            
        }

        public override void validate()
        {
            
        }

        public dconvfileversion(QueryParams q)
            : base(q)
        {
        }

    }

}
