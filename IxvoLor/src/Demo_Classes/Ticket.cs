/*
 * Joins a ticket's sections into one printable string with a dashed separator between consecutive
 * sections; PrintTicket and ToString return the same text.
 */
using System.Collections.Generic;
using System.Linq;

namespace IxvoLor.Demo_Classes
{
    public class Ticket : ITicket
    {
        public IEnumerable<ITicketSection> Sections { get; set; }
        public string Separator { get; private set; } = "\n" + string.Empty.PadLeft(26, '-') + "\n";

        public Ticket(IEnumerable<ITicketSection> ticketSections)
        {
            Sections = ticketSections;
        }

        public string PrintTicket()
        {
            return ToString();
        }

        public override string ToString()
        {
            // Join calls ToString on each section; an empty sequence gives an empty string.
            return string.Join<ITicketSection>(Separator, Sections.ToArray());
        }
    }
}
