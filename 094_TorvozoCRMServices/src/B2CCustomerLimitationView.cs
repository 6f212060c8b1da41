/*
 * Limitation descriptor for a B2C customer. It wraps one optional customer id into the base
 * class's id array, where a null id stays null, and exposes the limitation as the typed enum.
 */
using System;

using Torvozo.Services;


namespace Torvozo.CRMServices
{
	[Serializable()]
	public class B2CCustomerLimitationView : ObjectPadLimitationView
	{
		#region constructor
		public B2CCustomerLimitationView(B2CCustomerLimitationEnum limitation, string b2cCustomerId)
			: base(limitation, b2cCustomerId == null ? null : new string[] { b2cCustomerId })
		{
		}
		#endregion

		#region properties
		public B2CCustomerLimitationEnum LimitationType
		{
			get
			{
				return (B2CCustomerLimitationEnum)base.LimitationType;
			}
		}
		#endregion
	}
}
