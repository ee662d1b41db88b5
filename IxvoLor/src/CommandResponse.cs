/*
 * Carries a remote call's result: status code, error text, reference and an optional update time.
 */
using System;
namespace IxvoLor
{
    public class CommandResponse
    {
        public string Ticket { get; set; }

        public int Status { get; set; }

        public string ErrorMessage { get; set; }

        public string ReferenceId { get; set; }

        public DateTime? UpdateNeeded { get; set; }
    }
}
