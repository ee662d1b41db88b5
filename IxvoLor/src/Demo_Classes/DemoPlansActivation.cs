/*
 * Simulates a plans lookup: after two seconds it deserializes a fixed JSON payload listing three
 * plans, with ResponseCode 0 and Status 200.
 */
using System;
using System.Threading.Tasks;
using Newtonsoft.Json;

namespace IxvoLor.Demo_Classes
{
    class DemoPlansActivation
    {
        public static async Task<ComcastPlansProductsResponse> DemoComcastPlansProductsResponse()
        {
            await Task.Delay(2000);
            try
            {
                const string comcastPlansProducts =
                    "{'Data': {'Plans': [{'Code': '302246', 'Name': 'Internet 30 Day $45'},{'Code': '302244', 'Name': 'Internet 30 Day $45'},{'Code': '301534', 'Name': 'Internet 30 Day $45'}],'ReferenceNumber': '10688','ResponseCode': 0,'ResponseDescription': 'Success'},'Count': 0,'Status': 200,'ErrorMessage': 'Success','UpdateNeeded': null}";
                return JsonConvert.DeserializeObject<ComcastPlansProductsResponse>(comcastPlansProducts);
            }
            catch (Exception e)
            {
                // Unlike the orders demo, a failure returns an object, not null: Status is -1 and
                // ErrorMessage holds the exception's message.
                return new ComcastPlansProductsResponse{Status = -1 , ErrorMessage = e.Message};
            }
        }
    }
}
