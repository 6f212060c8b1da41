#region Usings


#endregion Usings

namespace Torvozo.CRMServices
{
  /// <summary>
	/// Defines the available kinds of a B2CCustomer.
	/// </summary>
	public enum B2CCustomerKindEnum
  {
    /// <summary>
    /// Unknown is first, so it is the default value of the enum.
    /// </summary>
    Unknown,
    Female,
    Male
  }
}
