/*
 * Returns canned SunPass data for demo mode: a fixed balance of 9, and transponder and document
 * lookups parsed from fixed JSON after a two-second delay. The transponder response embeds
 * GetDemoBalance, so it agrees with CurrentDemoBalance and with the balance TicketTollsCoreSection
 * prints. Parse failures return a response with -1 and the exception message instead of throwing.
 */
using IxvoLor.Demo_Classes;
using Newtonsoft.Json;
using System;
using System.Threading.Tasks;

namespace IxvoLor
{
    public static class DemoTollPage
    {
        public static int GetDemoBalance() => 9;

        public async static Task<string> CurrentDemoBalance()
        {
            await Task.Delay(2000);
            // C2 formats 9 as currency with two decimals in the current culture, e.g. "$9.00"
            // under en-US.
            return string.Format("{0:C2}", GetDemoBalance());
        }

        public async static Task<SunPassTransInfoResponse> DemoSunpassTransporderInfoRquestResponse()
        {
            await Task.Delay(2000);

            try
            {
                // Json.NET accepts the single-quoted JSON, and the balance is concatenated in as a
                // bare integer.
                string response = @"{ 'Data':{ 'purchaseIdField':'33901','currentBalanceField':"+GetDemoBalance()+",'minimumReplenishmentAmountField':10.0,'timestampField':'2016-09-16T16:36:30.6224188-04:00','responseCodeField':0,'responseDescriptionField':'Success','referenceNumberField':33901},'Count':0,'Status':200,'ErrorMessage':'Success','UpdateNeeded':null}";

                return JsonConvert.DeserializeObject<SunPassTransInfoResponse>(response);

            }
            catch (Exception e)
            {
                return new SunPassTransInfoResponse()
                {
                    ResponseCode = -1,
                    ResponseDescription = e.Message
                };
            }
        }

        public async static Task<SunPassDocsInfoResponse> DemoSunpassDocumentInfoRequestResponse()
        {
            await Task.Delay(2000);

            try
            {
                // The three unpaid document amounts, 6.35 + 4.78 + 5.35, add up to the 16.48 list
                // total in the same string.
                string response = @"{ 'Data':{ 'purchaseIdField':'33900','timeStampField':'2016-09-16T15:07:13.5069736-04:00','unpaidDocumentListField':[{'documentIdField':'6225-TKK','documentPaymentAmountField':6.35},{'documentIdField':'7095-TKI','documentPaymentAmountField':4.78},{'documentIdField':'7096-TKI','documentPaymentAmountField':5.35}],'unpaidDocumentListAmountField':16.48,'responseMessageField':'Success','responseDescriptionField':'Success','responseCodeField':0,'referenceNumberField':33900,'requestedDocumentField':{'documentIdField':'6225-TKK','documentPaymentAmountField':6.35},'fee':1.5},'Count':0,'Status':200,'ErrorMessage':'Success','UpdateNeeded':null}";

                return JsonConvert.DeserializeObject<SunPassDocsInfoResponse>(response);
            }
            catch (Exception e)
            {
                // Failure here sets StatusCode and ErrorMessage, unlike the ResponseCode fields
                // used by the transponder failure above.
                return new SunPassDocsInfoResponse()
                {
                    StatusCode = -1,
                    ErrorMessage = e.Message
                };
            }
        }
    }
}
