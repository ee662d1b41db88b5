using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace IxvoLor
{
    /// <summary>
    /// One group of a grouped ListView: the items under a Key (a letter, a category, a product).
    /// </summary>
    public class Grouping<K, T> : ObservableCollection<T>
    {
        public K Key { get; private set; }

        public Grouping(K key, IEnumerable<T> items)
        {
            Key = key;
            foreach (var item in items)
            {
                Items.Add(item);
            }
        }
    }
}
