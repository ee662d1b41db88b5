using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Security.Cryptography;
using System.Text;
using System.Threading.Tasks;
using CustomExtensions;
using PerpetualEngine.Storage;
using SQLite;
using Splat;

namespace IxvoLor
{
    public class Database
    {
        /// <summary>
        /// Tells CreateOrDropAllTables whether to create or drop every table in its fixed type
        /// list.
        /// </summary>
        public enum ECreateOrDrop
        {
            Create = 0,
            Drop   = 1,
        }

        /// <summary>
        /// One connection per instance. Every method of this class uses it only inside the static
        /// _locker, so calls from different threads never run against it at the same time.
        /// </summary>
        public readonly SQLiteConnection _database;

        /// <summary>
        /// Only used in the constructor, to resolve the ISQLite service that supplies the
        /// connection.
        /// </summary>
        IPpmDependecyService _dependecyService;

        /// <summary>
        /// Builds the default PpmDependecyService and passes it on, so callers that need a
        /// different ISQLite source can use the other constructor.
        /// </summary>
        public Database()
        :   this(dependecyService: new PpmDependecyService())
        {
        }

        public Database(IPpmDependecyService dependecyService)
        {
            _dependecyService = dependecyService;

            _database = _dependecyService.Get<ISQLite>().GetConnection();

            SetLockingExclusive();

            CreateOrDropAllTables(ECreateOrDrop.Create);
        }

        void SetLockingExclusive()
        {
            lock (_locker)
            {
                _database.Execute("PRAGMA synchronous = OFF");
            }
        }

        public static string DatabaseName = "IxvoLor.db3";

        public static int SunPassReplenish = 320182;
        public static int SunPassDocument  = 320210;

        /// <summary>
        /// Create calls CreateTable for each type, which creates any table that is missing. Drop
        /// removes every listed table. Both run under the lock so no query can interleave with the
        /// schema change.
        /// </summary>
        public void CreateOrDropAllTables(ECreateOrDrop action)
        {
            // This list decides which tables exist. A new mapped type has to be added here, or it
            // is neither created at start-up nor dropped.
            List<Type> allMyTypes =
                new List<Type>
                {
                    typeof(Product),
                    typeof(Country),
                    typeof(Carrier),
                    typeof(LongDistance),
                    typeof(Reloads),
                    typeof(SalesIndex),
                    typeof(Merchant),
                    typeof(Cashier),
                    typeof(Catalog),
                    typeof(BPCategories),
                    typeof(BPBillerDetails),
                    typeof(BPPaymentOptions),
                    typeof(BPBillerPayment),
                    typeof(Toll),
                    typeof(ProductGrouper),
                };

            lock (_locker)
            {
                switch (action)
                {
                    case ECreateOrDrop.Create:
                        foreach (var type in allMyTypes)
                        {
                            _database.CreateTable(type);
                        }
                        break;
                    case ECreateOrDrop.Drop:
                        // DropTable is generic, but the list holds runtime Type values. So the
                        // generic method definition is looked up once and closed over each type
                        // with MakeGenericMethod. It is invoked with no arguments because
                        // DropTable<T>() takes none.
                        MethodInfo dropTableMethod = typeof(SQLiteConnection).GetMethod("DropTable");
                        foreach (Type type in allMyTypes)
                        {
                            MethodInfo dropTableGeneric = dropTableMethod.MakeGenericMethod(type);
                            dropTableGeneric.Invoke(_database, null);
                        }
                        break;
                }
            }
        }

        /// <summary>
        /// Static, so it is shared by every Database instance, and all of them serialize their work
        /// even though each has its own connection. Monitor locks are reentrant, so nested calls
        /// such as DeleteCashier into GetCashier, or UpdateGroupers into InsertCountry, do not
        /// deadlock.
        /// </summary>
        static readonly object _locker = new object();

        /// <summary>
        /// Returns the first Merchant row. If the table is empty, it stores a blank Merchant and
        /// returns that instead, so callers never receive null.
        /// </summary>
        public Merchant GetMerchantDetails()
        {
            lock (_locker)
            {
                var merchant = _database.Table<Merchant>().FirstOrDefault();
                if (merchant != null)
                {
                    return merchant;
                }
            }

            // Runs after the lock is released; SaveMerchantDetails takes it again. The new
            // Merchant has ID 0, so it is inserted, not updated.
            return SaveMerchantDetails(new Merchant());
        }

        /// <summary>
        /// An ID of 0 means a new merchant and leads to Insert; any other ID updates that row. The
        /// same object that was passed in is returned.
        /// </summary>
        public Merchant SaveMerchantDetails(Merchant merchant)
        {
            lock (_locker)
            {
                if (merchant.ID != default(int))
                {
                    _database.Update(merchant);
                }
                else
                {
                    _database.Insert(merchant);
                }
                return merchant;
            }
        }

        //CARRIER
        public int InsertCarrier(String carrierName)
        {
            // Looks a carrier up by exact Name match and inserts it only when absent. For example,
            // "Acme" stored with ID 4 returns 4 and writes nothing. In both cases the result is
            // the carrier's row ID.
            int carrierId = 0;
            lock (_locker)
            {
                // Selects only ID, which is all this method needs from an existing row.
                var serverCarrier = _database.Query<Carrier>("select ID from Carrier where Name == ? Limit 1", carrierName).FirstOrDefault();
                if (serverCarrier == null)
                {
                    //"Carrier not found inserting"
                    _database.Insert(new Carrier() { Name = carrierName });
                    // LastInsertRowid is per connection. It is read inside the same lock as the
                    // Insert, so no other insert through this class can come between them.
                    carrierId = (int)SQLite3.LastInsertRowid(_database.Handle);
                }
                else
                {
                    carrierId = serverCarrier.ID;
                }
            }

            return carrierId;
        }

