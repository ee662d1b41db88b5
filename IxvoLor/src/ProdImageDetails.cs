/*
 * Pairs a product code with the MD5 hash of its image.
 */
namespace IxvoLor
{
    public class ProdImageDetails
    {
        public string ProdCode { get; set; }
        public string ImageMd5Hash { get; set; }
    }
}
