/*
 * Public-field bag of sale parameters for a card. The constructor creates every collection and
 * string wrapper, sets the quantity bounds to 1 and -1 and the rounding rule to ERDRound, and
 * leaves the rest at their defaults.
 */
using GBasic;
using GData;
using Microsoft.VisualBasic;

namespace GBCard
{
	public class GSaleParameterCard
	{
		public GBasic.GBDate BirthDate;
		public GBasic.GBDate StartValidityDate;
		public GBasic.GCollectionString ContractCustomerCodes;
		public GBasic.GCollectionString PriceGroupCodes;
		public GBasic.GBString CustomerTypeCode;
		public short MinQuantity;
		public short MaxQuantity;
		public double Discountrate;
		public double MaxDiscountAmount;
		public Microsoft.VisualBasic.Collection DiscountTickets;
		public GBasic.GDeclaration.ERoundDoubleMode RoundRule;
		public double MaxDebitAmount;
		public GBasic.GBString DebitTicketCode;
		public short DebitTicketUsage;
		public bool bSaleWithLoyaltyCard;
		public GBasic.GCollectionString Tickets;
		public bool LockStartValidityDate;
		public GBasic.GCollectionString TicketCodes;
		public GBasic.GCollectionString TicketUsages;

		/// <summary>
		/// BirthDate and StartValidityDate are not set here, and the doubles and bools stay 0 and
		/// false, so they keep their type defaults until a caller assigns them.
		/// </summary>
		public GSaleParameterCard()
		{
			this.ContractCustomerCodes = new GCollectionString();
			this.PriceGroupCodes = new GCollectionString();
			this.CustomerTypeCode = new GBString();
			this.DiscountTickets = new Microsoft.VisualBasic.Collection();
			this.DebitTicketCode = new GBString();
			this.Tickets = new GCollectionString();
			this.TicketCodes = new GCollectionString();
			this.TicketUsages = new GCollectionString();
			this.MinQuantity = 1;
			this.MaxQuantity = -1;
			this.RoundRule = GBasic.GDeclaration.ERoundDoubleMode.ERDRound;
		}
	}
}
