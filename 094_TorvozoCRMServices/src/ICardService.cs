/*
 * Declares card operations scoped to a B2C customer. Most members take the customer's ShortView
 * next to the LoginView and cover rights, warnings on customer selection, creation, reads,
 * updates, blocking and deletion. A captured card id is stored and read back per login through
 * SetCapturedCardId and GetCapturedCardId.
 */
using System;
using Torvozo.Services;

namespace Torvozo.CRMServices
{
    /// <summary>
    /// Card service definition.
    /// </summary>
    public interface ICardService
    {
        ValidationView GetCardRight(LoginView login, ShortView b2cCustomerShortView, CardView card, CardFunctionEnum function);

        /// <summary>
        /// Unlike the blocked and out-of-date checks, this flag depends only on the login, not on a
        /// customer or card.
        /// </summary>
        Boolean WarnIfNullOnB2CCustomerSelection(LoginView login);

        Boolean WarnIfBlockedOnB2CCustomerSelection(LoginView login, ShortView b2cCustomerShortView, CardView card);

        Boolean WarnIfOutOfDateOnB2CCustomerSelection(LoginView login, ShortView b2cCustomerShortView, CardView card);

        CardView CreateCard(LoginView login, ShortView b2cCustomerShortView);

        CardView GetCard(LoginView login, ShortView b2cCustomerShortView, string id);

        CardView[] GetCards(LoginView login, ShortView b2cCustomerShortView);

        ValidationView UpdateCard(LoginView login, ShortView b2cCustomerShortView, CardView card, Boolean printCard);

        /// <summary>
        /// When blockAllApplications is true the block covers all applications on the card;
        /// UnblockCard mirrors this with its own flag.
        /// </summary>
        ValidationView BlockCard(LoginView login, ShortView b2cCustomerShortView, CardView card, bool blockAllApplications);

        ValidationView UnblockCard(LoginView login, ShortView b2cCustomerShortView, CardView card, bool unblockAllApplications);

        ValidationView DeleteCard(LoginView login, ShortView b2cCustomerShortView, CardView card);

        ShortView[] GetListItem(LoginView login, CardView card, CardDataListEnum cardDataList);

        ValidationView SetCapturedCardId(LoginView login, string CardId);

        string GetCapturedCardId(LoginView login);
    }
}
