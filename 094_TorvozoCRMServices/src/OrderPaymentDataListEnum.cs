/*
 * Names the lists GetListItem can return for an order payment, counting up from B2BCustomer as 0.
 */
namespace Torvozo.CRMServices
{
    public enum OrderPaymentDataListEnum
    {
        B2BCustomer = 0,
        PaymentType,
        Currency
    }
}
