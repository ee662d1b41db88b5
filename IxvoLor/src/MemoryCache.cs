/*
 * Abstract base type with no members beyond a public parameterless constructor.
 */
namespace IxvoLor
{
    public abstract class MemoryCache
    {
        public MemoryCache()
        {
        }
    }
}
