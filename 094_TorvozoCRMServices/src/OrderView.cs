/*
 * Describes an order or a quote, with customer links, references, dates, delivery address and
 * mode, total and conformity state. Its RejectionReasonId and ConformityStatus setters keep each
 * other in step by writing the other's backing field directly.
 */
#region Usings

using System;

#endregion Usings

namespace Torvozo.CRMServices
{
	/// <summary>
	/// Describes an order.
	/// </summary>
	[Serializable()]
	public class OrderView: Torvozo.Services.BaseView
	{
		#region Constructors
		
		public OrderView()
			: this(Guid.NewGuid().ToString(), string.Empty)
		{
		}

		public OrderView(string id, string stringRepresentation)
		{
			Id = id;
			StringRepresentation = stringRepresentation;
			// Three dates start at the current time, each read separately, and DeliveryDateUnknown
			// starts true; ExpiryDate is not set, so it keeps default(DateTime).
			RegistrationDate = DateTime.Now;
			IssuingDate = DateTime.Now;
			OrderDate = DateTime.Now;
			DeliveryDate = DateTime.Now;
			DeliveryDateUnknown = true;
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
		
		public string Voucher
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

		public DateTime IssuingDate
		{
			get;
			set;
		}
		
		public string SourceId
		{
			get;
			set;
		}

		private string _rejectionReasonId;

		public string RejectionReasonId
		{
			get
			{
				return _rejectionReasonId;
			}
			set
			{
				_rejectionReasonId = value;
				// A non-empty reason forces the status to Invalid through the field rather than
				// the property, so the ConformityStatus setter doesn't run; a null or empty reason
				// leaves the status as it was.
				if (!string.IsNullOrEmpty(value))
				{
					_conformityStatus = OrderConformityStatusEnum.Invalid;
				}
			}
		}

		public string LocationId
		{
			get;
			set;
		}

		public DateTime OrderDate
		{
			get;
			set;
		}
		
		public DateTime DeliveryDate
		{
			get;
			set;
		}

		public bool DeliveryDateUnknown
		{
			get;
			set;
		}

		public DateTime ExpiryDate
		{
			get;
			set;
		}

		public string DeliveryContactId
		{
			get;
			set;
		}
		
		public string Address1
		{
			get;
			set;
		}
		
		public string Address2
		{
			get;
			set;
		}
		
		public string Address3
		{
			get;
			set;
		}
		
		public string Address4
		{
			get;
			set;
		}
		
		public string ZipCode
		{
			get;
			set;
		}
		
		public string Town
		{
			get;
			set;
		}
		
		public string CountryId
		{
			get;
			set;
		}
		
		public decimal TotalAmount
		{
			get;
			set;
		}
		
		public OrderDeliveryModeEnum DeliveryMode
		{
			get;
			set;
		}

		private OrderConformityStatusEnum _conformityStatus;
		
		public OrderConformityStatusEnum ConformityStatus
		{
			get
			{
				return _conformityStatus;
			}
			set
			{
				_conformityStatus = value;
				// Any status but Invalid clears the reason, so after either setter a non-empty
				// reason always comes with Invalid. Example: reason "R" makes the status Invalid,
				// and a different status then nulls the reason, while setting Invalid again keeps
				// it.
				if (value != OrderConformityStatusEnum.Invalid)
				{
					_rejectionReasonId = null;
				}
			}
		}
		
		public bool IsQuote
		{
			get;
			set;
		}
		
		#endregion Properties
	}
}
