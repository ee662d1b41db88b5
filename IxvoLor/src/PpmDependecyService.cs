/*
 * Passes type lookups straight through to the Xamarin.Forms DependencyService.
 */
using Xamarin.Forms;

namespace IxvoLor
{
    public class PpmDependecyService : IPpmDependecyService
    {
        public T Get<T>() where T : class
        {
            return DependencyService.Get<T>();
        }
    }
}
