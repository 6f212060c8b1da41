#region Usings


#endregion Usings

namespace Torvozo.CRMServices
{
	/// <summary>
	/// Defines the available datalists for a Card.
	/// </summary>
	public enum CardDataListEnum
	{
		/// <summary>
		/// Selects which list CardService.GetListItem returns.
		/// </summary>
		BlockingReason,
		Contract,
    ContractType
	}
}
