#region Usings

using System;

#endregion Usings

namespace Torvozo.CRMServices
{
	/// <summary>
	/// Represents a limitation for the Order functionalities.
	/// </summary>
	[Serializable()]
	public class OrderLimitationView: Torvozo.Services.ObjectPadLimitationView
	{
		#region Constructors
		
		/// <summary>
		/// Initializes the instance of the OrderLimitationView.
		/// </summary>
		public OrderLimitationView(OrderLimitationEnum limitation)
			: base(limitation, null)
		{
		}
		
		/// <summary>
		/// Initializes the instance with a deadline for the LimitationType of OrderLimitationEnum.
		/// Only possible value for a LimitationType is 'OrderLimitationType.Deadline'.
		/// </summary>
		public OrderLimitationView(OrderLimitationEnum limitation, TimeSpan deadline)
			: base(limitation, (deadline == TimeSpan.MinValue) ? null : new string[] {deadline.ToString()})
		{
		}

		/// <summary>
		/// Initializes the instance with a B2CId for the LimitationType of OrderLimitationEnum.
		/// Only possible value for a LimitationType is 'OrderLimitationType.B2CCustomer'.
		/// </summary>
		public OrderLimitationView(OrderLimitationEnum limitation, string B2CId)
			: base(limitation, new string[] {B2CId})
		{
		}

		#endregion Constructors
		
		#region Properties

		/// <summary>
		/// Retrieves the limitation type of the LimitationView instance (read-only property).
		/// </summary>
		public new OrderLimitationEnum LimitationType
		{
			get
			{
				// The base stores the limitation untyped, so this cast only holds because every
				// constructor passes an OrderLimitationEnum.
				return (OrderLimitationEnum) base.LimitationType;
			}
		}
		
		#endregion Properties
	}
}