        /// <summary>
        /// Upserts a country keyed by its name without regard to case, and returns its row ID. A
        /// name that differs only in case, such as "MEXICO" and "mexico", resolves to the same
        /// stored row. That row is then rewritten with the Capitalize() form of the incoming name.
        /// </summary>
        public int InsertCountry(String countryName, String countryCode, String countryCode3)
        {
            int countryId = 0;
            lock (_locker)
            {

                // Both sides are upper-cased, so the lookup ignores case. A null countryName
                // throws here.
                var serverCountry = _database.Query<Country>("select * from country where UPPER(Name) == ? Limit 1", countryName.ToUpper()).FirstOrDefault();
                if (serverCountry == null)
                {
                    var result = _database.Insert(new Country()
                    {
                        Name = countryName.Capitalize(),
                        CountryCode = countryCode,
                        CountryCode3 = countryCode3
                    });

                    countryId = (int)SQLite3.LastInsertRowid(_database.Handle);
                }
                else
                {
                    // Writes only when the capitalized name or either code has changed, which
                    // avoids an Update on every sync for unchanged countries.
                    if (serverCountry.Name != countryName.Capitalize() || serverCountry.CountryCode != countryCode
                                                                       || serverCountry.CountryCode3 != countryCode3)
                    {
                        serverCountry.Name = countryName.Capitalize();
                        serverCountry.CountryCode = countryCode;
                        serverCountry.CountryCode3 = countryCode3;
                        _database.Update(serverCountry);
                    }
                    countryId = serverCountry.ID;
                }
            }

            return countryId;
        }

        /// <summary>
        /// An ID of 0 inserts the product and returns the new rowid. Any other ID updates it and
        /// returns that same ID. UpdateProducts relies on this to get the ID it passes to
        /// SaveProductType.
        /// </summary>
        public int SaveProduct(Product product)
        {
            lock (_locker)
            {
                if (product.ID != 0)
                {
                    _database.Update(product);
                    return product.ID;
                }
                else
                {
                    _database.Insert(product);
                    // The rowid is read under the same lock as the insert, so it belongs to this
                    // product.
                    return (int)SQLite3.LastInsertRowid(_database.Handle);
                }
            }
        }

        /// <summary>
        /// Writes the child row that marks a product's kind, keyed by productId: Toll for SunPass,
        /// LongDistance, or Reloads for the four reload kinds. Any other productType writes
        /// nothing.
        /// </summary>
        public void SaveProductType(ProductResponse serverProduct, int productId, ProductType_Old productType)
        {
            lock (_locker)
            {
                switch (productType)
                {
                    case ProductType_Old.SunPass:
                        // Toll rows are upserted. On an existing row, only MinAmount and MaxAmount
                        // are refreshed from the server product.
                        var tollProduct = (_database.Query<Toll>(String.Format("select * from Toll where ProductID == {0} limit 1", productId))).FirstOrDefault();
                        if (tollProduct == null)
                        {
                            _database.Insert(new Toll()
                            {
                                ProductID = productId,
                                MinAmount = serverProduct.MinAmount,
                                MaxAmount = serverProduct.MaxAmount
                            });
                        }
                        else
                        {
                            tollProduct.MinAmount = serverProduct.MinAmount;
                            tollProduct.MaxAmount = serverProduct.MaxAmount;
                            _database.Update(tollProduct);
                        }

                        break;
                    case ProductType_Old.LongDistance:
                        // LongDistance rows carry only ProductID. They are inserted when missing
                        // and otherwise left untouched.
                        var longDistanceProduct = _database.Query<LongDistance>(String.Format("select * from LongDistance where ProductID == {0} limit 1", productId)).FirstOrDefault();
                        if (longDistanceProduct == null)
                        {
                            _database.Insert(new LongDistance()
                            {
                                ProductID = productId
                            });
                        }

                        break;
                    case ProductType_Old.Pinless:
                    case ProductType_Old.DomesticTopup:
                    case ProductType_Old.InternationalTopup:
                    case ProductType_Old.DirectTv:
                        var reloadProduct = _database.Query<Reloads>(String.Format("select * from Reloads where ProductID == {0} limit 1", productId)).FirstOrDefault();
                        // IsInternational is -1 for Pinless, so the DomesticTopup (0) and
                        // InternationalTopup (1) deletions in RemoveMissingProducts never match a
                        // Pinless row. For the other reload kinds it is 0 when the country starts
                        // with "UNITED STATES" in any case, and 1 otherwise. For example, "United
                        // States" gives 0 and "Mexico" gives 1.
                        var serverReload = new Reloads()
                        {
                            ProductID = productId,
                            MinAmount = serverProduct.MinAmount,
                            MaxAmount = serverProduct.MaxAmount,
                            IsPinless = productType == ProductType_Old.Pinless,
                            IsInternational = productType == ProductType_Old.Pinless ? -1 : Convert.ToInt32(!serverProduct.Country.ToUpper().StartsWith("UNITED STATES")),
                        };
                        if (reloadProduct == null)
                        {
                            _database.Insert(serverReload);
                        }
                        else
                        {
                            // The freshly built row is compared with the stored one through
                            // Reloads.Equals. When they differ, it takes over the stored ID and
                            // replaces the whole row.
                            if (!reloadProduct.Equals(serverReload))
                            {
                                serverReload.ID = reloadProduct.ID;
                                _database.Update(serverReload);
                            }
                        }

                        break;
                }
            }
        }

        /// <summary>
        /// Returns the MD5 digest of the UTF-8 bytes of input as lowercase hex, two characters per
        /// byte. The 16-byte digest therefore gives a 32-character string.
        /// </summary>
        static string GetShaMD5Hash(MD5 shaHash, string input)
        {
            // Convert the input string to a byte array and compute the hash.
            byte[] data = shaHash.ComputeHash(Encoding.UTF8.GetBytes(input));

            // Create a new Stringbuilder to collect the bytes and create a string.
            StringBuilder sBuilder = new StringBuilder();

            // Loop through each byte of the hashed data 
            // and format each one as a hexadecimal string.
            for (int i = 0; i < data.Length; i++)
            {
                sBuilder.Append(data[i].ToString("x2"));
            }

            // Return the hexadecimal string.
            return sBuilder.ToString();
        }

