#region Usings


#endregion Using

namespace Torvozo.CRMServices
{
	/// <summary>
	/// Defines the functions for a Card.
	/// </summary>
	public enum CardFunctionEnum
	{
		/// <summary>
		/// These are the card functions checked by GetCardRight.
		/// </summary>
		Create,
		Open,
    Block,
    Unblock,
    UpdateContractType,
    LinkContract,
    EditContract,
    Delete
	}
}
