/*
 * Contract for one ticket section that renders its own printable text.
 */
namespace IxvoLor.Demo_Classes
{
    public interface ITicketSection
    {
        string PrintSection();
    }
}
