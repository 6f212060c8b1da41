#region Usings


#endregion Using

namespace Torvozo.CRMServices
{
	/// <summary>
	/// Defines the functions for the links of a B2CCustomer.
	/// </summary>
	public enum B2CCustomerLinksFunctionEnum
	{
		/// <summary>
		/// These are the actions on a customer's links.
		/// </summary>
		Add,
		Open,
    Remove
	}
}
