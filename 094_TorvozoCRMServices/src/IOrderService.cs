/*
 * Declares order handling on top of IObjectPadService, together with the enums its calls and views
 * use. These cover order limitation filters, order and operation statuses, conformity, product
 * type, delivery mode, the letters and labels to produce, and the functions whose rights are
 * checked. Orders, quotes and payments are created as views, and operations are read and written
 * as arrays. Mass orders have a validation call and a creation call that takes the customers'
 * ShortViews, and a captured order is stored and read per login.
 */
using Torvozo.Services;
using CrystalDecisions.CrystalReports.Engine;

namespace Torvozo.CRMServices
{
    /// <summary>
    /// PendingBeforeXMinutes and B2CId each depend on a parameter, a minute count or a customer
    /// identifier, that is not carried by the enum value itself.
    /// </summary>
    public enum OrderLimitationEnum
    {
        /// <summary>
        /// Unlimited orders
        /// </summary>
        None = 0,
        /// <summary>
        /// Only pending orders
        /// </summary>
        Pending = 1,
        /// <summary>
        /// Only pending orders created before x-minutes (parameter)
        /// </summary>
        PendingBeforeXMinutes = 2,
        /// <summary>
        /// Only produced orders
        /// </summary>
        Produced = 3,
        /// <summary>
        /// Only orders to produce letters and labels
        /// </summary>
        ToProduceLettersAndLabel = 4,
        /// <summary>
        /// Only B2C customer identifier (parameter)
        /// </summary>
        B2CId = 5,
    }

    /// <summary>
    /// Order status
    /// </summary>
    public enum OrderStatusEnum
    {
        /// <summary>
        /// Pending
        /// </summary>
        Pending = 0,
        /// <summary>
        /// Closed
        /// </summary>
        Closed,
        /// <summary>
        /// Archived
        /// </summary>
        Archived
    }

    /// <summary>
    /// Undefined is 0, so an unset conformity field defaults to Undefined rather than Invalid.
    /// </summary>
    public enum OrderConformityStatusEnum
    {
        Undefined = 0,
        Invalid = 1,
        Checked = 2,
        Blocked = 3
    }

    public enum OrderOperationStatusEnum
    {
        /// <summary>
        /// As with conformity, the zero default is Undefined; an operation is otherwise either
        /// Pending or Produced.
        /// </summary>
        Undefined = 0,
        Pending = 1,
        Produced = 2,
    }

    public enum OrderOperationProductTypeEnum
    {
        Undefined = 0,
        Merchandise = 1,
        TicketProduct = 2,
        Package = 3
    }

    public enum OrderDeliveryModeEnum
    {
        Undefined = 0,
        Home = 1,
        Pickup = 2,
    }

    /// <summary>
    /// None is 0 and the rest count up from 1, covering letters, a label, mails, a data export and
    /// an issuing report; ProduceLettersAndLabels takes one of these per call.
    /// </summary>
    public enum OrderLetterAndLabelEnum
    {
        None = 0,
        DeliveryLetter,
        NonConformityLetter,
        ReservationLabel,
        DeliveryMail,
        NonConformityMail,
        DataExport,
        IssuingReport
    }

    /// <summary>
    /// Values count up from 0 and name the functions GetOrderRight is asked about; payments use the
    /// separate OrderPaymentFunctionEnum with GetOrderPaymentRight.
    /// </summary>
    public enum OrderFunctionEnum
    {
        B2CCustomerSelection = 0,
        Close,
        ModifyOperations,
        MassOrders,
        Checking,
        ConformityChange,
        OrderReports
    }

    /// <summary>
    /// Selects which list the order overload of GetListItem returns; the payment overload uses
    /// OrderPaymentDataListEnum instead.
    /// </summary>
    public enum OrderDataListEnum
    {
        B2BCustomer = 0,
        Source,
        RejectionReason,
        Location,
        Country
    }

    public interface IOrderService : IObjectPadService
    {
        ValidationView GetOrderRight(LoginView login, OrderView order, OrderFunctionEnum function);

        OrderView CreateNewOrder(LoginView login);

        OrderView CreateNewQuote(LoginView login);

        ShortView[] GetListItem(LoginView login, OrderView order, OrderDataListEnum orderDataList);

        OrderOperationView[] GetOrderOperations(LoginView login, OrderView order);

        /// <summary>
        /// Takes the order and a whole operation array, the same shape GetOrderOperations returns,
        /// and reports the outcome as one ValidationView.
        /// </summary>
        ValidationView UpdateOrderOperations(LoginView login, OrderView order, OrderOperationView[] operations);

        /// <summary>
        /// GetCapturedOrder
        /// </summary>
        /// <returns>OrderView</returns>
        OrderView GetCapturedOrder(LoginView login);

        /// <summary>
        /// SetCapturedOrder
        /// </summary>
        /// <returns>ValidationView</returns>
        ValidationView SetCapturedOrder(LoginView login, OrderView order);

        /// <summary>
        /// Validate the form the user edited for mass orders.
        /// </summary>
        ValidationView ValidateMassOrder(LoginView login, OrderView order);

        /// <summary>
        /// Create mass orders.
        /// </summary>
        OrderView[] CreateMassOrders(LoginView login, OrderView order, ShortView[] b2cCustomerShortViews);

        /// <summary>
        /// Takes no order or customer argument, only the login.
        /// </summary>
        ReportDocument GetMassOrdersErrorsReport(LoginView login);

        ReportDocument GetOrderOperationCheckingReport(LoginView login, OrderOperationView orderOperation);

        ReportDocument GetOrderOperationItemCheckingReport(LoginView login, OrderOperationItemView orderOperationItem);

        ReportDocument GetOrderCheckingReport(LoginView login, OrderView order);

        AvailableProperties4OrderWindow GetHiddenProperties(LoginView login, OrderView order);

        AvailableProperties4OrderWindow GetDisabledProperties(LoginView login, OrderView order);

        /// <summary>
        /// Produces one document kind for several orders in a single call, the orders given as
        /// string identifiers, and returns one ValidationView for the batch.
        /// </summary>
        ValidationView ProduceLettersAndLabels(LoginView login, OrderLetterAndLabelEnum toProduce, string[] orderIdentifiers, bool manually);

        ValidationView GetOrderPaymentRight(LoginView login, OrderPaymentView orderPayment, OrderPaymentFunctionEnum function);

        OrderPaymentView CreateNewOrderPayment(LoginView login);

        /// <summary>
        /// Overloads the order GetListItem by argument types, taking an OrderPaymentView with an
        /// OrderPaymentDataListEnum.
        /// </summary>
        ShortView[] GetListItem(LoginView login, OrderPaymentView orderPayment, OrderPaymentDataListEnum orderPaymentDataList);
    }

}
