#region Usings


#endregion Usings

namespace Torvozo.CRMServices
{
	/// <summary>
	/// Defines the contact for a B2CCustomer.
	/// </summary>
	public enum B2CCustomerContactTypeEnum
	{
		/// <summary>
		/// This lists the kinds of party a B2C customer can be a contact for.
		/// </summary>
		B2CCustomer,
		B2BCustomer,
		B2CCustomerGroup
	}
}
