/*
 * Drives GeneralSearchPage and SelectCountryPage the way the keypad and list do. Keys go through
 * the pages' commands with a settle after each, and waits cover filtering that finishes off the
 * main thread. A tap is simulated by setting the list's selection and calling the page's handler;
 * the page found at Application.Current.MainPage afterwards is taken as the one opened. Expected
 * groups and names are those of the terminal's data loaded by PageHost.Run.
 */
using System.Linq;
using System.Windows.Input;
using Xamarin.Forms;
using Xunit;

namespace IxvoLor.Tests.Pages
{
    using App = IxvoLor.App;

    /// <summary>
    /// The product search and the choice of a destination country over the terminal's
    /// data: the groups they list, what typing leaves, and the page a tap opens.
    /// </summary>
    public class SearchTests : PageTests
    {
        static void Type(ICommand command, params string[] keys)
        {
            foreach (var key in keys)
            {
                command.Execute(key);
                // Lets the page run what this key posts before the next key arrives.
                PageHost.Settle();
            }
        }

        /// <summary>
        /// Waits until the page shows what a filter off the main thread leaves; the asserts that
        /// follow say what is wrong when it never does.
        /// </summary>
        static void Until(System.Func<bool> shown)
        {
            try
            {
                // A timeout is swallowed so the assert that follows reports the state actually
                // reached.
                PageHost.RunUntil(shown);
            }
            catch (System.TimeoutException)
            {
            }
        }

        static Page Tap(ListView list, object item, System.Action<object, ItemTappedEventArgs> onItemSelected)
        {
            list.SelectedItem = item;
            // The handler gets null event args, so it must find the item through the SelectedItem
            // set above.
            onItemSelected(list, null);
            PageHost.Settle();
            // The page opened is read as the app's main page once posted navigation has run.
            return Application.Current.MainPage;
        }

        [Fact]
        public void GeneralSearchGroupsByCategoryFiltersByNameAndOpensTheChoice() => PageHost.Run(app =>
        {
            var page = new GeneralSearchPage("", App.Initializer.TimeoutTimer);
            PageHost.Open(page);
            // Waits for all seven category groups and for the first search to end.
            Until(() => page.ProductsGrouped?.Count == 7 && !page.IsSearching);
            // Names of one category in listed order; Single throws if the category is absent.
            string[] Names(string category) => page.ProductsGrouped.Single(g => g.Key == category).Select(p => p.Name).ToArray();
            // The filter runs off the main thread and may take longer than a settle on a busy machine.
            void Search(ICommand command, params string[] keys)
            {
                Type(command, keys);
                PageHost.RunUntil(() => !page.IsSearching);
                PageHost.Settle();
            }

            Assert.Equal(new[] { "Pin Cards", "Wireless TopUp", "Bills", "International TopUp", "Others", "Tolls", "Pinless Cards" }, page.ProductsGrouped.Select(g => g.Key));
            Assert.Equal(new[] { "CAPITAL ONE CARD", "COMCAST XFINITY", "FLORIDA POWER AND LIGHT", "MIAMI WATER AND SEWER" }, Names("Bills"));
            Assert.Equal(new[] { "CLARO GUATEMALA", "TELCEL" }, Names("International TopUp"));

            // Typing S then U leaves SUNPASS alone, in a single Tolls group.
            Search(page.AddCharCommand, "S", "U");
            Assert.Equal("Tolls", page.ProductsGrouped.Single().Key);
            Assert.Equal(new[] { "SUNPASS" }, Names("Tolls"));
            // SUX matches no product, so no group remains and the loading label shows the empty
            // result.
            Search(page.AddCharCommand, "X");
            Assert.Empty(page.ProductsGrouped);
            Assert.Equal("No Products Found", page.FindByName<Label>("labelLoading").Text);
            // CLR through DeleteCharCommand clears the whole filter, not one character, and all
            // seven groups return.
            Search(page.DeleteCharCommand, "CLR");
            Assert.Equal(7, page.ProductsGrouped.Count);

            var list = page.FindByName<ListView>("listProducts");
            var all = page.ProductsGrouped.SelectMany(g => g).ToList();
            // A biller opens its account page, an international carrier its product list, a top-up
            // its purchase details and SUNPASS its replenish page.
            Assert.IsType<BPAccountPage>(Tap(list, all.Single(p => p.Name == "FLORIDA POWER AND LIGHT"), page.OnItemSelected));
            Assert.IsType<ProductSelectPage>(Tap(list, all.Single(p => p.Name == "TELCEL"), page.OnItemSelected));
            Assert.IsType<PurchaseDetailsPage>(Tap(list, all.Single(p => p.Name == "ATT PREPAID REFILL"), page.OnItemSelected));
            Assert.IsType<ReplenishPage>(Tap(list, all.Single(p => p.Name == "SUNPASS"), page.OnItemSelected));
        });

        [Fact]
        public void SelectCountryGroupsByInitialFiltersByNameAndOpensItsProducts() => PageHost.Run(app =>
        {
            var page = new SelectCountryPage(App.Initializer.TimeoutTimer);
            PageHost.Open(page);
            // Countries are grouped by initial, giving three groups.
            Until(() => page.CountriesGrouped?.Count() == 3);
            Country Named(string name) => page.CountriesGrouped.SelectMany(g => g).Single(c => c.Name == name);

            Assert.Equal(new[] { "G", "M", "U" }, page.CountriesGrouped.Select(g => g.Key));
            // ME leaves Mexico alone.
            Type(page.AddCharCommand, "M", "E");
            Until(() => page.CountriesGrouped.Count() == 1);
            Assert.Equal(new[] { "Mexico" }, page.CountriesGrouped.SelectMany(g => g).Select(c => c.Name));
            // Each DEL removes one character, so two undo ME.
            Type(page.DeleteCharCommand, "DEL", "DEL");
            Until(() => page.CountriesGrouped.Count() == 3);
            Assert.Equal(3, page.CountriesGrouped.Count());

            // Several products list them; a single product opens it, a single grouper lists its products.
            var list = page.FindByName<ListView>("listCountries");
            Assert.IsType<ProductSelectPage>(Tap(list, Named("United States"), page.OnItemSelected));
            Assert.IsType<PurchaseDetailsPage>(Tap(list, Named("Guatemala"), page.OnItemSelected));
            Assert.IsType<ProductSelectPage>(Tap(list, Named("Mexico"), page.OnItemSelected));
        });
    }
}
