/*
 * Holds one item of an order operation, with links to a customer and a rejection reason and two
 * status values. Its ConformityStatus setter keeps a rejection reason only while the status is
 * Invalid or Blocked.
 */
#region Usings

using System;

#endregion Usings

namespace Torvozo.CRMServices
{
	/// <summary>
	/// Describes an order operation item.
	/// </summary>
	[Serializable()]
	public class OrderOperationItemView: Torvozo.Services.BaseView
	{
		#region Constructors
		
		/// <summary>
		/// Chains through the one-string constructor, so a new item gets a fresh Guid id and an
		/// empty representation.
		/// </summary>
		public OrderOperationItemView()
			: this(string.Empty)
		{
		}

		public OrderOperationItemView(string stringRepresentation)
			: this(Guid.NewGuid().ToString(), stringRepresentation)
		{
		}

		public OrderOperationItemView(string id, string stringRepresentation)
		{
			Id = id;
			StringRepresentation = stringRepresentation;
		}

		#endregion Constructors
		
		#region Properties
		
		public string B2CCustomerId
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
			}
		}
		
		public OrderOperationStatusEnum Status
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
				// Example: with RejectionReasonId set, assigning Blocked keeps it, while any
				// status other than Invalid or Blocked nulls it. Set the status before the reason,
				// because the reason setter leaves the status alone.
				switch (value)
				{
					case OrderConformityStatusEnum.Invalid:
					case OrderConformityStatusEnum.Blocked:
						break;
					default:
						_rejectionReasonId = null;
						break;
				}
			}
		}
		
		public string DataCarrier
		{
			get;
			set;
		}
		
		public string PermissionSerialNumber
		{
			get;
			set;
		}
		
		#endregion Properties
	}
}