        /// <summary>
        /// Returns no hash: it is the listed response fields plus productType, laid out as one
        /// verbatim multi-line string that keeps the line breaks and leading spaces. A change in
        /// any listed field changes the text. GrouperId, the amounts and the country and carrier
        /// IDs are not part of it.
        /// </summary>
        public string GetHashIdentifier(ProductResponse t, ProductType_Old productType)
        {
            string identifier = $@"{t.Name}
                                {t.Code}
                                {t.Fees}
                                {t.FeeType}
                                {t.ImageDate}
                                {t.DenominationsList}
                                {t.BarCodesList}
                                {t.AskPhoneNumber}
                                {productType}
                                {t.Disclaimer}
                                {t.CountryCode}
                                {t.CountryCode3}
                                {t.DialCode}
                                {t.ExtraDetails}
                                {t.TransactionType}
                                {t.Instructions}
                                {t.InquiryId}
                                {t.TypeId}
                                {t.CategoryId}";

            return identifier;
        }

        /// <summary>
        /// Maps a server response to a Product row. ID defaults to 0 so that SaveProduct inserts;
        /// passing an existing ID makes it update that row instead. The text from GetHashIdentifier
        /// is stored in DataHasIdentifier.
        /// </summary>
        public Product GetProductFromProductResponse(ProductResponse t, ProductType_Old productType, int countryId, int carrierId, int ID = default(int))
        {
            String hash = GetHashIdentifier(t, productType);
            return new Product()
            {
                ID = ID,
                Name = t.Name,
                Code = t.Code,
                Fee = t.Fees,
                FeeType = t.FeeType,
                CountryId = countryId,
                CarrierId = carrierId,
                ImageDate = t.ImageDate,
                DenominationsList = t.DenominationsList,
                BarcodesList = t.BarCodesList,
                AskPhoneNumber = t.AskPhoneNumber,
                Type = productType,
                Disclaimer = t.Disclaimer,
                CountryCode = t.CountryCode,
                CountryCode3 = t.CountryCode3,
                DialCode = t.DialCode,
                ExtraDetails = t.ExtraDetails,
                TransactionType = t.TransactionType,
                GrouperId = t.GrouperId,
                DataHasIdentifier = hash,
                Instructions = t.Instructions,
                InquiryId = t.InquiryId,
                TypeId = t.TypeId,
                CategoryId = t.CategoryId,
            };
        }

        /// <summary>
        /// Syncs one product kind. For each response it ensures the country and carrier rows exist,
        /// matches an existing product by Code, saves the product and then its type-specific child
        /// row. Finally, it deletes stored products of this kind that are missing from the list.
        /// Any exception is logged and returns false. Rows written before the failure stay, because
        /// no transaction wraps the loop.
        /// </summary>
        public bool UpdateProducts(List<ProductResponse> products, ProductType_Old productType)
        {
            try
            {
                foreach (ProductResponse serverProduct in products)
                {
                    Product product = null;
                    // These upserts each take the lock on their own, so they run before the
                    // product lookup and give it the IDs it stores.
                    int     countryId = InsertCountry(serverProduct.Country, serverProduct.CountryCode,
                                                      serverProduct.CountryCode3);
                    int     carrierId = InsertCarrier(serverProduct.CarrierName);
                    lock (_locker)
                    {
                        // Code is the match key. Reusing the stored ID below turns the save into
                        // an update, which keeps child rows and sales indexes pointing at the same
                        // product.
                        product = (_database.Query<Product>("select * from Product where Code == ? limit 1",
                                     serverProduct.Code)).FirstOrDefault();
                    }
                    if (product == null)
                    {
                        product = GetProductFromProductResponse(serverProduct, productType, countryId, carrierId);
                    }
                    else
                    {
                        product = GetProductFromProductResponse(serverProduct, productType, countryId, carrierId, product.ID);
                    }

                    // SaveProductType needs the real row ID. For new products that ID only exists
                    // after the insert.
                    int productId = SaveProduct(product);
                    SaveProductType(serverProduct, productId, productType);
                }

                // Runs only after every product in the list has been saved, so the deletion
                // compares against the complete incoming set.
                RemoveMissingProducts(products, productType);
                return true;
            } catch (Exception ex)
            {
                Console.WriteLine("Exception during Product Update: " + ex.Message + ", " + ex.StackTrace);
                return false;
            }
        }

