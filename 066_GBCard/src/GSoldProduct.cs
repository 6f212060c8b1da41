/*
 * Describes one sold product: its type, quantity, ticket and price group codes, unit values,
 * validity start date, amount and credit. Each property reads and writes its own private field
 * without checks. The constructor gives every member a starting value, so a new item is a sale of
 * quantity zero with empty codes, the current time and a zero amount.
 */
using GBasic;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;

namespace GBCard
{
	public class GSoldProduct
	{
		/// <summary>
		/// Defaults to ESPTSale, which is 0; ESoldProductType defines only 0 and 2, so casting 1
		/// gives a value with no name.
		/// </summary>
		private GDeclaration.ESoldProductType mvarType;
		public GDeclaration.ESoldProductType Type
		{
			get
			{
				GDeclaration.ESoldProductType Type = mvarType;
				return Type;
			}

			set
			{
				mvarType = value;
			}
		}

		/// <summary>
		/// Stored as a short, so quantities outside -32768 to 32767 cannot be held.
		/// </summary>
		private short mvarQuantity;
		public short Quantity
		{
			get
			{
				short Quantity = mvarQuantity;
				return Quantity;
			}

			set
			{
				mvarQuantity = value;
			}
		}

		private GBasic.GBString mvarTicketCode;
		public GBasic.GBString TicketCode
		{
			get
			{
				GBasic.GBString TicketCode = mvarTicketCode;
				return TicketCode;
			}

			set
			{
				mvarTicketCode = value;
			}
		}

		private GBasic.GBString mvarTicketCompanyCode;
		public GBasic.GBString TicketCompanyCode
		{
			get
			{
				GBasic.GBString TicketCompanyCode = mvarTicketCompanyCode;
				return TicketCompanyCode;
			}

			set
			{
				mvarTicketCompanyCode = value;
			}
		}

		private short mvarTicketMinUnit;
		public short TicketMinUnit
		{
			get
			{
				short TicketMinUnit = mvarTicketMinUnit;
				return TicketMinUnit;
			}

			set
			{
				mvarTicketMinUnit = value;
			}
		}

		private short mvarTicketUsage;
		public short TicketUsage
		{
			get
			{
				short TicketUsage = mvarTicketUsage;
				return TicketUsage;
			}

			set
			{
				mvarTicketUsage = value;
			}
		}

		private short mvarTicketVariableManualUnit;
		public short TicketVariableManualUnit
		{
			get
			{
				short TicketVariableManualUnit = mvarTicketVariableManualUnit;
				return TicketVariableManualUnit;
			}

			set
			{
				mvarTicketVariableManualUnit = value;
			}
		}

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

		private GBasic.GBDate mvarValidityStartDate;
		public GBasic.GBDate ValidityStartDate
		{
			get
			{
				GBasic.GBDate ValidityStartDate = mvarValidityStartDate;
				return ValidityStartDate;
			}

			set
			{
				mvarValidityStartDate = value;
			}
		}

		private GBasic.GBDouble mvarAmount;
		public GBasic.GBDouble Amount
		{
			get
			{
				GBasic.GBDouble Amount = mvarAmount;
				return Amount;
			}

			set
			{
				mvarAmount = value;
			}
		}

		/// <summary>
		/// Credit is a short that starts at 0, kept separately from Amount, which is a GBDouble
		/// wrapper set to 0d.
		/// </summary>
		private short mvarCredit;
		public short Credit
		{
			get
			{
				short Credit = mvarCredit;
				return Credit;
			}

			set
			{
				mvarCredit = value;
			}
		}

		/// <summary>
		/// The wrappers are created before any Value is assigned, because each assignment writes
		/// into an existing instance.
		/// </summary>
		public GSoldProduct()
		{
			this.mvarTicketCode = new GBString();
			this.mvarTicketCompanyCode = new GBString();
			this.mvarPriceGroupCode = new GBString();
			this.mvarPriceGroupCompanyCode = new GBString();
			this.mvarValidityStartDate = new GBDate();
			this.mvarAmount = new GBDouble();
			this.mvarType = GDeclaration.ESoldProductType.ESPTSale;
			this.mvarQuantity = 0;
			this.mvarTicketCode.Value = "";
			this.mvarTicketCompanyCode.Value = "";
			this.mvarTicketMinUnit = 0;
			this.mvarTicketUsage = 0;
			this.mvarTicketVariableManualUnit = 0;
			this.mvarPriceGroupCode.Value = "";
			// This field receives an empty string like the
			// other codes.
			this.mvarPriceGroupCompanyCode.Value = "";
			// DateAndTime.Now is the local clock at construction, so the validity start is the
			// moment the item was built unless a caller sets it.
			this.mvarValidityStartDate.Value = DateAndTime.Now;
			this.mvarAmount.Value = 0d;
			this.mvarCredit = 0;
		}
	}
}
