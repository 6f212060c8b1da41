#region Usings


#endregion Usings

namespace Torvozo.CRMServices
{
	/// <summary>
	/// Defines the available quatities of Cards.
	/// </summary>
	public enum CardQuantityEnum
	{
		/// <summary>
		/// Tells whether a single card or several cards apply.
		/// </summary>
		OneCard,
		SeveralCards
	}
}
