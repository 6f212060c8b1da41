#region Usings


#endregion Using

namespace Torvozo.CRMServices
{
	/// <summary>
	/// Defines the mandatory fields for a B2CCustomer.
	/// </summary>
	public enum B2CMandatoryFieldsEnum
	{
		/// <summary>
		/// This lists the fields that can be required when capturing a B2C customer. The names do
		/// not all match the property names of the window flags.
		/// </summary>
		Name,
		Surname,
		Birthdate,
		Nationality,
    PhoneNumber,
    MobilNumber,
    FaxNumber,
    Mail,
    ClientType,
    Gender,
    Heading,
    Address1,
    Address2,
    Address3,
    Address4,
    ZipCode,
    Town,
    Country,
    Picture
	}
}
