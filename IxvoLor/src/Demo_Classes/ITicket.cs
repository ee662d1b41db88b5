/*
 * Contract for any ticket that can render itself as a printable string.
 */
namespace IxvoLor.Demo_Classes
{
    public interface ITicket
    {
        string PrintTicket();
    }
}
