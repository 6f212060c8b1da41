/*
 * Wraps a B2CCustomerLimitationEnum value in the shared limitation view type and gives it back
 * typed through LimitationType.
 */
#region Usings

using System;

#endregion Usings

namespace Torvozo.CRMServices
{
	/// <summary>
	/// Limitation view for B2CCustomers.
	/// </summary>
	[Serializable()]
	public class B2CCustomerLimitationView: Torvozo.Services.ObjectPadLimitationView
	{
		#region Constructors
		
		public B2CCustomerLimitationView(B2CCustomerLimitationEnum limitation)
			: base(limitation, null)
		{
		}
		
		#endregion Constructors
		
		#region Properties

		/// <summary>
		/// Hides the base property with new, so only a reference typed as this class sees the enum;
		/// a base-typed reference gets the base value.
		/// </summary>
		public new B2CCustomerLimitationEnum LimitationType
		{
			get
			{
				return (B2CCustomerLimitationEnum) base.LimitationType;
			}
		}
		
		#endregion Properties
	}
}
