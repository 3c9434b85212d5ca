/*
 * Describes the pending line item used by FinancialHeadMapping.getTotals: MatchesRow picks the
 * stored child row it replaces, and UpdateRow writes its values into a row dictionary. Here
 * MatchesRow returns false and UpdateRow does nothing, so subclasses must supply both.
 */
using System;
using System.Collections.Generic;
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    public class FinancialLineItemMapping : RelationalMapping
    {

        public override void computeAdd()
        {

        }

        public override void computeEdit()
        {
            
        }

        public override void validate()
        {
            
        }

        public virtual bool MatchesRow(Dictionary<string,Object> row)
        {
            return false;
        }

        public virtual void UpdateRow(Dictionary<string,Object> row)
        {

        }

        public FinancialLineItemMapping(QueryParams q) : base(q)
        {
        }

        public FinancialLineItemMapping(Dictionary<string,Object> q) : base(q)
        {
        }
    }

}
