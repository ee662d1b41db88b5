/*
 * Wraps one backend request, posts it as JSON and leaves the parsed result in OrderResponse. Each
 * constructor stores one kind of request, and then only the matching method can run:
 * PlaceRemoteOrder, PlaceRemoteSimOrder, ExecuteRemoteOrder or RequestRemoteReport. The other
 * methods throw because their request field is still null. An UpdateNeeded time in a reply is
 * copied into App.Initializer.UpdateDateTime. On the network paths, failures become a response
 * with Status -1 instead of an exception.
 */
using System;
using System.Net;
using System.Threading.Tasks;
using Newtonsoft.Json;

namespace IxvoLor
{
    public class RemoteCommand
    {
        /// <summary>
        /// Exactly one of these four is set by the constructor used; the others stay null and serve
        /// as the guard against calling the wrong method.
        /// </summary>
        private readonly AddOrderRequest _addOrderRequest;
        private readonly SimActivationOrder _addSimOrderRequest;
        private readonly ExecuteOrderRequest _executeOrderRequest;
        private readonly ReportRequest _reportRequest;

        /// <summary>
        /// Written by whichever method ran; null until one of them completes.
        /// </summary>
        public CommandResponse OrderResponse { get; set; }

        public RemoteCommand(AddOrderRequest orderRequest)
        {
            // A null request is rejected at construction, so each method's own null check trips
            // only when a different constructor was used.
            if (orderRequest == null)
            {
                throw new ArgumentException();
            }

            _executeOrderRequest = null;
            _addOrderRequest = orderRequest;
            // The caller's object is changed in place: its order date becomes the local time at
            // construction, as a culture-formatted string, not the time of sending.
            _addOrderRequest.OrderDate = DateTime.Now.ToString();
        }

        public RemoteCommand(SimActivationOrder orderRequest)
        {
            if (orderRequest == null)
            {
                throw new ArgumentException();
            }

            _executeOrderRequest = null;
            // Unlike the add-order constructor, this one stamps no order date.
            _addSimOrderRequest = orderRequest;
        }

        public RemoteCommand(ExecuteOrderRequest orderRequest)
        {
            if (orderRequest == null)
            {
                throw new ArgumentException();
            }

            _addOrderRequest = null;
            _executeOrderRequest = orderRequest;
        }

        public RemoteCommand(ReportRequest reportRequest)
        {
            if (reportRequest == null)
            {
                throw new ArgumentNullException();
            }

            _reportRequest = reportRequest;
        }

        /// <summary>
        /// Valid only on an instance built from an AddOrderRequest.
        /// </summary>
        public async Task PlaceRemoteOrder()
        {
            if (_addOrderRequest == null)
            {
                throw new ArgumentNullException();
            }

            using (var client = new WebClient())
            {
                try
                {
                    client.Headers.Add(HttpRequestHeader.ContentType, "application/json");

                    string responseJson = await client.UploadStringTaskAsync(new Uri("http://api.prepaid-backend.example/api/orders/addorder"), "POST", JsonConvert.SerializeObject(_addOrderRequest));
                    OrderResponse = JsonConvert.DeserializeObject<AddOrderResponse>(responseJson);

                    // The existing UpdateDateTime is kept when the reply has no UpdateNeeded, so
                    // only a server-provided time replaces it; the other methods follow the same
                    // rule.
                    App.Initializer.UpdateDateTime = OrderResponse.UpdateNeeded.HasValue ? OrderResponse.UpdateNeeded.GetValueOrDefault() : App.Initializer.UpdateDateTime;
                }
                catch (Exception ex)
                {
                    // HTTP error codes, bad JSON and a reply that parses to null all become Status
                    // -1 with the exception message, so callers check Status instead of catching.
                    OrderResponse = new AddOrderResponse { Status = -1, ErrorMessage = ex.Message };
                }
            }
        }

        public async Task PlaceRemoteSimOrder()
        {
            if (_addSimOrderRequest == null)
            {
                throw new ArgumentNullException();
            }
            using (var client = new WebClient())
            {
                try
                {
                    client.Headers.Add(HttpRequestHeader.ContentType, "application/json");

                    string json = JsonConvert.SerializeObject(_addSimOrderRequest);
                    // This endpoint sits under the v2 API path, unlike the other order endpoints.
                    string responseJson = await client.UploadStringTaskAsync(new Uri("http://api.prepaid-backend.example/api/v2/orders/addactivatesimorder"), "POST", json);
                    OrderResponse = JsonConvert.DeserializeObject<AddOrderResponse>(responseJson);

                    App.Initializer.UpdateDateTime = OrderResponse.UpdateNeeded.HasValue ? OrderResponse.UpdateNeeded.GetValueOrDefault() : App.Initializer.UpdateDateTime;
                }
                catch (Exception)
                {
                    // Unlike the other methods, the exception text is replaced by a fixed message.
                    OrderResponse = new AddOrderResponse { Status = -1, ErrorMessage = "Unexpected error on endpoint services." };
                }
            }
        }

        public async Task ExecuteRemoteOrder()
        {
            if (_executeOrderRequest == null)
            {
                throw new ArgumentNullException();
            }

            using (var client = new WebClient())
            {
                try
                {
                    client.Headers.Add(HttpRequestHeader.ContentType, "application/json");

                    string responseJson = await client.UploadStringTaskAsync(new Uri("http://api.prepaid-backend.example/api/orders/executeorder"), "POST", JsonConvert.SerializeObject(_executeOrderRequest));
                    OrderResponse = JsonConvert.DeserializeObject<ExecuteOrderResponse>(responseJson);

                    App.Initializer.UpdateDateTime = OrderResponse.UpdateNeeded.HasValue ? OrderResponse.UpdateNeeded.GetValueOrDefault() : App.Initializer.UpdateDateTime;
                }
                catch (Exception ex)
                {
                    OrderResponse = new ExecuteOrderResponse { Status = -1, ErrorMessage = ex.Message };
                }
            }
        }

        public async Task RequestRemoteReport()
        {
            // In demo mode the response is built locally from the report's start date, end date
            // and date type; nothing is posted and UpdateDateTime is left as it is.
            if (App.Initializer.Preferences.Get<bool>(Preference.DemoMode))
            {
                OrderResponse = await Demo_Classes.DemoSalesReportPage.RequestRemoteReport(_reportRequest.StartDate, _reportRequest.EndDate, _reportRequest.DateType);
            }
            else
            {
                if (_reportRequest == null)
                {
                    throw new ArgumentNullException();
                }

                using (WebClient client = new WebClient())
                {
                    try
                    {
                        client.Headers.Add(HttpRequestHeader.ContentType, "application/json");

                        string responseJson = await client.UploadStringTaskAsync(new Uri("http://api.prepaid-backend.example/api/Sales/GetPaxTerminalSales"),
                                           "POST",
                                           JsonConvert.SerializeObject(_reportRequest));
                        // Report replies are parsed as a plain CommandResponse.
                        OrderResponse = JsonConvert.DeserializeObject<CommandResponse>(responseJson);

                        App.Initializer.UpdateDateTime = OrderResponse.UpdateNeeded.HasValue ? OrderResponse.UpdateNeeded.GetValueOrDefault() : App.Initializer.UpdateDateTime;
                    }
                    catch (Exception ex)
                    {
                        OrderResponse = new CommandResponse { Status = -1, ErrorMessage = ex.Message };
                    }
                }
            }
        }
    }
}
