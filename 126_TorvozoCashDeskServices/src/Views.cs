using System;
using Torvozo.Services;

namespace Torvozo.CashDeskServices
{
    /// <summary>A cashier's shift at a cash desk; its Id is the shift's code.</summary>
    [Serializable]
    public class ShiftView : BaseView
    {
    }

    /// <summary>A sale transaction of a shift; its Id is the transaction's code in the cash state.</summary>
    [Serializable]
    public class TransactionView : BaseView
    {
    }

    /// <summary>
    /// A product sold in a transaction: the product (ticket id), the price category (price group
    /// id) and currency it is sold in, and the start of its validity.
    /// </summary>
    [Serializable]
    public class ProductOperationView : BaseView
    {
        public string ProductId { get; set; }
        public string PriceCategoryId { get; set; }
        public string CurrencyId { get; set; }
        public DateTime ValidityStartDate { get; set; }
    }
}
