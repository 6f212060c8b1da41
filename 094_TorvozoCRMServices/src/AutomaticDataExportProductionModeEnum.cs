#region Usings


#endregion Usings

namespace Torvozo.CRMServices
{
	/// <summary>
	/// Defines the production mode for automatic data export.
	/// </summary>
	public enum AutomaticDataExportProductionModeEnum
	{
		/// <summary>
		/// This sets whether exports are split per day only, or per day and per batch.
		/// </summary>
		OneFilePerDay,
		OneFilePerDayAndBatch
	}
}
