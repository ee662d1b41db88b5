using System.ComponentModel;

namespace IxvoLor
{
    /// <summary>
    /// An order placed but not yet released, as listed by the GetOrders service.
    /// </summary>
    public class PendingOrder : INotifyPropertyChanged
    {
        bool _toRelease;

        public event PropertyChangedEventHandler PropertyChanged;

        public int OrderId { get; set; }
        public int TerminalId { get; set; }
        public string ProductName { get; set; }
        public string OrderDate { get; set; }
        public decimal Amount { get; set; }
        public decimal Fee { get; set; }
        public decimal Tax { get; set; }
        public string TotalAmount { get; set; }

        /// <summary>
        /// Marked on the list (row or check box) for the next release; not sent by the server.
        /// </summary>
        public bool ToRelease
        {
            get { return _toRelease; }
            set
            {
                _toRelease = value;
                PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(nameof(ToRelease)));
            }
        }
    }
}
