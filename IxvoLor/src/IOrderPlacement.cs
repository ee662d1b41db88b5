/*
 * Abstracts a query for whether an order is currently being placed.
 */
namespace IxvoLor
{
    public interface IOrderPlacement
    {
        bool IsPlacingOrder();
    }
}
