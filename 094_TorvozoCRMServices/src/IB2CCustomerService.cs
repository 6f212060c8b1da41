/*
 * Declares the B2C customer contract on top of IObjectPadService. It covers rights checks,
 * creation of customers, groups and B2B customers (all returned as B2CCustomerView), lookup by
 * card id, Crystal Reports history documents, property visibility for the customer window, and the
 * fast customer group workflow. Every member except IsMandatoryField takes a LoginView. The fast
 * calls pass a group B2CCustomerView between them, from creation or lookup through to creating,
 * reading and updating its children.
 */
using System;
using System.Collections.Generic;
using Torvozo.Services;
using CrystalDecisions.CrystalReports.Engine;

namespace Torvozo.CRMServices
{
    /// <summary>
    /// B2C Customer service definition.
    /// </summary>
    public interface IB2CCustomerService : IObjectPadService
    {
        ValidationView GetB2CCustomerRight(LoginView login, B2CCustomerView b2cCustomer, B2CCustomerFunctionEnum function);

        B2CCustomerView CreateNewB2CCustomer(LoginView login);

        B2CCustomerView CreateNewB2CCustomerGroup(LoginView login);

        /// <summary>
        /// Overload of the parameterless group creation that also receives a source identifier as a
        /// string.
        /// </summary>
        B2CCustomerView CreateNewB2CCustomerGroup(LoginView login, string sourceId);

        B2CCustomerView CreateNewB2BCustomer(LoginView login);

        B2CCustomerView GetB2CCustomerFromCard(LoginView login, String cardId);

        ReportDocument GetSaleHistoryReport(LoginView login, ShortView b2cCustomerShortView);

        ReportDocument GetRideHistoryReport(LoginView login, ShortView b2cCustomerShortView);

        ReportDocument GetOrderHistoryReport(LoginView login, ShortView b2cCustomerShortView);

        ReportDocument GetMilesHistoryReport(LoginView login, ShortView b2cCustomerShortView);

        ReportDocument GetFamilyMembersReport(LoginView login, B2CCustomerView b2cCustomer);

        ShortView[] GetListItem(LoginView login, B2CCustomerDataListEnum b2CCustomerDataList);

        AvailableProperties4B2CCustomerWindow GetHiddenProperties(LoginView login, B2CCustomerView b2cCustomer);

        AvailableProperties4B2CCustomerWindow GetDisabledProperties(LoginView login, B2CCustomerView b2cCustomer);

        /// <summary>
        /// Takes no LoginView, so the answer depends only on the field enum and not on the caller.
        /// </summary>
        bool IsMandatoryField(B2CMandatoryFieldsEnum field);

        B2CCustomerView GetFastB2CCustomer(LoginView login, string id);

        B2CCustomerView CreateNewFastB2CCustomerGroup(LoginView login);

        /// <summary>
        /// Takes the fast group view, for example one returned by CreateNewFastB2CCustomerGroup or
        /// GetFastB2CCustomer, and quantityToCreate as the requested count, returning the new
        /// customers as an array.
        /// </summary>
        B2CCustomerView[] CreateNewFastB2CCustomers(LoginView login, B2CCustomerView fastB2CCustomerGroup, int quantityToCreate);

        B2CCustomerView[] GetExistingFastChildren(LoginView login, B2CCustomerView fastB2CCustomerGroup);

        /// <summary>
        /// Receives the earlier and the new set of linked fast customers side by side, such as the
        /// array from GetExistingFastChildren and an edited copy, and returns one ValidationView
        /// for the whole update.
        /// </summary>
        ValidationView UpdateFastB2CCustomers(LoginView login, B2CCustomerView fastB2CCustomerGroup, B2CCustomerView[] previousLinkedFastB2CCustomers, B2CCustomerView[] newLinkedFastB2CCustomers);

        ListItemView[] GetB2CCustomerGroups(LoginView login, Dictionary<string, AttributeView> fastB2CCustomerGroupAttributes);
    }
}
