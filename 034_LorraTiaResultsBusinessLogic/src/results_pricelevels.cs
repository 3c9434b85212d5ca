/*
 * Maps the results_pricelevels table, whose rows hold a level name, an active flag, a levelqbid,
 * and the added, updated and syncaction columns. The computeAdd, computeEdit and validate hooks
 * are empty. Unlike the payment mapping, nothing is derived, stamped or checked here, so addedby,
 * addedon, updatedby and updatedon keep whatever values the caller put in them.
 */
using System;
using LorraTia.Results.Framework;
namespace LorraTia.Results.BusinessLogic
{
 [MappingClass("results_pricelevels")]
 [Revision("1.0.0.0")]
 public class results_pricelevels : RelationalMapping
  {
   [Field("levelid")][SqlType("int",-1)][NotNull][PrimaryKey]public int? @levelid;
   [Field("levelname")][SqlType("varchar",100)]public string @levelname;
   [Field("levelactive")][SqlType("varchar",1)]public string @levelactive;
   [Field("levelqbid")][SqlType("varchar",50)]public string @levelqbid;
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
   
   public results_pricelevels(QueryParams q):base(q)
    {
    }
    
  }
}
