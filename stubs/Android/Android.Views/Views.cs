// Stand-in for Mono.Android's Android.Views: ContextThemeWrapper (the base of Activity), Window (the flags set on
// it), View and ViewGroup (a tree of views on a Context, with padding, colour, visibility and layout) and their enums.
using System;
using System.Collections.Generic;
using Android.Content;
using Android.Content.Res;
using Android.Graphics;
using Android.Runtime;

namespace Android.Views
{
	[Register ("android/view/ContextThemeWrapper", DoNotGenerateAcw = true)]
	public class ContextThemeWrapper : ContextWrapper
	{
	}

	[Register ("android/view/Window", DoNotGenerateAcw = true)]
	public sealed class Window : Java.Lang.Object
	{
		public WindowManagerFlags Flags { get; private set; }

		public void SetFlags (WindowManagerFlags flags, WindowManagerFlags mask) => Flags = (Flags & ~mask) | (flags & mask);
	}

	[Flags]
	public enum WindowManagerFlags
	{
		KeepScreenOn = 0x80,
		Fullscreen = 0x400,
	}

	[Flags]
	public enum GravityFlags
	{
		Center = 0x11,
	}

	public enum LayerType
	{
		None = 0,
		Software = 1,
	}

	public enum ViewStates
	{
		Visible = 0,
		Gone = 8,
	}

	[Register ("android/view/View", DoNotGenerateAcw = true)]
	public class View : Java.Lang.Object
	{
		public View (Context context)
		{
			Context = context;
		}

		public Context Context { get; }

		public Resources Resources => Context.Resources;

		public ViewGroup.LayoutParams LayoutParameters { get; set; }

		public ViewStates Visibility { get; set; }

		public Color BackgroundColor { get; private set; }

		public LayerType LayerType { get; private set; }

		public (int Left, int Top, int Right, int Bottom) Padding { get; private set; }

		public void SetBackgroundColor (Color color) => BackgroundColor = color;

		/// <summary>
		/// The paint argument is ignored in this stub; on Android it is used when the view's layer
		/// is composited.
		/// </summary>
		public void SetLayerType (LayerType layerType, Paint paint) => LayerType = layerType;

		public void SetPadding (int left, int top, int right, int bottom) => Padding = (left, top, right, bottom);

		protected virtual void OnConfigurationChanged (Configuration newConfig)
		{
		}
	}

	[Register ("android/view/ViewGroup", DoNotGenerateAcw = true)]
	public class ViewGroup : View
	{
		protected readonly List<View> Children = new List<View> ();

		public ViewGroup (Context context) : base (context)
		{
		}

		/// <summary>
		/// A view that is already a child is simply added again in this stub, while Android throws
		/// IllegalStateException for a child that already has a parent.
		/// </summary>
		public void AddView (View child) => Children.Add (child);

		public int ChildCount => Children.Count;

		/// <summary>Null when there is no child at the index, as on Android.</summary>
		public View GetChildAt (int index) => index >= 0 && index < Children.Count ? Children [index] : null;

		[Register ("android/view/ViewGroup$LayoutParams", DoNotGenerateAcw = true)]
		public class LayoutParams : Java.Lang.Object
		{
			public LayoutParams (int width, int height)
			{
				Width = width;
				Height = height;
			}

			public int Width { get; set; }
			public int Height { get; set; }
		}
	}
}
