namespace IxvoLor
{
    /// <summary>
    /// Reply of the addorder services; Ticket holds the order number.
    /// </summary>
    public class AddOrderResponse : CommandResponse
    {
    }
}
