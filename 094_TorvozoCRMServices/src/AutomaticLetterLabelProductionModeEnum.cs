#region Usings


#endregion Usings

namespace Torvozo.CRMServices
{
	/// <summary>
	/// Defines the production mode for automatic letter and labels.
	/// </summary>
	public enum AutomaticLetterLabelProductionModeEnum
	{
		/// <summary>
		/// This sets when letters and labels are produced automatically: after each reservation, at
		/// the end of a batch, or at conformity checking.
		/// </summary>
		AfterEachReservation,
		AtTheEndOfTheBatch,
		AtConformityChecking
	}
}
