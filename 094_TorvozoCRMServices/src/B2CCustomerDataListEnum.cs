#region Usings


#endregion Usings

namespace Torvozo.CRMServices
{
	/// <summary>
	/// Defines the available datalist for a B2CCustomer.
	/// </summary>
	public enum B2CCustomerDataListEnum
	{
		/// <summary>
		/// Selects which list GetListItem returns for a B2C customer.
		/// </summary>
		Nationality,
		Heading,
		B2BCustomer,
		B2CCustomerType,
		GuaranteeDocumentType,
		Country,
		FiliationBond
	}
}
