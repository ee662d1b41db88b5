/*
 * Pairs a view with the grid row and column it should occupy; both spans default to 1, and all
 * values are fixed at construction.
 */
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace IxvoLor
{
    public class ViewWithGridPosition
	{
        public ViewWithGridPosition(View view, int row, int column, int rowSpan = 1, int columnSpan = 1)
		{
			View = view;
			Row = row;
            RowSpan = rowSpan;
            Column = column;
            ColumnSpan = columnSpan;
		}

        public View View { get; }
        public int Row { get; }
        public int RowSpan { get; }
        public int Column { get; }
        public int ColumnSpan { get; }
    }
}
