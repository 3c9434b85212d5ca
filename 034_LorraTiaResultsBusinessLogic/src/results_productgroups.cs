/*
 * Maps results_productgroups rows, each carrying a group name declared as varchar 31, a
 * pgqblistid, a description with no declared length, and the audit and syncaction columns. Nothing
 * is computed on add or edit, and validate accepts everything. Unlike payments, no related rows
 * are touched and the audit columns are not filled in here.
 */
using System;
using LorraTia.Results.Framework;
namespace LorraTia.Results.BusinessLogic
{
 [MappingClass("results_productgroups")]
 [Revision("1.0.0.0")]
 public class results_productgroups : RelationalMapping
  {
   [Field("productgroupid")][SqlType("int",-1)][NotNull][PrimaryKey]public int? @productgroupid;
   [Field("pgqblistid")][SqlType("varchar",36)]public string @pgqblistid;
   [Field("pgname")][SqlType("varchar",31)]public string @pgname;
   [Field("pgdescription")][SqlType("varchar",-1)]public string @pgdescription;
   [Field("syncaction")][SqlType("varchar",20)]public string @syncaction;
   [Field("addedby")][SqlType("varchar",20)]public string @addedby;
   [Field("addedon")][SqlType("datetime",-1)]public DateTime? @addedon;
   [Field("updatedby")][SqlType("varchar",20)]public string @updatedby;
   [Field("updatedon")][SqlType("datetime",-1)]public DateTime? @updatedon;

   
   public override void computeAdd()
    {
    }
   
   public override void computeEdit()
    {
    }
   
   public override void validate()//Validate
    {
    }
   
   public results_productgroups(QueryParams q):base(q)
    {
    }
    
  }
}