        /// <summary>
        /// Deletes stored products of the given kind that are not in the incoming list. It then
        /// removes LongDistance, Reloads and Toll rows whose product is gone, and carriers no
        /// product refers to. The sweep runs for every kind, including DirectTv, which deletes no
        /// products itself. Failures are logged and return false.
        /// </summary>
        public bool RemoveMissingProducts(List<ProductResponse> products, ProductType_Old productType)
        {
            // The IN list is plain text made from the response objects joined by commas, and it is
            // concatenated into each statement.
            String productCodes = "(" + string.Join(",", products) + ")";
            try
            {
                lock (_locker)
                {
                    switch (productType)
                    {
                        case ProductType_Old.LongDistance:
                            _database.Query<Product>("delete from Product where id in (select P.id from Product AS P inner join LongDistance AS L on L.ProductID = P.ID where P.Code not in " + productCodes + ")");
                            break;
                        case ProductType_Old.Pinless:
                            _database.Query<Product>("delete from Product where id in (select P.id from Product AS P inner join Reloads as R on R.ProductID = P.ID where R.IsPinless = 1 AND P.Code not in " + productCodes + ")");
                            break;
                        case ProductType_Old.DomesticTopup:
                            _database.Query<Product>("delete from Product where id in (select P.id from Product AS P inner join Reloads as R on R.ProductID = P.ID where R.IsInternational = 0 AND P.Code not in " + productCodes + ")");
                            break;
                        case ProductType_Old.InternationalTopup:
                            _database.Query<Product>("delete from Product where id in (select P.id from Product AS P inner join Reloads as R on R.ProductID = P.ID where R.IsInternational = 1 AND P.Code not in " + productCodes + ")");
                            break;
                        case ProductType_Old.SunPass:
                            // SunPass products are selected by Product.Type rather than through
                            // the Toll join. The type is bound as its integer value.
                            _database.Query<Product>("delete from Product where Type = ? and Code not in " + productCodes, (int)ProductType_Old.SunPass);
                            break;
                        case ProductType_Old.DirectTv:
                            break;
                    }

                    // Query is used to run DELETE statements, so its type argument only shapes the
                    // empty result and does not choose the table.
                    _database.Query<LongDistance>("delete from LongDistance where ProductId not in (select id from Product)");
                    _database.Query<LongDistance>("delete from Reloads where ProductId not in (select id from Product)");
                    _database.Query<LongDistance>("delete from Toll where ProductId not in (select id from Product)");
                    // Carriers are kept only while some product references them. A carrier that
                    // comes back in a later sync is inserted again by InsertCarrier with a new ID.
                    _database.Query<Carrier>("delete from Carrier where id not in (select DISTINCT CarrierId from Product)");
                    return true;
                }
            } catch (Exception ex)
            {
                Console.WriteLine("Error removing products not assigned to profile. Error: {0}", ex.Message);
                return false;
            }
        }

        public IEnumerable<Product> GetAllProducts()
        {
            lock (_locker)
            {
                // ToList runs the query inside the lock; a deferred Table query would only execute
                // after the lock is released.
                return _database.Table<Product>().OrderBy(x => x.Name).ToList();
            }
        }

        public IEnumerable<Product> GetAllProductsWithGroupers()
        {
            lock (_locker)
            {
                // Each row shows the grouper's name when the product has a GrouperId, and the
                // product's own name otherwise. The group-by keeps ungrouped products apart by id,
                // while grouped products share a row whenever their Type/GrouperId expression
                // gives the same value. Only the selected columns are filled in the returned
                // Products.
                var rawQuery = _database.Query<Product>("select pp.id as ID, (case when pp.GrouperId = 0 then pp.Name ELSE pg.Name end) as Name, pp.type as Type, pp.GrouperId as GrouperId, pp.TransactionType as TransactionType from \r\n" +
                                                        "                                                    product as pp left join productgrouper as pg on pp.GrouperId = pg.GrouperId\r\n" +
                                                        "                                                    group by(case when pp.GrouperId = 0 then pp.id ELSE pp.Type + '' + pp.GrouperId end)\r\n" +
                                                        "                                                    order by pp.Type, Name");
                return rawQuery;
            }
        }

        public Product GetProductByCode(String productCode)
        {
            lock (_locker)
            {
                // Returns null when no product has that code.
                return _database.Table<Product>().Where(x => x.Code == productCode).FirstOrDefault();
            }
        }

        public String GetCarrierNameById(int CarrierID)
        {
            lock (_locker)
            {
                // Assumes the carrier exists. When none matches, FirstOrDefault yields null and
                // reading Name throws NullReferenceException.
                return _database.Table<Carrier>().Where(x => x.ID == CarrierID).FirstOrDefault().Name;
            }
        }

        public IEnumerable<Carrier> GetAllCarriers()
        {
            lock (_locker)
            {
                return _database.Table<Carrier>().OrderBy(x => x.Name).ToList();
            }
        }

        public IEnumerable<Carrier> GetCategoryCarriers(ProductType_Old type)
        {
            lock (_locker)
            {
                // Carriers that have at least one product of the given type, sorted by name in
                // memory. The type is bound as its integer value.
                var resultQuery = _database.Query<Carrier>("SELECT * FROM Carrier WHERE Carrier.ID in (SELECT CarrierId FROM Product WHERE Type == ?)", (int) type).OrderBy(p => p.Name);
                return resultQuery;
            }
        }

        public IEnumerable<Product> GetProductsByCarrier(int carrierId)
        {
            lock (_locker)
            {
                return _database.Table<Product>().Where(x => x.CarrierId == carrierId).OrderBy(x => x.Name).ToList();
            }
        }

        public IEnumerable<Product> GetProductsByCarrierAndType(int carrierId, ProductType_Old type)
        {
            lock (_locker)
            {
                return _database.Table<Product>().Where(x => x.CarrierId == carrierId && x.Type == type).OrderBy(x => x.Name).ToList();
            }
        }

        /// <summary>
        /// Upserts product groupers keyed by GrouperId, then deletes stored groupers whose
        /// GrouperId is not in the incoming list. Any exception is logged and returns false.
        /// </summary>
        public bool UpdateGroupers(List<ProductGrouperResponse> groupers)
        {
            try
            {
                foreach (var serverGrouper in groupers)
                {
                    lock (_locker)
                    {
                        // Makes sure the grouper's country exists, since GetCountriesInProducts
                        // resolves grouped products through the grouper's CountryCode3. The nested
                        // lock is taken again on the same thread without blocking.
                        InsertCountry(serverGrouper.CountryName, serverGrouper.CountryCode2, serverGrouper.CountryCode3);
                        var dbGrouper = _database.Table<ProductGrouper>().FirstOrDefault(x => x.GrouperId == serverGrouper.GrouperId);
                        if (dbGrouper == null)
                            _database.Insert(new ProductGrouper
                            {
                                GrouperId = serverGrouper.GrouperId,
                                CarrierId = serverGrouper.CarrierId,
                                CountryCode3 = serverGrouper.CountryCode3,
                                InquiryId = serverGrouper.InquiryId,
                                Name = serverGrouper.Name
                            });
                        else
                        {
                            dbGrouper.GrouperId = serverGrouper.GrouperId;
                            dbGrouper.CarrierId = serverGrouper.CarrierId;
                            dbGrouper.CountryCode3 = serverGrouper.CountryCode3;
                            dbGrouper.InquiryId = serverGrouper.InquiryId;
                            dbGrouper.Name = serverGrouper.Name;
                            _database.Update(dbGrouper);
                        }
                    }
                }

                lock (_locker)
                {
                    // GrouperIds are integers joined straight into the IN list. For example,
                    // groupers 3 and 7 give "not in (3,7)".
                    _database.Query<SalesIndex>("delete from ProductGrouper where GrouperId not in (" + string.Join(",", groupers.Select(g => g.GrouperId)) + ")");
                }

                return true;
            } catch (Exception ex)
            {
                Console.WriteLine("Error updating product groupers indexes. Error: {0}", ex.Message);
                return false;
            }
        }

