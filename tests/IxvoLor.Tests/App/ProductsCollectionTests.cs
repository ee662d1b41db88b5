/*
 * Checks that the selling screens' product collections list what the Database holds after
 * UpdateProducts and UpdateGroupers stored the server's responses. xUnit makes a new instance for
 * each test, so the constructor seeds a fresh SQLite file every time. The seed is two domestic
 * products (one with TypeId 238), three international ones (two sharing grouper 7), one pinless
 * and one long-distance product, and grouper 7 placed in Mexico. Dispose closes the Database's own
 * connection before deleting the file. Listed turns a collection into short codes so the expected
 * lists read as plain arrays.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using IxvoLor;
using SQLite;
using Xunit;

namespace IxvoLor.Tests.App
{
    /// <summary>
    /// The product lists of the selling screens, read through the app's Database after its own
    /// update methods stored the server's products.
    /// </summary>
    public class ProductsCollectionTests : IDisposable
    {
        /// <summary>The app's Database on a fresh file, as the platform's ISQLite gives it.</summary>
        sealed class FileDatabase : IPpmDependecyService, ISQLite
        {
            /// <summary>
            /// A new GUID names the file, so no two instances, and no two tests, share a database
            /// file.
            /// </summary>
            public readonly string Path = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".db3");
            /// <summary>
            /// Returns this object for any interface it implements and null for any other, so the
            /// Database can ask for ISQLite and get this class back.
            /// </summary>
            public T Get<T>() where T : class => this as T;
            /// <summary>
            /// Each call opens a new connection, always on the same file.
            /// </summary>
            public SQLiteConnection GetConnection() => new SQLiteConnection(Path);
        }

        readonly FileDatabase _file = new FileDatabase();
        readonly Database _database;

        /// <summary>
        /// Every product gets the same two denominations and a carrier name built from its code,
        /// e.g. code 1001 gives "CARRIER 1001"; grouper and type default to 0, meaning no grouper
        /// and the plain type.
        /// </summary>
        static ProductResponse Product(string code, string name, string country, string code3, int grouperId = 0, int typeId = 0) =>
            new ProductResponse { Code = code, Name = name, Country = country, CountryCode3 = code3, CarrierName = "CARRIER " + code,
                                  GrouperId = grouperId, TypeId = typeId, Denominations = { "10", "20" } };

        static readonly ProductResponse Domestic = Product("1001", "Alpha Wireless", "United States", "USA");
        /// <summary>
        /// TypeId 238 is the value the theory expects to be left out of the domestic list, so only
        /// 1001 shows there.
        /// </summary>
        static readonly ProductResponse DomesticExcluded = Product("1004", "Alpha Hidden", "United States", "USA", typeId: 238);
        static readonly ProductResponse International = Product("2001", "Gamma Mexico", "Mexico", "MEX");
        /// <summary>
        /// Grouped1 and Grouped2 share grouper 7, so the international and MEX lists expect a
        /// single G7 entry in their place.
        /// </summary>
        static readonly ProductResponse Grouped1 = Product("2002", "Beta 10", "Mexico", "MEX", grouperId: 7);
        static readonly ProductResponse Grouped2 = Product("2003", "Beta 20", "Mexico", "MEX", grouperId: 7);

        public ProductsCollectionTests()
        {
            _database = new Database(_file);
            // Each call passes the type the list belongs to, and each collection reads its
            // products back by that type.
            _database.UpdateProducts(new List<ProductResponse> { Domestic, DomesticExcluded }, ProductType_Old.DomesticTopup);
            _database.UpdateProducts(new List<ProductResponse> { International, Grouped1, Grouped2 }, ProductType_Old.InternationalTopup);
            _database.UpdateProducts(new List<ProductResponse> { Product("3001", "Delta Pinless", "United States", "USA") }, ProductType_Old.Pinless);
            _database.UpdateProducts(new List<ProductResponse> { Product("4001", "Epsilon Card", "United States", "USA") }, ProductType_Old.LongDistance);
            // Grouper 7 is stored in Mexico, which is why the MEX country list shows G7 ahead of
            // 2001.
            _database.UpdateGroupers(new List<ProductGrouperResponse>
            {
                new ProductGrouperResponse { GrouperId = 7, Name = "Beta Bundles", CountryName = "Mexico", CountryCode2 = "MX", CountryCode3 = "MEX" }
            });
        }

        public void Dispose()
        {
            // The Database's connection is closed first, so the file is no longer held open when
            // it is deleted.
            _database._database.Close();
            File.Delete(_file.Path);
        }

        /// <summary>A product by its code, a grouper as "G" and its id.</summary>
        static string[] Listed(ProductsCollection collection) =>
            collection.Products.Select(p => p is Product ? ((Product)p).Code : "G" + ((ProductGrouper)p).GrouperId).ToArray();

        [Theory]
        [InlineData("domestic", new[] { "1001" })]
        [InlineData("international", new[] { "G7", "2001" })]
        [InlineData("pinless", new[] { "3001" })]
        [InlineData("longdistance", new[] { "4001" })]
        [InlineData("MEX", new[] { "G7", "2001" })]
        public void EachCollectionListsWhatTheDatabaseHoldsForIt(string kind, string[] expected)
        {
            // The last branch takes kind as a three-letter country code; the cast on the
            // LongDistanceCards branch gives the whole conditional chain the common type
            // ProductsCollection.
            ProductsCollection collection =
                kind == "domestic" ? new DomesticTopUp(_database) :
                kind == "international" ? new InternationalTopUp(_database) :
                kind == "pinless" ? new PinlessTopUp(_database) :
                kind == "longdistance" ? (ProductsCollection)new LongDistanceCards(_database) :
                new CountryProduct(_database, kind);

            // Grouped products show as their grouper, in name order; TypeId 238 is never listed.
            Assert.Equal(expected, Listed(collection));
        }

        [Fact]
        public void ACountryListsTheGroupersOfThatCountryNotThoseOfTheirProductsElsewhere()
        {
            // Moves grouper 7 to the United States while its products stay Mexican. The grouper
            // now lists under USA between 1001 and 3001, and MEX keeps only the ungrouped 2001.
            _database.UpdateGroupers(new List<ProductGrouperResponse>
            {
                new ProductGrouperResponse { GrouperId = 7, Name = "Beta Bundles", CountryName = "United States", CountryCode2 = "US", CountryCode3 = "USA" }
            });

            Assert.Equal(new[] { "2001" }, Listed(new CountryProduct(_database, "MEX")));
            Assert.Equal(new[] { "1001", "G7", "3001", "4001" }, Listed(new CountryProduct(_database, "USA")));
        }

        [Fact]
        public void ProductsTheServerNoLongerSendsLeaveTheirCollection()
        {
            // Storing only International under the international type drops Grouped1 and Grouped2,
            // and G7 with them. The domestic list is unchanged, so an update replaces only the
            // products of the type it is given.
            _database.UpdateProducts(new List<ProductResponse> { International }, ProductType_Old.InternationalTopup);

            Assert.Equal(new[] { "2001" }, Listed(new InternationalTopUp(_database)));
            Assert.Equal(new[] { "1001" }, Listed(new DomesticTopUp(_database)));
        }
    }
}
