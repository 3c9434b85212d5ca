/*
 * Maps results_productgroupsdetail rows, each placing a productcode with a qty under a
 * productgroupid. The qty column is a float read into a nullable double, and printsequence is a
 * smallint read into a nullable int. The add, edit and validate hooks are empty, so no quantities
 * or counts are derived here and the audit columns are not stamped.
 */
using System;
using LorraTia.Results.Framework;
namespace LorraTia.Results.BusinessLogic
{
 [MappingClass("results_productgroupsdetail")]
 [Revision("1.0.0.0")]
 public class results_productgroupsdetail : RelationalMapping
  {
   [Field("productgroupdetailid")][SqlType("int",-1)][NotNull][PrimaryKey]public int? @productgroupdetailid;
   [Field("productgroupid")][SqlType("int",-1)]public int? @productgroupid;
   [Field("pgdetailqblistid")][SqlType("varchar",36)]public string @pgdetailqblistid;
   [Field("productcode")][SqlType("varchar",35)]public string @productcode;
   [Field("qty")][SqlType("float",-1)]public double? @qty;
   [Field("syncaction")][SqlType("varchar",20)]public string @syncaction;
   [Field("addedby")][SqlType("varchar",20)]public string @addedby;
   [Field("addedon")][SqlType("datetime",-1)]public DateTime? @addedon;
   [Field("updatedby")][SqlType("varchar",20)]public string @updatedby;
   [Field("updatedon")][SqlType("datetime",-1)]public DateTime? @updatedon;
   [Field("printsequence")][SqlType("smallint",-1)]public int? @printsequence;

   
   public override void computeAdd()
    {
    }
   
   public override void computeEdit()
    {
    }
   
   public override void validate()//Validate
    {
    }
   
   public results_productgroupsdetail(QueryParams q):base(q)
    {
    }
    
  }
}