        /// <summary>
        /// Upserts sales indexes keyed by ProductCode, storing the matching product's current ID.
        /// It then deletes stored indexes missing from the incoming list. Any exception is logged
        /// and returns false.
        /// </summary>
        public bool UpdateSalesIndexes(List<SalesIndexResponse> salesIndex)
        {
            try
            {
                foreach (var serverSalesIndex in salesIndex)
                {
                    lock (_locker)
                    {
                        var product = (_database.Query<Product>("select * from Product where Code == ? limit 1",
                                         serverSalesIndex.ProductCode)).FirstOrDefault();
                        // Entries for products not stored locally are skipped, so every saved
                        // index refers to an existing product.
                        if (product == null)
                            continue;
                        var dbSalesIndex = (_database.Query<SalesIndex>("select * from SalesIndex where ProductCode == ? limit 1", serverSalesIndex.ProductCode)).FirstOrDefault();
                        if (dbSalesIndex == null)
                            _database.Insert(new SalesIndex
                            {
                                Index       = serverSalesIndex.Index,
                                ProductCode = serverSalesIndex.ProductCode,
                                ProductName = serverSalesIndex.ProductName,
                                ProductId   = product.ID
                            });
                        else
                        {
                            dbSalesIndex.Index       = serverSalesIndex.Index;
                            dbSalesIndex.ProductName = serverSalesIndex.ProductName;
                            dbSalesIndex.ProductId   = product.ID;
                            _database.Update(dbSalesIndex);
                        }
                    }
                }

                lock (_locker)
                {
                    // The IN list is the response objects joined by commas in their string form.
                    _database.Query<SalesIndex>("delete from SalesIndex where ProductCode not in (" + string.Join(",", salesIndex) + ")");
                }

                return true;
            } catch (Exception ex)
            {
                Console.WriteLine("Error updating sales indexes. Error: {0}", ex.Message);
                return false;
            }
        }

        /* ====================================================================
         * Catalog Methods
         * ==================================================================*/
        public void SaveCatalog(Catalog catalog)
        {
            lock (_locker)
            {
                // The save is wrapped in a transaction. An ID of 0 inserts the catalog; any other
                // ID updates it.
                _database.BeginTransaction();
                if (catalog.ID != default(int))
                {
                    _database.Update(catalog);
                }
                else
                {
                    _database.Insert(catalog);
                }

                _database.Commit();
            }
        }

        /// <summary>
        /// Deletes every stored catalog whose Code is not among the given catalogs. Codes are
        /// passed as bound parameters. Failures are logged and return false.
        /// </summary>
        public bool RemoveMissingCatalogs(IEnumerable<MerchantCatalog> catalogs)
        {
            object[] codeValues   = catalogs.Select(x => (object)x.Code).ToArray();
            // One placeholder per code: three catalogs give "(?,?,?)", matched in order by the
            // codeValues array.
            string   productCodes = "(" + string.Join(",", codeValues.Select(c => "?")) + ")";
            try
            {
                lock (_locker)
                {
                    _database.Query<Catalog>("delete from Catalog where Code not in " + productCodes, codeValues);
                    return true;
                }
            } catch (Exception ex)
            {
                Console.WriteLine("Error removing product catalog not assigned to profile. Error: {0}", ex.Message);
                return false;
            }
        }

        public IEnumerable<Catalog> GetAllCatalogs()
        {
            lock (_locker)
            {
                return _database.Table<Catalog>().OrderBy(x => x.ProductName).ToList();
            }
        }

        /// <summary>
        /// Replaces the whole catalog table with the given list inside one transaction, and rolls
        /// back on any exception. A null list returns false without touching the table.
        /// </summary>
        public bool UpdateMerchantCatalog(IEnumerable<MerchantCatalog> catalogList)
        {
            if (catalogList == null)
            {
                return false;
            }

            lock (_locker)
            {
                try
                {
                    _database.BeginTransaction();
                    const string ERASE_CATALOG = "delete from Catalog";
                    // The table is cleared only when the list's last element exists. An empty list
                    // therefore keeps the stored catalogs, and the loop inserts nothing.
                    if (catalogList.LastOrDefault() != null)
                    {
                        _database.Query<Catalog>(ERASE_CATALOG);
                    }

                    foreach (MerchantCatalog row in catalogList)
                    {
                        Catalog serverCatalog = null;

                        // Every row is inserted as new with ID 0, because serverCatalog is always
                        // null at this point. Denominations lose their "$" and are joined by
                        // commas: "$10" and "$20" become "10,20". Commissions use the "N" format
                        // of the current culture, so 5 becomes "5.00" under en-US.
                        serverCatalog = new Catalog
                        {
                            ID                = serverCatalog != null ? serverCatalog.ID : default(int),
                            Code              = row.Code,
                            ProductName       = row.ProductName,
                            Denomination      = string.Join(",", row.DenominationCommission.Select(x => x.Denomination.Replace("$", ""))),
                            PercentComission  = string.Join(",", row.DenominationCommission.Select(x => string.Format("{0:N}", x.PercentCommission)))
                        };

                        _database.Insert(serverCatalog);
                    }

                    _database.Commit();

                    return true;
                } catch (Exception ex)
                {
                    // Rolling back the open transaction undoes the delete as well as any inserts,
                    // so the previous catalog survives a failed update.
                    _database.Rollback();

                    Console.WriteLine("Exception during Catalog Update: " + ex.Message + ", " + ex.StackTrace);
                    return false;
                }
            }
        }

