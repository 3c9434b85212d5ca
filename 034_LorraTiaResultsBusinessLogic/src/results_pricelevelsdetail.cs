/*
 * Maps results_pricelevelsdetail rows, each pairing a levelqbid and a productcode with a
 * customprice held as a nullable double from a money column. Its add, edit and validate hooks are
 * all empty, so rows are neither adjusted nor checked here. The audit columns keep whatever values
 * the caller assigned.
 */
using System;
using LorraTia.Results.Framework;
namespace LorraTia.Results.BusinessLogic
{
 [MappingClass("results_pricelevelsdetail")]
 [Revision("1.0.0.0")]
 public class results_pricelevelsdetail : RelationalMapping
  {
   [Field("levdetid")][SqlType("int",-1)][NotNull][PrimaryKey]public int? @levdetid;
   [Field("levelqbid")][SqlType("varchar",50)]public string @levelqbid;
   [Field("productcode")][SqlType("varchar",35)]public string @productcode;
   [Field("customprice")][SqlType("money",-1)]public double? @customprice;
   [Field("addedby")][SqlType("varchar",20)]public string @addedby;
   [Field("addedon")][SqlType("datetime",-1)]public DateTime? @addedon;
   [Field("updatedby")][SqlType("varchar",20)]public string @updatedby;
   [Field("updatedon")][SqlType("datetime",-1)]public DateTime? @updatedon;
   [Field("syncaction")][SqlType("varchar",20)]public string @syncaction;

   
   public override void computeAdd()
    {
    }
   
   public override void computeEdit()
    {
    }
   
   public override void validate()//Validate
    {
    }
   
   public results_pricelevelsdetail(QueryParams q):base(q)
    {
    }
    
  }
}
