/*
 * Downloads a merchant's catalog from a web API and writes it into the local database.
 * UpdateCatalog posts the serial number, merchant id and terminal id as JSON, deserializes the
 * reply, and stops with an alert unless its Status is 200. When the reply carries data,
 * Database.UpdateMerchantCatalog stores it on a background thread, and both the download and
 * update times are logged. Any exception ends in one connectivity alert instead of reaching the
 * caller.
 */
using System;
using System.Net;
using System.Threading.Tasks;
using Newtonsoft.Json;
using Xamarin.Forms;

// ReSharper disable InconsistentNaming

namespace IxvoLor
{
    public class MerchantCatalogUpdate
    {
        private readonly Database _database;

        public MerchantCatalogUpdate(Database database)
        {
            _database = database;
        }

        public async Task UpdateCatalog(string serialNumber, string merchantId, string terminalId)
        {
            try
            {
                MerchantCatalogResponse catalog = null;

                using (var client = new GZipWebClient())
                {
                    client.Headers.Add(HttpRequestHeader.ContentType, "application/json");

                    var start = Environment.TickCount;
                    string responseJson = await client.UploadStringTaskAsync(new Uri("https://api.example/api/merchant/GetMerchantCatalog"), "POST",
                        JsonConvert.SerializeObject(new
                        {
                            serialNumber,
                            merchantId,
                            terminalId,
                        }));
                    catalog = JsonConvert.DeserializeObject<MerchantCatalogResponse>(responseJson);

                    DependencyService.Get<ILog>().Info($"Download Time: {Environment.TickCount - start}ms");

                    // Check webapi resonse status for validation
                    if (catalog?.Status != 200)
                    {
                        await Application.Current.MainPage.DisplayAlert("Web api error", $"ERROR: {catalog?.ErrorMessage}", "Accept");
                        return;
                    }

                    // Insert into database
                    if (catalog?.Data != null)
                    {
                        // Awaiting Task.Run keeps the UI thread free during the database write,
                        // while its exceptions still reach the catch below.
                        await Task.Run(() =>
                        {
                            // Reuses the captured start variable, so this timing covers only the
                            // database write.
                            start = Environment.TickCount;
                            _database.UpdateMerchantCatalog(catalog.Data);
                            DependencyService.Get<ILog>().Info($"Update Time: {Environment.TickCount - start}ms");
                        });
                    }
                }
            }
            catch (Exception)
            {
                // Failures in deserialization, the alert above or the database write also land
                // here and show this same network message.
                await Application.Current.MainPage.DisplayAlert("Network Error", "Cannot update Merchant Catalog products due to connectivity.", "Accept");
            }
        }
    }
}
