/*
 * Resolves a reference-type service by its type, like a small dependency container.
 */
namespace IxvoLor
{
    public interface IPpmDependecyService
    {
        T Get<T>() where T : class;
    }
}
