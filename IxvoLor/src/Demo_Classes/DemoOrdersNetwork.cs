/*
 * Simulates fetching pending orders. After a two-second wait it deserializes a fixed JSON payload
 * into a PendingOrdersResponse with Json.NET. The payload holds seven orders, matching its
 * OrderCount of 7, with Status 200 and no error message.
 */
using System;
using System.Threading.Tasks;
using Newtonsoft.Json;

namespace IxvoLor.Demo_Classes
{
    public static class DemoOrdersNetwork
    {
        public static async Task<PendingOrdersResponse> GetPendingOrders()
        {
            // The delay runs before parsing, so every caller waits two seconds even when
            // deserialization then fails.
            await Task.Delay(2000);
            try
            {
                // Names and strings use single quotes, which Json.NET accepts in place of double
                // quotes; TotalAmount is text while Amount, Tax and Fee are numbers.
                const string demoOrders =
                    @"{ 'Orders': [ { 'OrderId': 745598, 'Type': 1, 'TotalAmount': '$15.00', 'ProductName': 'AT & T GOPHONE INSTANT LOADS', 'OrderDate': '2017 - 03 - 03T10: 38:37.7141015', 'TerminalId': 10073273, 'Amount': 15, 'Tax': 0, 'Fee': 0 }, { 'OrderId': 745597, 'Type': 0, 'TotalAmount': '$2.14', 'ProductName': 'AFRICAN KING', 'OrderDate': '2017 - 03 - 03T10: 38:23.7833015', 'TerminalId': 10000642, 'Amount': 2, 'Tax': 0.14, 'Fee': 0 }, { 'OrderId': 745596, 'Type': 1, 'TotalAmount': '$30.00', 'ProductName': 'VIVACELL - MTS ARMENIA RTR', 'OrderDate': '2017 - 03 - 03T10: 38:07.5749015', 'TerminalId': 10073273, 'Amount': 30, 'Tax': 0, 'Fee': 0 }, { 'OrderId': 745593, 'Type': 1, 'TotalAmount': '$5.35', 'ProductName': 'YO LLAMO PINLESS', 'OrderDate': '2017 - 03 - 03T10: 37:47.4041015', 'TerminalId': 10000642, 'Amount': 5, 'Tax': 0.35, 'Fee': 0 }, { 'OrderId': 745591, 'Type': 1, 'TotalAmount': '$2.00', 'ProductName': 'METELE PINLESS RTR', 'OrderDate': '2017 - 03 - 03T10: 37:32.0849015', 'TerminalId': 10073273, 'Amount': 2, 'Tax': 0, 'Fee': 0 }, { 'OrderId': 745590, 'Type': 1, 'TotalAmount': '$2.14', 'ProductName': 'OK PINLESS PR RTR', 'OrderDate': '2017 - 03 - 03T10: 37:28.7309015', 'TerminalId': 10000642, 'Amount': 2, 'Tax': 0.14, 'Fee': 0 }, { 'OrderId': 745589, 'Type': 1, 'TotalAmount': '$2.14', 'ProductName': 'METELE PINLESS RTR', 'OrderDate': '2017 - 03 - 03T10: 36:53.4593015', 'TerminalId': 10000642, 'Amount': 2, 'Tax': 0.14, 'Fee': 0 } ], 'OrderCount': 7, 'Status': 200, 'ErrorMessage': null, 'UpdateNeeded': '2017 - 02 - 01T17: 48:59' }";
                return JsonConvert.DeserializeObject<PendingOrdersResponse>(demoOrders);
            }
            catch (Exception)
            {
                // A deserialization failure yields null rather than an error object, so callers
                // must check for null before reading Orders or Status.
                return null;
            }
        }
    }
}
