/*
 * Supplies the fixed closing text printed at the bottom of the demo order receipt.
 */
namespace IxvoLor.Demo_Classes
{
    public class TicketFooterSection : ITicketSection
    {
        public override string ToString() => "\n*IMPORTANT: DO NOT GIVE \n PINs OVER THE PHONE* \n";
        public string PrintSection() => this.ToString();
    }
}
