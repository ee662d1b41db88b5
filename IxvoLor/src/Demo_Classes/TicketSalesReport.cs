/*
 * A Ticket with no added behaviour; its sections print exactly as Ticket joins them.
 */
using System.Collections.Generic;

namespace IxvoLor.Demo_Classes
{
    public class TicketSalesReport : Ticket
    {
        public TicketSalesReport(IEnumerable<ITicketSection> ticketSections) : base(ticketSections)
        {
        }
    }
}
