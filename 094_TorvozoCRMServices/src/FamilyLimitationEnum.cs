#region Usings


#endregion Using

namespace Torvozo.CRMServices
{
	/// <summary>
	/// Defines the limitations for a Family.
	/// </summary>
	public enum FamilyLimitationEnum
	{
		/// <summary>
		/// The only member is None, which is also the default value.
		/// </summary>
		None
	}
}