        /* ====================================================================
         * Other Methods
         * ==================================================================*/
        public IEnumerable<SalesIndex> GetSalesIndexes()
        {
            lock (_locker)
            {
                // Highest Index first.
                return _database.Table<SalesIndex>().OrderByDescending(x => x.Index).ToList();
            }
        }

        public IEnumerable<Product> GetSalesIndexProduct()
        {
            lock (_locker)
            {
                // Collects product codes in descending Index order. The order of this list later
                // decides the order of the products.
                var productCodes = _database.Table<SalesIndex>().OrderByDescending(x => x.Index).ToList().Select(x => x.ProductCode).ToList();
                // Products are fetched in storage order and then sorted by the position of their
                // code in productCodes. For example, indexes A=5 and B=9 give codes [B, A], so
                // product B comes first.
                return _database.Table<Product>().Where(x => productCodes.Contains(x.Code)).ToList().OrderBy(x => productCodes.IndexOf(x.Code));
            }
        }

        /// <summary>
        /// Products of the given Type that also have a Reloads row, sorted by name in memory.
        /// </summary>
        public IEnumerable<Product> GetReloadProducts(ProductType_Old productType)
        {
            lock (_locker)
            {
                return (_database.Query<Product>("select P.* from (Product as P inner join Reloads as R on R.ProductId = P.ID) where Type == ?", (int) productType)).OrderBy(p => p.Name);
            }
        }

        /// <summary>
        /// Products whose Reloads row is flagged pinless, whatever their Product.Type.
        /// </summary>
        public IEnumerable<Product> GetPinlessProducts()
        {
            lock (_locker)
            {
                return (_database.Query<Product>("select P.* from Product as P inner join Reloads as R on R.ProductId = P.ID where R.IsPinless = 1")).OrderBy(p => p.Name);
            }
        }

        /// <summary>
        /// Products that have a LongDistance row, sorted by name.
        /// </summary>
        public IEnumerable<Product> GetLongDistanceProducts()
        {
            lock (_locker)
            {
                return (_database.Query<Product>("select P.* from Product as P inner join LongDistance as L on L.ProductId = P.ID")).OrderBy(p => p.Name);
            }
        }

        public Product GetProductById(int id)
        {
            lock (_locker)
            {
                return _database.Query<Product>("select * from Product where id == ?", id).FirstOrDefault();
            }
        }

        /// <summary>
        /// The same code is matched against both the two-letter and the three-letter country code
        /// columns.
        /// </summary>
        public IEnumerable<Product> GetProductsInCountryCode(String countryCode)
        {
            lock (_locker)
            {
                return _database.Query<Product>("select * from Product where CountryCode = ? or CountryCode3 = ? order by name", countryCode, countryCode);
            }
        }

