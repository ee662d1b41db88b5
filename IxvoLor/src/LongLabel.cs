/*
 * A Xamarin.Forms Label subclass with only an empty constructor and no added behavior.
 */
using Xamarin.Forms;

namespace IxvoLor
{
    public class LongLabel : Label
    {
        public LongLabel() { }
    }
} 
