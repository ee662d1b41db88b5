/*
 * Downloads product data, top-seller sales indexes and active product groupers for the current
 * merchant from the update service, then writes each into the shared Database. Each method times
 * its download and its database write with Environment.TickCount and logs both durations. The
 * database write runs inside Task.Run. Product and sales-index failures show a network alert,
 * while grouper failures are silently ignored. The merchant id can be changed between calls with
 * UpdateMerchantId and is read fresh by each request.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using Newtonsoft.Json;
using Xamarin.Forms;

namespace IxvoLor
{
    public class ProductUpdate
    {
        private readonly Database _database;
        /// <summary>
        /// Not readonly so UpdateMerchantId can switch merchants; only requests started after the
        /// change use the new id.
        /// </summary>
        private int _merchantId;

        public ProductUpdate(Database database, int merchantId)
        {
            _merchantId = merchantId;
            _database = database;
        }

        public void UpdateMerchantId(int merchantId)
        {
            _merchantId = merchantId;
        }

        /// <summary>
        /// Returns one code/image-hash pair per downloaded product, or an empty array when any step
        /// fails.
        /// </summary>
        public async Task<ProdImageDetails[]> UpdateProductType(ProductType_Old productType)
        {
            try
            {
                List<ProductResponse> products = null;

                // The client is disposed when the block ends, including on the early return below.
                using (var client = new GZipWebClient())
                {


                    int merchantId = this._merchantId;
                    
                    int time = System.Environment.TickCount;
                    // The product type enum is sent as its integer value in the query string.
                    byte[] responseData = await client.DownloadDataTaskAsync(new Uri(string.Format("{0}/api/products?merchantId={1}&productType={2}", "http://update.example", merchantId, (int)productType)));
                    products = JsonConvert.DeserializeObject<List<ProductResponse>>(Encoding.Default.GetString(responseData));
                    // Runs before the database write, so stored carrier names never contain an
                    // ampersand.
                    SanitizeCarriersName(products);
                    Xamarin.Forms.DependencyService.Get<ILog>().Info("(" + productType.ToString() + ")" + " Download Time: " + (System.Environment.TickCount - time).ToString() + "ms");

                    // The database write runs on a pool thread; the captured time variable is
                    // reset inside it so the second log measures only the write.
                    await Task.Run(() =>
                    {
                        time = System.Environment.TickCount;
                        this._database.UpdateProducts(products, productType);
                        Xamarin.Forms.DependencyService.Get<ILog>().Info("(" + productType.ToString() + ")" + " Update Time: " + (System.Environment.TickCount - time).ToString() + "ms");
                    });

                    // Built from the same list that was written, so the pairs match the stored
                    // products.
                    var imageList = products.Select(p => new ProdImageDetails { ProdCode = p.Code, ImageMd5Hash = p.ImageMD5 }).ToArray();

                    return imageList;
                }
            }
            catch (Exception ex)
            {
                // Catches failures in the download, JSON parsing and database write alike, then
                // falls through to the empty result.
                await Xamarin.Forms.Application.Current.MainPage.DisplayAlert("Network Error", "Cannot update " + productType.ToString() + " products due to connectivity.", "Accept");
            }

            return new ProdImageDetails[0];
        }

        public void SanitizeCarriersName(List<ProductResponse> products)
        {
            foreach (var item in products)
            {
                // Null entries and null names are skipped; for example, "A&B" becomes "AB".
                if (item?.CarrierName?.Contains("&") ?? false)
                {
                    item.CarrierName = item.CarrierName.Replace("&", "");
                }
            }
        }

        //Top Seller Update
        public async Task UpdateSalesIndexes()
        {
            try
            {
                List<SalesIndexResponse> indexes = null;
                using (var client = new System.Net.WebClient())
                {


                    int time = System.Environment.TickCount;
                    // Uses a plain WebClient, unlike the product download, and the same timing and
                    // Task.Run pattern.
                    byte[] responseData = await client.DownloadDataTaskAsync(new Uri(string.Format("{0}/api/merchants/IndexByMerchant/?merchantId={1}", "http://update.example", this._merchantId)));
                    indexes = JsonConvert.DeserializeObject<List<SalesIndexResponse>>(Encoding.Default.GetString(responseData));
                    Xamarin.Forms.DependencyService.Get<ILog>().Info("Download Time: " + (System.Environment.TickCount - time).ToString() + "ms");

                    await Task.Run(() =>
                    {
                        time = System.Environment.TickCount;
                        this._database.UpdateSalesIndexes(indexes);
                        Xamarin.Forms.DependencyService.Get<ILog>().Info("Update Time: " + (System.Environment.TickCount - time).ToString() + "ms");
                    });
                }
            }
            catch (Exception ex)
            {
                // After the alert the method simply completes, leaving the sales indexes as they
                // were.
                await Xamarin.Forms.Application.Current.MainPage.DisplayAlert("Network Error", " Cannot update Top-Seller products due to connectivity.", "Accept");
            }
        }

        //Group update goes Here
        public async Task UpdateProductGroupers()
        {
            try
            {
                List<ProductGrouperResponse> groupers = null;
                using (var client = new System.Net.WebClient())
                {


                    int time = System.Environment.TickCount;
                    // The endpoint returns only active groupers, which replace what UpdateGroupers
                    // stores.
                    byte[] responseData = await client.DownloadDataTaskAsync(new Uri(string.Format("{0}/api/products/activegroupers/?merchantId={1}", "http://update.example", this._merchantId)));
                    groupers = JsonConvert.DeserializeObject<List<ProductGrouperResponse>>(Encoding.Default.GetString(responseData));
                    Xamarin.Forms.DependencyService.Get<ILog>().Info("Download Time: " + (System.Environment.TickCount - time).ToString() + "ms");

                    await Task.Run(() =>
                    {
                        time = System.Environment.TickCount;
                        this._database.UpdateGroupers(groupers);
                        Xamarin.Forms.DependencyService.Get<ILog>().Info("Update Time: " + (System.Environment.TickCount - time).ToString() + "ms");
                    });
                }
            }
            catch (Exception ex)
            {
                // [Android network error]. It is OK if we are unable to update these items.
            }
        }
    }
}