        public IEnumerable<Country> GetCountriesInProducts()
        {
            lock (_locker)
            {
                // Picks each product's effective country: its own CountryCode3 when ungrouped, the
                // grouper's when grouped. Duplicates are collapsed and the Country rows are
                // returned ordered by CountryCode3. Countries with no product do not appear.
                return _database.Query<Country>(
                    @"select c.*
                        from Country c inner join
                        (
	                        select case when p.GrouperId = 0 then p.CountryCode3 else pg.CountryCode3 end as CountryCode3
	                        from product p 
	                        left join ProductGrouper pg on p.GrouperId = pg.GrouperId
	                        group by case when p.GrouperId = 0 then p.CountryCode3 else pg.CountryCode3 end
                        ) r on r.CountryCode3 = c.CountryCode3
                        order by CountryCode3");
            }
        }

        public Reloads GetReloadProduct(Product product)
        {
            lock (_locker)
            {
                // Returns null when the product has no Reloads row.
                return _database.Table<Reloads>().Where(x => x.ProductID == product.ID).FirstOrDefault();
            }
        }

        /// <summary>
        /// Clears payment options, biller details and biller-payment links. Bill-payment categories
        /// are kept, so IsBillPaymentEnabled is not affected.
        /// </summary>
        public void RemoveAllBillers()
        {
            lock (_locker)
            {
                _database.DeleteAll<BPPaymentOptions>();
                _database.DeleteAll<BPBillerDetails>();
                _database.DeleteAll<BPBillerPayment>();
            }
        }

        /// <summary>
        /// Upserts categories keyed by ShortName; stored categories absent from the input are kept.
        /// A null argument instead deletes all categories, which makes IsBillPaymentEnabled return
        /// false.
        /// </summary>
        public void SaveBPCategories(IEnumerable<BPCategories> categories)
        {
            lock (_locker)
            {
                if (categories == null)
                {
                    _database.DeleteAll<BPCategories>();
                    return;
                }

                foreach (var category in categories)
                {
                    // An ID of 0 means no stored category has this ShortName.
                    int dbId = _database.Table<BPCategories>().FirstOrDefault(x => x.ShortName == category.ShortName)?.ID ?? default(int);
                    if (dbId != default(int)) { category.ID = dbId; _database.Update(category); } else { _database.Insert(category); }
                }
            }
        }

        /// <summary>
        /// Upserts a biller keyed by ShortName and returns its row ID. A null biller returns 0 and
        /// writes nothing.
        /// </summary>
        public int SaveBPBillerDetails(BPBillerDetails billerDetails)
        {
            if (billerDetails == null) { return default(int); }
            lock (_locker)
            {
                // A missing row collapses to 0 through ?. and ??. This relies on stored IDs never
                // being 0.
                var dbId = (_database.Query<BPBillerDetails>("select * from BPBillerDetails where ShortName == ? limit 1", billerDetails.ShortName)).FirstOrDefault()?.ID ?? default(int);
                if (dbId != default(int))
                {
                    billerDetails.ID = dbId;
                    _database.Update(billerDetails);
                    return dbId;
                }

                _database.Insert(billerDetails);
                return (int)SQLite3.LastInsertRowid(_database.Handle);
            }
        }

        /// <summary>
        /// Upserts a payment option keyed by ProductId and returns that ProductId, which
        /// SaveBPBillersList uses as the link key. A null option returns an empty string.
        /// </summary>
        public string SaveBPPaymentOption(BPPaymentOptions paymentOption)
        {
            if (paymentOption == null) { return string.Empty; }
            lock (_locker)
            {
                int dbId = (_database.Query<BPPaymentOptions>("select * from BPPaymentOptions where ProductId == ? limit 1", paymentOption.ProductId)).FirstOrDefault()?.ID ?? default(int);
                if (dbId != default(int)) { paymentOption.ID = dbId; _database.Update(paymentOption); } else { _database.Insert(paymentOption); }
                return paymentOption.ProductId;
            }
        }

        /// <summary>
        /// Inserts the biller-to-option link only when that BillerId and PaymentProductId pair is
        /// absent, so repeated syncs add no duplicates. An existing pair is never updated. Returns
        /// false only for null.
        /// </summary>
        public bool SaveBPBillerPayment(BPBillerPayment billerPayment)
        {
            if (billerPayment == null) { return false; }
            lock (_locker)
            {
                int dbId = (_database.Query<BPBillerPayment>("select * from BPBillerPayment where BillerId == ? and PaymentProductId == ? limit 1", billerPayment.BillerId, billerPayment.PaymentProductId)).FirstOrDefault()?.ID ?? default(int);
                if (dbId == default(int)) { _database.Insert(billerPayment); }
                return true;
            }
        }

        /// <summary>
        /// Saves each biller, then each of its payment options together with the link between them.
        /// Any exception, including a biller whose PaymentOptions is null, returns false. Rows
        /// saved before that point stay.
        /// </summary>
        public async Task<bool> SaveBPBillersList(IEnumerable<BPBillerDetails> billerDetails)
        {
            try
            {
                if (billerDetails == null) { return false; }
                foreach (var billerDetail in billerDetails)
                {
                    var billerId = SaveBPBillerDetails(billerDetail);
                    foreach (var paymentOption in billerDetail.PaymentOptions)
                    {
                        // Each option runs on the thread pool but is awaited before the next one
                        // starts, so options are saved one at a time and in order. The lock inside
                        // each Save method still serializes database access.
                        await Task.Run(() =>
                        {
                            SaveBPBillerPayment(new BPBillerPayment { BillerId = billerId, PaymentProductId = SaveBPPaymentOption(paymentOption) });
                        });
                    }
                }
            } catch (Exception) { return false; }

            return true;
        }

        public bool IsBillPaymentEnabled()
        {
            lock (_locker)
            {
                // Bill payment counts as enabled as soon as one category row exists.
                return _database.Table<BPCategories>().FirstOrDefault() != null;
            }
        }

        public IEnumerable<BPCategories> GetBPCategories()
        {
            lock (_locker)
            {
                return _database.Query<BPCategories>("select * from BPCategories");
            }
        }

        public IEnumerable<BPBillerDetails> GetBillersForCategory(string category)
        {
            lock (_locker)
            {
                // An empty string returns all billers. Any other value filters on CategoryId. A
                // null category takes the filter branch, and in SQL a comparison with NULL matches
                // no rows.
                if (category == "") { return _database.Query<BPBillerDetails>("select * from BPBillerDetails", category); } else { return _database.Query<BPBillerDetails>("select * from BPBillerDetails where CategoryId = ?", category); }
            }
        }

        public BPBillerDetails GetBillerDetails(int id)
        {
            lock (_locker)
            {
                return (_database.Query<BPBillerDetails>("select * from BPBillerDetails where Id = ?", id)).FirstOrDefault();
            }
        }

        public IEnumerable<BPBillerDetails> GetBillers()
        {
            lock (_locker)
            {
                return _database.Query<BPBillerDetails>("select * from BPBillerDetails");
            }
        }

        public IEnumerable<BPPaymentOptions> GetPaymentOptionsForBiller(int billerId)
        {
            lock (_locker)
            {
                // Options are reached through the BPBillerPayment link table, matching
                // PaymentProductId to ProductId, and sorted by FeeAmount.
                return _database.Query<BPPaymentOptions>("select * from BPPaymentOptions as PO inner join BPBillerPayment as BP on BP.PaymentProductId = PO.ProductId where BillerId = ? order by FeeAmount", billerId);
            }
        }

        public bool IsTollsEnabled()
        {
            lock (_locker)
            {
                // Tolls count as enabled as soon as one Toll row exists.
                return _database.Table<Toll>().FirstOrDefault() != null;
            }
        }

        public TollProduct GetTollProduct(int productCode)
        {
            lock (_locker)
            {
                // Inner joins mean only products with both a Toll row and an existing carrier are
                // found. The result holds just the selected columns.
                return _database.Query<TollProduct>("select Code, Fee, FeeType, MinAmount, MaxAmount from Product as P inner join Toll as T on T.ProductID = P.ID inner join Carrier as C on P.CarrierId = C.ID where Code = ? ", productCode).FirstOrDefault();
            }
        }

        public IEnumerable<Cashier> GetAllCahiers()
        {
            lock (_locker)
            {
                return _database.Query<Cashier>("select * from Cashier order by Number");
            }
        }

        /// <summary>
        /// True only when the cashier query yields at least one row; a null result also gives
        /// false.
        /// </summary>
        public bool CashiersAvailable()
        {
            var cashiers = GetAllCahiers()?.ToList();
            return cashiers?.Count > 0;
        }

        public Cashier GetCashier(string cashierNumber)
        {
            lock (_locker)
            {
                return _database.Table<Cashier>().Where(x => x.Number == cashierNumber).FirstOrDefault();
            }
        }

        public void DeleteCashier(string cashierNumber)
        {
            lock (_locker)
            {
                // The nested lock is reentrant. A missing cashier number makes this a no-op.
                Cashier cashier = GetCashier(cashierNumber);
                if (cashier != null)
                {
                    _database.Delete(cashier);
                }
            }
        }

        /// <summary>
        /// An ID of 0 inserts the cashier, any other ID updates it, and the cashier's Number is
        /// returned. A null cashier returns an empty string.
        /// </summary>
        public string SaveCashier(Cashier cashier)
        {
            if (cashier == null) { return string.Empty; }
            lock (_locker)
            {
                if (cashier.ID != 0)
                {
                    _database.Update(cashier);
                }
                else
                {
                    _database.Insert(cashier);
                }

                return cashier.Number;
            }
        }

        // Directv
        public IEnumerable<Product> GetDirtectTvProducts()
        {
            lock (_locker)
            {
                // Filters on a fixed CategoryId that is written into the SQL text, not bound.
                return (_database.Query<Product>($@"select P.* from Product as P where P.CategoryId = {247}")).OrderBy(p => p.Name);
            }
        }

        // Bill Payment Tolls
        public IEnumerable<Product> GetBillPaymentTollsProducts()
        {
            lock (_locker)
            {
                // Same shape as GetDirtectTvProducts, with a different fixed CategoryId.
                return (_database.Query<Product>($@"select P.* from Product as P where P.CategoryId = {250}")).OrderBy(p => p.Name);
            }
        }

        public IEnumerable<Product> GetPlansProducts(PlanData[] plansAvailable)
        {
            lock (_locker)
            {
                // One placeholder per plan, bound in order to the plans' codes.
                string productCodes = string.Join(",", plansAvailable.Select(c => "?"));
                return (_database.Query<Product>("select P.* from Product as P where P.Code in (" + productCodes + ")", plansAvailable.Select(c => (object)c.Code).ToArray())).OrderBy(p => p.Name);
            }
        }

        /// <summary>
        /// Builds one name-sorted list of the ungrouped products plus the groupers the grouped
        /// products belong to, so each group appears once. Only the grouper query runs inside the
        /// lock. The filtering, Union and sort run later, in memory, when the result is enumerated.
        /// </summary>
        public IEnumerable<BaseClass> CombineProductsAndGroupers(IEnumerable<Product> productsArg)
        {
            lock (_locker)
            {
                var nonGroupedProducts = GetNonGroupedProducts(productsArg);
                // Grouper IDs are integers joined straight into the IN clause. Repeated IDs do no
                // harm, because IN matches each grouper row once.
                var groupedProducts    = string.Join(",", productsArg.Where(x => x.GrouperId > 0).Select(x => x.GrouperId));
                IEnumerable<BaseClass> groupers = _database.Query<ProductGrouper>("select * from ProductGrouper where GrouperId in (" + groupedProducts + ")");
                // Union also drops items it considers equal, using their default equality.
                var MixedProducts      = nonGroupedProducts.Union<BaseClass>(groupers);
                return MixedProducts.OrderBy(p => p is Product ? (p as Product).Name : (p as ProductGrouper).Name);
            }
        }

        /// <summary>
        /// Keeps products with no grouper, except those with TypeId 238. GetProductsByGrouper and
        /// GetProductsByGrouperAndType exclude the same TypeId.
        /// </summary>
        private static IEnumerable<Product> GetNonGroupedProducts(IEnumerable<Product> productsArg)
        {
            return productsArg.Where(p => p.GrouperId == 0
                                          && p.TypeId != 238);
        }

        public IEnumerable<Product> GetProductsByGrouper(int grouperId)
        {
            lock (_locker)
            {
                // Members of one grouper, sorted by name in memory.
                return _database.Query<Product>("select * from Product where GrouperId == ? and TypeId != ? ", grouperId, 238).OrderBy(x => x.Name);
            }
        }

        public IEnumerable<Product> GetProductsByGrouperAndType(int grouperId, ProductType_Old type)
        {
            lock (_locker)
            {
                // Like GetReloadProducts, but limited to one grouper.
                return (_database.Query<Product>("select P.* from (Product as P inner join Reloads as R on R.ProductId = P.ID) where Type == ? and GrouperId == ? and TypeId != ? ", (int)type, grouperId, 238)).OrderBy(p => p.Name);
            }
        }

        public IEnumerable<Product> GetProductsAndGroupersInCountryCode(String countryCode)
        {
            lock (_locker)
            {
                // Ungrouped products match on either of their own country codes, while grouped
                // products match on their grouper's CountryCode3. That is why the same countryCode
                // is bound three times.
                var rawQuery = _database.Query<Product>(@"
                                     select P.* from Product as P left join ProductGrouper as PG on P.GrouperId = PG.GrouperId
                                     where 
                                           (P.GrouperId = 0 and (P.CountryCode = ? or P.CountryCode3 = ?)) or
                                           (P.GrouperId > 0 and (PG.CountryCode3 = ?)) 
                                     order by name", countryCode, countryCode, countryCode);
                return rawQuery;
            }
        }

        public IEnumerable<ProductGrouper> GetAllGroupers()
        {
            lock (_locker)
            {
                // ToList materializes the groupers inside the lock, sorted by name.
                return _database.Table<ProductGrouper>().OrderBy(x => x.Name).ToList();
            }
        }
    }
}
