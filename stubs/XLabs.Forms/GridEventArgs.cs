// Stands for the app's customised copy of the XLabs controls: the arguments of GridView.ItemSelected.
using System;

namespace XLabs
{
    public class GridEventArgs<T> : EventArgs
    {
        public GridEventArgs(T value)
        {
            Value = value;
        }

        /// <summary>
        /// The item selected.
        /// </summary>
        public T Value { get; }
    }
}
