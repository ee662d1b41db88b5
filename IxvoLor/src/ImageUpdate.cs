/*
 * Keeps the product, carrier and grouper images in the platform image folder in step with a remote
 * image service. Each public method builds a list of local target paths, derives each request URL
 * from a target's file name without its extension, and passes every path to DownloadFileAsync
 * through ForEachAsync. Product images are fetched only when the local file is missing or its MD5
 * hash differs from the supplied one. Carrier and grouper images are fetched every time.
 * DownloadFileAsync catches every error and returns it in its tuple.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Cache;
using System.Threading;
using System.Threading.Tasks;
using Xamarin.Forms;

using Path = System.IO.Path;
using System.Security.Cryptography;
using CustomExtensions;

namespace IxvoLor
{
    public class ImageUpdate
    {
        private readonly Database _database;
        private readonly string _imagePath;

        public string ImagePath => _imagePath;

        public ImageUpdate(Database database)
        {
            // Resolved once, at construction, so the IDocuments service must already be
            // registered; every download target and hash check uses this folder.
            _imagePath = DependencyService.Get<IDocuments>().GetImagesPath();
            _database = database;
        }

        /// <summary>
        /// Returns (remotePath, localPath, null) on success and (remotePath, null, exception) on
        /// any failure: a missing argument, a network error, a timeout cancellation or a failed
        /// file write. timeOut is in milliseconds; the default 450000 is 7.5 minutes.
        /// </summary>
        private static async Task<Tuple<string, string, Exception>> DownloadFileAsync(
            string remotePath, string localPath = null, int timeOut = 450000)
        {
            try
            {
                if (remotePath == null)
                {
                    throw new ArgumentNullException("Remote Path not specified.");
                }

                if (localPath == null)
                {
                    throw new ArgumentNullException("Local Path not specified.");
                }
                
                // NoCacheNoStore neither reads nor fills the request cache, so a changed image on
                // the server is never masked by a cached copy.
                using (var client = new WebClient {
                    CachePolicy = new RequestCachePolicy(RequestCacheLevel.NoCacheNoStore)
                })
                {
                    // The file is written in this handler; write errors are passed back through
                    // written and reach the returned tuple.
                    var written = new TaskCompletionSource<bool>();
                    // Subscribed before the download starts. On a download error it leaves written
                    // unset, but in that case the awaited download below throws first, so written
                    // is never awaited.
                    client.DownloadDataCompleted += async (s, e) =>
                    {
                        if (e.Error == null)
                        {
                            try
                            {
                                var data = e.Result;
                                using (var file = new System.IO.FileStream(localPath, System.IO.FileMode.Create))
                                {
                                    await file.WriteAsync(data, 0, data.Length);
                                }
                                written.TrySetResult(true);
                            }
                            catch (Exception ex)
                            {
                                written.TrySetException(ex);
                            }
                        }
                    };

                    // One-shot timer: it fires once after timeOut milliseconds, because a period
                    // of -1 disables repeats. If the client is still busy, it cancels the
                    // download, which makes the awaited call throw into the outer catch.
                    var timer = new Timer(c =>
                    {
                        if (!(c is WebClient wc) || !wc.IsBusy)
                            return;
                        wc.CancelAsync();
                    }, client, timeOut, -1);

                    // Disposing the timer as soon as the download ends keeps a late firing from
                    // touching the client.
                    using (timer)
                        await client.DownloadDataTaskAsync(new Uri(remotePath));

                    // The handler's asynchronous write can still be running when the download task
                    // completes. Awaiting here holds back success until the file is closed and
                    // rethrows any write error.
                    await written.Task;

                    return new Tuple<string, string, Exception>(remotePath, localPath, null);
                }
            }
            catch (Exception e)
            {
                // A null local path in the tuple marks the failure.
                return new Tuple<string, string, Exception>(remotePath, null, e);
            }
        }

        public async Task DownloadImages(ProdImageDetails[] imgDetailsLst)
        {
            // Start tick for the elapsed-time log line below.
            int time = Environment.TickCount;
            if (imgDetailsLst == null)
            {
                return;
            }

            const string path = "/api/images/";

            var tries = 0;
            var repeat = true;
            while (repeat && tries < 5)
            {
                repeat = false;

                // The query is deferred, so the existence and MD5 checks run only as ForEachAsync
                // enumerates it.
                if (imgDetailsLst
                    ?.Where(TheProdIsNewOrHasChanged)
                    ?.Select(prod => Path.Combine(_imagePath, ImagePathHelper.ProductImageName(prod.ProdCode)))
                    is IEnumerable<string> downloadList)
                {
                    // A target path ending in X.png is requested as the resource X under
                    // /api/images/.
                    await downloadList.ForEachAsync(s => DownloadFileAsync(
                            $"http://prepaidupdate.example{ path }{Path.GetFileNameWithoutExtension(s)}",
                            s, 450000), null);

                    // The logged time covers filtering, hashing and every download since the
                    // method started.
                    DependencyService.Get<ILog>().Info($"Time: {Environment.TickCount - time}ms", "DownloadImages");
                }
            }
        }

        /// <summary>
        /// True when the local PNG is absent, or when its hash differs from prod.ImageMd5Hash.
        /// </summary>
        private bool TheProdIsNewOrHasChanged(ProdImageDetails prod)
        {
            var filePath = Path.Combine(_imagePath, prod.ProdCode + ".png");
            if (!DependencyService.Get<IDocuments>().ImageExist(filePath))
            {
                return true;
            }
            return GetLocalImageMd5Hash(filePath) != prod.ImageMd5Hash;
        }
        private static string GetLocalImageMd5Hash(string imgFileName)
        {
            using (var md5 = MD5.Create())
            {
                using (var stream = DependencyService.Get<IDocuments>().openImg(imgFileName))
                {
                    var array = md5.ComputeHash(stream);
                    // Produces uppercase hex pairs joined by hyphens, so the server hash must use
                    // the same form or every product counts as changed.
                    return BitConverter.ToString(array).ToUpper();
                }
            }
        }

        /// <summary>
        /// Downloads an image for every carrier the database returns, with no change check. When
        /// the database returns null, it skips both the downloads and the log.
        /// </summary>
        public async Task DownloadCarrierImages()
        {
            int time = Environment.TickCount;
            IEnumerable<Carrier> carriers = _database.GetAllCarriers();

            var downloadList = carriers?.Select(c => Path.Combine(
                _imagePath, ImagePathHelper.CarrierImageName(c.Name)));

            const string uri = "/api/images/";
            if (downloadList != null)
            {
                await downloadList.ForEachAsync(s => DownloadFileAsync(
                    "http://prepaidupdate.example" + uri + Path.GetFileNameWithoutExtension(s),
                    s, 450000), null);

                DependencyService.Get<ILog>().Info($"Time: {Environment.TickCount - time}ms",
                    "DownloadCarrierImages");
            }
        }

        /// <summary>
        /// Same flow as DownloadCarrierImages, keyed by GrouperId as a string, with no timing log.
        /// </summary>
        public async Task DownloadGroupersImages()
        {
            IEnumerable<ProductGrouper> groupers = _database.GetAllGroupers();

            var downloadList = groupers?.Select(c => Path.Combine(
                _imagePath, ImagePathHelper.ProductGrouperImageName(c.GrouperId.ToString())));

            const string uri = "/api/images/";
            if (downloadList != null)
            {
                await downloadList.ForEachAsync(s => DownloadFileAsync(
                    "http://prepaidupdate.example" + uri + Path.GetFileNameWithoutExtension(s),
                    s, 450000), null);
            }
        }
    }
}
