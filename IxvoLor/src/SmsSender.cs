/*
 * Sends a text message through an SMS web service and records the outcome in SuccessfullySent and
 * ErrorMessage for the caller to read after awaiting. A leading 1 is added to the phone number
 * when it lacks one. The request's password is a hash of that number plus the current short date.
 * A reply Status of "0" means sent, and the reply's Description is kept as ErrorMessage. SendV2
 * uses the shared REST client; the obsolete Send cannot be called, because its Obsolete attribute
 * is marked as an error.
 */
using CustomExtensions;
using System;
using System.Net;
using System.Threading.Tasks;
using Newtonsoft.Json;
using RestSharp;

namespace IxvoLor
{
    public class SmsRequest
    {
        public string Password { get; set; }

        public string Phone { get; set; }

        public string Text { get; set; }

        /// <summary>
        /// The same short-date string that is folded into the password hash.
        /// </summary>
        public string DateTime { get; set; }
    }

    public class SmsResponse
    {
        /// <summary>
        /// Held as a string; only "0" counts as sent.
        /// </summary>
        public string Status { get; set; }

        public string Description { get; set; }
    }

    public class SmsSender
    {
        public bool SuccessfullySent { get; set; }

        /// <summary>
        /// Starts empty and changes only when a reply body is parsed, so a failed request leaves
        /// the previous text.
        /// </summary>
        public string ErrorMessage { get; set; } = "";

        [Obsolete("Send is deprecated, please use SendV2 instead.",true )]
        public async Task Send(string phoneNumber, string textMessage)
        {
            phoneNumber = phoneNumber.StartsWith("1", StringComparison.CurrentCultureIgnoreCase) ? phoneNumber : "1" + phoneNumber;

            using (var client = new WebClient())
            {
                try
                {
                    client.Headers.Add(HttpRequestHeader.ContentType, "application/json");

                    client.UploadStringCompleted += (object sender, UploadStringCompletedEventArgs e) =>
                    {
                        if (e.Error == null)
                        {
                            var response = JsonConvert.DeserializeObject<SmsResponse>(e.Result);

                            SuccessfullySent = response.Status == "0";
                            ErrorMessage = response.Description;
                        }
                    };
                    var now = DateTime.Now.ToShortDateString();

                    await client.UploadStringTaskAsync(new Uri("https://sms.prepaid-services.example/sms/SendSMS/send"), "POST",
                        JsonConvert.SerializeObject(new SmsRequest
                        {
                            Phone = phoneNumber,
                            Text = textMessage,
                            DateTime = now,
                            Password = StringExtension.Md5Hash(phoneNumber + now)
                        }));

                }
                catch (Exception)
                {
                    SuccessfullySent = false;
                }
            }
        }

        public async Task SendV2(string phoneNumber, string textMessage)
        {
            // Example: 5551234 becomes 15551234, while 15551234 is kept. A null number throws
            // here, outside the try, so the exception reaches the caller.
            phoneNumber = phoneNumber.StartsWith("1", StringComparison.CurrentCultureIgnoreCase) ? phoneNumber : "1" + phoneNumber;

            try
            {
                RestRequest request = new RestRequest("sms/SendSMS/send", Method.POST);
                request.AddHeader("Content-Type", "application/json");
                // One captured date value feeds both DateTime and the password, so the two always
                // agree; the format follows the current culture.
                var now = DateTime.Now.ToShortDateString();
                request.AddJsonBody(new SmsRequest
                {
                    Phone = phoneNumber,
                    Text = textMessage,
                    DateTime = now,
                    Password = StringExtension.Md5Hash(phoneNumber + now)
                });
                // The relative path is resolved against the client that
                // MRestClient.GallafenCorpClient returns.
                IRestResponse response = await MRestClient.GallafenCorpClient().ExecuteTaskAsync(request);
                // A non-successful HTTP reply leaves both properties unchanged, so a reused
                // instance keeps the previous send's result.
                if (response.IsSuccessful())
                {
                    var sms = JsonConvert.DeserializeObject<SmsResponse>(response.Content);

                    SuccessfullySent = sms.Status == "0";
                    // Description is copied on failure as well as on success.
                    ErrorMessage = sms.Description;
                }
            }
            catch (Exception)
            {
                // ErrorMessage is not updated here, so it keeps whatever it held before.
                SuccessfullySent = false;
            }
        }
    }
}
