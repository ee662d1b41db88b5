using System.Collections.Generic;
using Xamarin.Forms;

namespace IxvoLor
{
    /// <summary>
    /// Page history behind App.Initializer.MainNavigation: each page pushes itself before it is
    /// left, and Back pops it and shows the page beneath. Every change counts as activity, so it
    /// also resets the inactivity timer.
    /// </summary>
    public class NavigationStack : Stack<Page>
    {
        private readonly ITimer _timer;

        public NavigationStack(ITimer timer)
        {
            _timer = timer;
        }

        /// <summary>
        /// A page already on top is not pushed again, so a page that pushes itself from its
        /// constructor and again before leaving is left only once.
        /// </summary>
        public void PushTimeout(Page page)
        {
            if (Count == 0 || Peek() != page)
            {
                Push(page);
            }
            _timer.Reset();
        }

        public Page PopTimeout()
        {
            _timer.Reset();
            return Pop();
        }

        public void ClearTimeout()
        {
            Clear();
            _timer.Reset();
        }
    }
}
