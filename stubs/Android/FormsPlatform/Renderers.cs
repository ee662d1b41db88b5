// Stands for Xamarin.Forms' Android renderer bases (VisualElementRenderer, ViewRenderer,
// LabelRenderer, ElementChangedEventArgs) and ExportRendererAttribute: a renderer is a native view
// group on Forms.Context; SetElement gives it its Forms element and raises OnElementChanged, and
// SetNativeControl makes its Control.
using System;
using Android.Widget;
using AView = Android.Views.View;

namespace Xamarin.Forms.Platform.Android
{
    public class ElementChangedEventArgs<TElement> : EventArgs where TElement : Element
    {
        public ElementChangedEventArgs(TElement oldElement, TElement newElement)
        {
            OldElement = oldElement;
            NewElement = newElement;
        }

        public TElement OldElement { get; }

        public TElement NewElement { get; }
    }

    public abstract class VisualElementRenderer<TElement> : global::Android.Views.ViewGroup where TElement : VisualElement
    {
        protected VisualElementRenderer() : base(Forms.Context)
        {
        }

        public TElement Element { get; private set; }

        /// <summary>
        /// What the platform does when the renderer is made for an element (or given another).
        /// </summary>
        public void SetElement(TElement element)
        {
            // Only records the element and raises OnElementChanged; unlike Xamarin.Forms, nothing
            // here listens to the element's property changes, so there is no
            // OnElementPropertyChanged.
            var oldElement = Element;
            Element = element;
            OnElementChanged(new ElementChangedEventArgs<TElement>(oldElement, element));
        }

        protected virtual void OnElementChanged(ElementChangedEventArgs<TElement> e)
        {
        }
    }

    public abstract class ViewRenderer<TView, TNativeView> : VisualElementRenderer<TView> where TView : View where TNativeView : AView
    {
        public TNativeView Control { get; private set; }

        protected void SetNativeControl(TNativeView control)
        {
            Control = control;
            Children.Clear();
            AddView(control);
        }
    }

    public class LabelRenderer : ViewRenderer<Label, TextView>
    {
        protected override void OnElementChanged(ElementChangedEventArgs<Label> e)
        {
            base.OnElementChanged(e);
            if (e.NewElement == null)
            {
                return;
            }
            if (Control == null)
            {
                SetNativeControl(new TextView(Context));
            }
            // Copies Text alone, once per element change; the Xamarin.Forms LabelRenderer also
            // applies color, font, alignment and line breaking.
            Control.Text = e.NewElement.Text;
        }
    }

    public static class ColorExtensions
    {
        public static global::Android.Graphics.Color ToAndroid(this Color self)
        {
            return new global::Android.Graphics.Color(Byte(self.R), Byte(self.G), Byte(self.B), Byte(self.A));
        }

        static byte Byte(double value)
        {
            return (byte)(255 * Math.Clamp(value, 0, 1));
        }
    }
}

namespace Xamarin.Forms
{
    [AttributeUsage(AttributeTargets.Assembly, AllowMultiple = true)]
    public sealed class ExportRendererAttribute : HandlerAttribute
    {
        public ExportRendererAttribute(Type handler, Type target) : base(handler, target)
        {
        }
    }
}
