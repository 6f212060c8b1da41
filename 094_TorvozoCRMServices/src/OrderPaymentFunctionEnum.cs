/*
 * Names the order payment functions whose rights GetOrderPaymentRight checks: customer selection
 * as 0, then close.
 */
namespace Torvozo.CRMServices
{
    public enum OrderPaymentFunctionEnum
    {
        B2CCustomerSelection = 0,

        Close
    }
}
