#region Usings


#endregion Using

namespace Torvozo.CRMServices
{
	/// <summary>
	/// Defines the available datalists for a Family.
	/// </summary>
	public enum FamilyDataListEnum
	{
		/// <summary>
		/// This is the only list a family currently offers.
		/// </summary>
		FamilyType
	}
}
