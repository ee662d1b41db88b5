// Stand-in for Mono.Android's Android.Widget views the app builds: GridView (its cells come from its adapter),
// ImageView, LinearLayout, TextView, AbsoluteLayout, and BaseAdapter.
using System;
using Android.App;
using Android.Content;
using Android.Graphics;
using Android.Runtime;
using Android.Views;

namespace Android.Widget
{
	[Register ("android/widget/AdapterView", DoNotGenerateAcw = true)]
	public abstract class AdapterView : ViewGroup
	{
		protected AdapterView (Context context) : base (context)
		{
		}

		public int SelectedItemPosition { get; private set; }

		public event EventHandler<ItemClickEventArgs> ItemClick;

		public virtual void SetSelection (int position) => SelectedItemPosition = position;

		/// <summary>A tap on the item at the position: raises ItemClick; false when nothing listens.</summary>
		public bool PerformItemClick (View view, int position, long id)
		{
			ItemClick?.Invoke (this, new ItemClickEventArgs (this, view, position, id));
			return ItemClick != null;
		}

		public class ItemClickEventArgs : EventArgs
		{
			public ItemClickEventArgs (AdapterView parent, View view, int position, long id)
			{
				Parent = parent;
				View = view;
				Position = position;
				Id = id;
			}

			public AdapterView Parent { get; }
			public View View { get; }
			public int Position { get; }
			public long Id { get; }
		}
	}

	[Register ("android/widget/AbsListView", DoNotGenerateAcw = true)]
	public abstract class AbsListView : AdapterView
	{
		protected AbsListView (Context context) : base (context)
		{
		}

		public virtual IListAdapter Adapter { get; set; }

		/// <summary>
		/// Asks the adapter again for the view of each of its items, recycling the views it gave before, in the
		/// next layout pass on the main thread.
		/// </summary>
		public void InvalidateViews () => AndroidHost.Current.Post (LayoutChildren);

		/// <summary>
		/// Every item of the adapter gets a view here, while Android asks the adapter only for the
		/// positions that fit on screen. The column count, width and spacing set on a GridView do
		/// not enter this layout.
		/// </summary>
		void LayoutChildren ()
		{
			if (Adapter == null)
				return;
			var old = Children.ToArray ();
			Children.Clear ();
			for (int i = 0; i < Adapter.Count; i++)
				Children.Add (Adapter.GetView (i, i < old.Length ? old [i] : null, this));
		}

		[Register ("android/widget/AbsListView$LayoutParams", DoNotGenerateAcw = true)]
		public new class LayoutParams : ViewGroup.LayoutParams
		{
			public LayoutParams (int w, int h) : base (w, h)
			{
			}
		}
	}

	[Register ("android/widget/GridView", DoNotGenerateAcw = true)]
	public class GridView : AbsListView
	{
		public GridView (Context context) : base (context)
		{
		}

		public override IListAdapter Adapter {
			get => base.Adapter;
			set {
				base.Adapter = value;
				InvalidateViews ();
			}
		}

		public StretchMode StretchMode { get; set; }
		public GravityFlags Gravity { get; private set; }
		public int ColumnWidth { get; private set; }
		public int NumColumns { get; private set; }
		public int HorizontalSpacing { get; private set; }
		public int VerticalSpacing { get; private set; }

		public void SetGravity (GravityFlags gravity) => Gravity = gravity;

		public void SetColumnWidth (int columnWidth) => ColumnWidth = columnWidth;

		public void SetNumColumns (int numColumns) => NumColumns = numColumns;

		public void SetHorizontalSpacing (int horizontalSpacing) => HorizontalSpacing = horizontalSpacing;

		public void SetVerticalSpacing (int verticalSpacing) => VerticalSpacing = verticalSpacing;
	}

	public enum StretchMode
	{
		StretchColumnWidth = 2,
	}

	[Register ("android/widget/ImageView", DoNotGenerateAcw = true)]
	public class ImageView : View
	{
		public ImageView (Context context) : base (context)
		{
		}

		public Bitmap Bitmap { get; private set; }

		public ScaleType Scale { get; private set; }

		public void SetImageBitmap (Bitmap bm) => Bitmap = bm;

		public void SetScaleType (ScaleType scaleType) => Scale = scaleType;

		[Register ("android/widget/ImageView$ScaleType", DoNotGenerateAcw = true)]
		public sealed class ScaleType : Java.Lang.Enum
		{
			ScaleType () : base (IntPtr.Zero, JniHandleOwnership.DoNotTransfer)
			{
			}

			public static ScaleType FitCenter { get; } = new ScaleType ();
		}
	}

	[Register ("android/widget/LinearLayout", DoNotGenerateAcw = true)]
	public class LinearLayout : ViewGroup
	{
		public LinearLayout (Context context) : base (context)
		{
		}

		public Orientation Orientation { get; set; }

		public GravityFlags HorizontalGravity { get; private set; }

		public void SetHorizontalGravity (GravityFlags horizontalGravity) => HorizontalGravity = horizontalGravity;
	}

	public enum Orientation
	{
		Horizontal = 0,
		Vertical = 1,
	}

	[Register ("android/widget/TextView", DoNotGenerateAcw = true)]
	public class TextView : View
	{
		public TextView (Context context) : base (context)
		{
		}

		public string Text { get; set; }
		public GravityFlags Gravity { get; set; }
		public Typeface Typeface { get; set; }
		public int MaxLines { get; private set; }

		public void SetMaxLines (int maxLines) => MaxLines = maxLines;
	}

	[Register ("android/widget/AbsoluteLayout", DoNotGenerateAcw = true)]
	public class AbsoluteLayout : ViewGroup
	{
		public AbsoluteLayout (Context context) : base (context)
		{
		}
	}

	[Register ("android/widget/ListAdapter", DoNotGenerateAcw = true)]
	public interface IListAdapter : IJavaObject
	{
		int Count { get; }
		Java.Lang.Object GetItem (int position);
		long GetItemId (int position);
		View GetView (int position, View convertView, ViewGroup parent);
	}

	/// <summary>
	/// This stub has no NotifyDataSetChanged and no data set observers, so a grid's cells change
	/// only through InvalidateViews or a new Adapter. On Android, BaseAdapter.NotifyDataSetChanged
	/// makes the attached list view lay out its items again.
	/// </summary>
	[Register ("android/widget/BaseAdapter", DoNotGenerateAcw = true)]
	public abstract class BaseAdapter : Java.Lang.Object, IListAdapter
	{
		public abstract int Count { get; }
		public abstract Java.Lang.Object GetItem (int position);
		public abstract long GetItemId (int position);
		public abstract View GetView (int position, View convertView, ViewGroup parent);
	}
}
