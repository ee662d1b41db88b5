/*
 * The constructor fills both properties from App.Initializer.Database, and each setter raises
 * OnPropertyChanged so listeners see replacements.
 */
using System.Collections.Generic;
using System.Linq;


namespace IxvoLor {
  public class TopProduct : BaseClass {
    private IEnumerable<string> _topImages;
    private List<Product> _products;

    public IEnumerable<string> TopImages {
      get { return _topImages; }
      set {
        _topImages = value;
        OnPropertyChanged(nameof(TopImages));
      }
    }

    public List<Product> Products {
      get { return _products; }
      set {
        _products = value;
        OnPropertyChanged(nameof(Products));
      }
    }

    public TopProduct() {
      var salesIndexesDb = App.Initializer.Database.GetSalesIndexes();

      // When no sales indexes come back, TopImages is left null.
      if (salesIndexesDb != null) {
        // Code A1 becomes A1.png; Select is deferred, so the mapping runs when TopImages is
        // enumerated.
        TopImages = salesIndexesDb.Select(x => x.ProductCode + ".png");
      }

      Products = App.Initializer.Database.GetSalesIndexProduct().ToList();
    }
  }
}
