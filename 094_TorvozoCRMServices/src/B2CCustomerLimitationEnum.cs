#region Usings


#endregion Using

namespace Torvozo.CRMServices
{
	/// <summary>
	/// Defines the limitations for a B2CCustomer.
	/// </summary>
	public enum B2CCustomerLimitationEnum
	{
		/// <summary>
		/// None is zero, so it is the default for an unset limitation.
		/// </summary>
		None,
    Family,
		Parent,
		Child,
    Account
	}
}
