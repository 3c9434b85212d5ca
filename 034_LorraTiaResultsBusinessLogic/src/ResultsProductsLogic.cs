/*
 * Serves the products endpoint over Results_Products under the "P&roducts && Pricing Management"
 * module. The constructor records four detail tables that refer to a product by productcode.
 * Create and Update require a valid, non-read-only user and go through the results_products
 * process. Delete requires CanModify and then defers to base.Delete. Read and Count are not
 * overridden, so the versions inherited from ResultsBaseBusinessLogic apply.
 */
using LorraTia.Results.Framework;
using System.Collections.Generic;
using Newtonsoft.Json.Linq;
using System;

namespace LorraTia.Results.BusinessLogic
{
	[Logic(),
	Table("Results_Products"),
    Endpoint("products"),
	Revision("1.0.0.0")]
	public class ResultsProductsLogic : ResultsBaseBusinessLogic
	{

        public ResultsProductsLogic() 
        {
            //Replace List Type and content when defining how to handle children of this table
            this.childrenStructure = new List<Tuple<string, string>>()
            {
                //Tuple.Create("results_projects","acc_id") is required.  "acc_id" is the foreign key in the childtable
                //You can use more than one child if need be Tuple.Create("results_projects", "acc_id"),Tuple.Create("results_projectresources","acc_id")

                Tuple.Create("results_quotesdetail","productcode"),
                Tuple.Create("results_ordersdetail","productcode"),
                Tuple.Create("results_salesordersdetail","productcode"),
                Tuple.Create("results_purchaseordersdetail","productcode")
            };
        }


		public override CreateResponse Create(QueryParams request)
		{
            ResultsUser user = (ResultsUser)request.user;
            bool readOnly = false;
            // The same module string is repeated verbatim in Create, Update and Delete, so
            // changing it means changing all three.
            if (ResultsDesktopAuthProvider.ValidUser(user, "P&roducts && Pricing Management", ref readOnly))
            {
                if (readOnly == false)
                {
                    int pk;
                    pk = (int)ProcessMeta.get("results_products").ProcessAdd(request);
                    CreateResponse retVal = new CreateResponse();
                    retVal.rowsAdded = 1;
                    retVal.success = true;
                    // primaryKey is set to null, so callers get success and a row count but no key
                    // for the new product.
                    retVal.primaryKey = null;
                    return retVal;
                }
                else
                {
                    CreateResponse resp = new CreateResponse();
                    resp.success = false;
                    resp.errorCode = ApiError.ACCESS_DENIED; //LOGGED_IN_USER_IS_READ_ONLY
                    resp.usrMessage = "Products are read only for this user.";
                    return resp;
                }
            }
            else
            {
                CreateResponse resp = new CreateResponse();
                resp.success = false;
                resp.errorCode = ApiError.ACCESS_DENIED;
                return resp;
            }
        }

		public override UpdateResponse Update(QueryParams request)
		{
            ResultsUser user = (ResultsUser)request.user;
            bool readOnly = false;
            if (ResultsDesktopAuthProvider.ValidUser(user, "P&roducts && Pricing Management", ref readOnly))
            {
                if (readOnly == false)
                {
                    // The request goes straight to the results_products process with no
                    // applySecurity call first. success is true only when at least one row
                    // changed.
                    int rowsModified = (int)ProcessMeta.get("results_products").ProcessEdit(request);
                    UpdateResponse retVal = new UpdateResponse();
                    retVal.rowsModified = rowsModified;
                    retVal.success = (rowsModified > 0);
                    return retVal;
                }
                else
                {
                    UpdateResponse resp = new UpdateResponse();
                    resp.success = false;
                    resp.errorCode = ApiError.ACCESS_DENIED; //LOGGED_IN_USER_IS_READ_ONLY
                    resp.usrMessage = "Products are read only for this user.";
                    return resp;
                }
            }
            else
            {
                UpdateResponse resp = new UpdateResponse();
                resp.success = false;
                resp.errorCode = ApiError.ACCESS_DENIED;
                return resp;
            }
        }

		public override DeleteResponse Delete(QueryParams request)
		{
            if (!ResultsDesktopAuthProvider.CanModify("P&roducts && Pricing Management", request))
            {
                // A denied delete throws an ApiException; only a permitted user reaches
                // base.Delete, whose response is returned unchanged.
                throw new ApiException("This user cannot delete products.", null, ApiError.ACCESS_DENIED);
            }
            return base.Delete(request);
        }





    }

}
