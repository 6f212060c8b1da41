#region Usings


#endregion Usings

namespace Torvozo.CRMServices
{
	/// <summary>
	/// Defines the functions for a B2CCustomer.
	/// </summary>
	public enum B2CCustomerFunctionEnum
	{
		/// <summary>
		/// These are the functions checked by GetB2CCustomerRight.
		/// </summary>
		FamilySelection,
    MilesHistoryReport,
    CreateB2CCustomer,
    CreateB2CCustomerGroup,
    CreateB2BCustomer
	}
}
