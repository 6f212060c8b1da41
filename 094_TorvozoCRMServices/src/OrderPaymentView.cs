/*
 * Records one order payment: who pays, its status, references, dates and an amount in a currency.
 * The constructor gives every date the current time and marks the validity end as unknown.
 */
#region Usings

using System;

#endregion Usings

namespace Torvozo.CRMServices
{
	/// <summary>
	/// Describes an order payment.
	/// </summary>
	[Serializable()]
	public class OrderPaymentView: Torvozo.Services.BaseView
	{
		#region Constructors

		public OrderPaymentView()
			: this(Guid.NewGuid().ToString(), string.Empty)
		{
		}

		public OrderPaymentView(string id, string stringRepresentation)
		{
			Id = id;
			StringRepresentation = stringRepresentation;
			// Each DateTime.Now reads the clock separately, so the four dates can differ by a few
			// ticks.
			RegistrationDate = DateTime.Now;
			EncashmentDate = DateTime.Now;
			OrderPaymentDate = DateTime.Now;
			ValidityEndDate = DateTime.Now;
			// Starts true even though ValidityEndDate has just been given the current time.
			ValidityEndDateUnknown = true;
		}

		#endregion Constructors

		#region Properties

		public string B2CCustomerId
		{
			get;
			set;
		}

		public string B2BCustomerId
		{
			get;
			set;
		}

		public OrderStatusEnum Status
		{
			get;
			set;
		}

		public DateTime RegistrationDate
		{
			get;
			set;
		}

		public string InternalReference
		{
			get;
			set;
		}

		public string ExternalReference
		{
			get;
			set;
		}

		public string Comment
		{
			get;
			set;
		}

		public DateTime EncashmentDate
		{
			get;
			set;
		}

		public DateTime OrderPaymentDate
		{
			get;
			set;
		}

		public DateTime ValidityEndDate
		{
			get;
			set;
		}

		public bool ValidityEndDateUnknown
		{
			get;
			set;
		}

		public string PaymentTypeId
		{
			get;
			set;
		}

		public string CurrencyId
		{
			get;
			set;
		}

		public decimal CurrencyAmount
		{
			get;
			set;
		}

		#endregion Properties
	}
}
