/*
 * Sends an email through a backend HTTP endpoint. The message and the merchant serial number are
 * put into an EmailRequest, serialized to JSON and posted. The reply is parsed as a
 * CommandResponse, and the outcome is kept only in SuccessfullySent, which callers read after
 * awaiting Send.
 */
using System;
using System.Net;
using System.Threading.Tasks;
using Newtonsoft.Json;

namespace IxvoLor
{
    public class EmailRequest
    {
        public string SerialNumber { get; set; }

        public string To { get; set; }

        public string Subject { get; set; }

        public string Body { get; set; }

        public string Cc { get; set; }
    }

    public class EmailSender
    {
        public bool SuccessfullySent { get; set; }

        public async Task Send(string to, string subject, string body)
        {
            using (var client = new WebClient())
            {
                try
                {
                    client.Headers.Add(HttpRequestHeader.ContentType, "application/json");

                    // The body is URL-encoded before it goes into the JSON, so it travels encoded
                    // while subject and recipient are sent as given.
                    string responseJson = await client.UploadStringTaskAsync(new Uri("http://api.prepaid-backend.example/api/ReceiptServices/SendEmail"), "POST",
                        JsonConvert.SerializeObject(new EmailRequest
                        {
                            Body = WebUtility.UrlEncode(body),
                            SerialNumber = App.Initializer.Merchant.SerialNumber,
                            Subject = subject,
                            To = to
                        }));
                    var response = JsonConvert.DeserializeObject<CommandResponse>(responseJson);

                    // Sent only when the Status inside the reply body is exactly 200; a completed
                    // HTTP call alone is not enough.
                    SuccessfullySent = response.Status == 200;
                }
                catch (Exception)
                {
                    // Network errors, HTTP error codes and unparseable or null replies all end
                    // here as false instead of reaching the caller.
                    SuccessfullySent = false;
                }
            }
        }
    }
}
