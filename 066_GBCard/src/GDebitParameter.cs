/*
 * Holds the values for a debit call: price group codes, a validity start date, unit values, debit
 * ticket data and a sold product list. The constructor gives each wrapper an empty string or the
 * current time and each number zero, so a new instance has no null members.
 */
using GBasic;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace GBCard
{
	public class GDebitParameter
	{
		/// <summary>
		/// Each private field backs the property of the same name without the mvar prefix, and no
		/// getter or setter does any validation.
		/// </summary>
		private GBasic.GBString mvarPriceGroupCode;
		public GBasic.GBString PriceGroupCode
		{
			get
			{
				GBasic.GBString PriceGroupCode = mvarPriceGroupCode;
				return PriceGroupCode;
			}

			set
			{
				mvarPriceGroupCode = value;
			}
		}

		private GBasic.GBString mvarPriceGroupCompanyCode;
		public GBasic.GBString PriceGroupCompanyCode
		{
			get
			{
				GBasic.GBString PriceGroupCompanyCode = mvarPriceGroupCompanyCode;
				return PriceGroupCompanyCode;
			}

			set
			{
				mvarPriceGroupCompanyCode = value;
			}
		}

		private GBasic.GBDate mvarStartValidityDate;
		public GBasic.GBDate StartValidityDate
		{
			get
			{
				GBasic.GBDate StartValidityDate = mvarStartValidityDate;
				return StartValidityDate;
			}

			set
			{
				mvarStartValidityDate = value;
			}
		}

		/// <summary>
		/// Plain int that the constructor sets to 0; the setter accepts any value without a range
		/// check.
		/// </summary>
		private int mvarCreditUnit;
		public int CreditUnit
		{
			get
			{
				int CreditUnit = mvarCreditUnit;
				return CreditUnit;
			}

			set
			{
				mvarCreditUnit = value;
			}
		}

		private GBCard.GCollectionSoldProduct mvarSoldProducts; //local copy

		/// <summary>
		/// The setter takes any reference, including null, without a check.
		/// </summary>
		public GBCard.GCollectionSoldProduct SoldProducts
		{
			get
			{
				GBCard.GCollectionSoldProduct SoldProducts = mvarSoldProducts;
				return SoldProducts;
			}

			set
			{
				mvarSoldProducts = value;
			}
		}

		private GBasic.GBString mvarDebitTicketCompanyCode;
		public GBasic.GBString DebitTicketCompanyCode
		{
			get
			{
				GBasic.GBString DebitTicketCompanyCode = mvarDebitTicketCompanyCode;
				return DebitTicketCompanyCode;
			}

			set
			{
				mvarDebitTicketCompanyCode = value;
			}
		}

		private GBasic.GBString mvarDebitTicketCode;
		public GBasic.GBString DebitTicketCode
		{
			get
			{
				GBasic.GBString DebitTicketCode = mvarDebitTicketCode;
				return DebitTicketCode;
			}

			set
			{
				mvarDebitTicketCode = value;
			}
		}

		/// <summary>
		/// DebitTicketMinUnit and DebitTicketUsage are short, so they can only hold -32768 to
		/// 32767.
		/// </summary>
		private short mvarDebitTicketMinUnit;
		public short DebitTicketMinUnit
		{
			get
			{
				short DebitTicketMinUnit = mvarDebitTicketMinUnit;
				return DebitTicketMinUnit;
			}

			set
			{
				mvarDebitTicketMinUnit = value;
			}
		}

		private short mvarDebitTicketUsage;
		public short DebitTicketUsage
		{
			get
			{
				short DebitTicketUsage = mvarDebitTicketUsage;
				return DebitTicketUsage;
			}

			set
			{
				mvarDebitTicketUsage = value;
			}
		}

		private int mvarDebitUnit;
		public int DebitUnit
		{
			get
			{
				int DebitUnit = mvarDebitUnit;
				return DebitUnit;
			}

			set
			{
				mvarDebitUnit = value;
			}
		}

		/// <summary>
		/// The wrappers are created first and given values afterward, because setting Value needs
		/// an instance to exist.
		/// </summary>
		public GDebitParameter()
		{
			mvarPriceGroupCode = new GBString();
			mvarPriceGroupCompanyCode = new GBString();
			mvarStartValidityDate = new GBDate();
			mvarSoldProducts = null;
			mvarDebitTicketCompanyCode = new GBString();
			mvarDebitTicketCode = new GBString();
			this.mvarPriceGroupCode.Value = "";
			this.mvarPriceGroupCompanyCode.Value = "";
			// DateAndTime.Now is local time at construction, so two parameter objects built at
			// different moments start with different dates.
			this.mvarStartValidityDate.Value = DateAndTime.Now;
			this.mvarCreditUnit = 0;
			this.mvarSoldProducts = new GBCard.GCollectionSoldProduct();
			this.mvarDebitTicketCompanyCode.Value = "";
			this.mvarDebitTicketCode.Value = "";
			this.mvarDebitTicketMinUnit = 0;
			this.mvarDebitTicketUsage = 0;
			this.mvarDebitUnit = 0;
		}
	}
}
