/*
 * Bit flags naming the fields, tabs and lists of the B2C customer window, so that one long value
 * can mark any set of them, as the B2C customer services' hidden and disabled property queries
 * return. Each member other than None holds exactly one bit, from bit 0 to bit 42. Sets are
 * combined with | and tested with &.
 */
#region Usings

using System;

#endregion Using

namespace Torvozo.CRMServices
{
	/// <summary>
	/// Defines the properties of the B2CCustomer window.
	/// </summary>
	[Flags()]
	public enum AvailableProperties4B2CCustomerWindow : long
	{
		/// <summary>
		/// None has no bit set, so it is the empty set and adding it to a value changes nothing;
		/// testing it with &amp; gives 0 for every value, so compare a whole value to None instead.
		/// </summary>
		None						                = 0x0000000000000000,
		FeaturesTab					                = 0x0000000000000001,
		/// <summary>
		/// A combined value adds the bits: LastName | FirstName | BirthDate is 0x2 + 0x4 + 0x10 =
		/// 0x16.
		/// </summary>
		LastName					                = 0x0000000000000002,
		FirstName					                = 0x0000000000000004,
		BirthDateUnknown			                = 0x0000000000000008,
		BirthDate					                = 0x0000000000000010,
		Nationality					                = 0x0000000000000020,
		Kind						    	            = 0x0000000000000040,
		Comment						              	= 0x0000000000000080,
		PhoneNumber						            = 0x0000000000000100,
		MobilePhoneNumber							      = 0x0000000000000200,
		FaxNumber						              	= 0x0000000000000400,
		EMailAddress    					          = 0x0000000000000800,
		MailingAllowed						          = 0x0000000000001000,
		Heading									                = 0x0000000000002000,
		Photo						                    	= 0x0000000000004000,
		B2BCustomer							              = 0x0000000000008000,
		B2CCustomerType						            = 0x0000000000010000,
		ExternalReference					            = 0x0000000000020000,
		InternalReference					            = 0x0000000000040000,
    BadAddress                          = 0x0000000000080000,
		Address1			              	            = 0x0000000000100000,
		Address2						                  = 0x0000000000200000,
		Address3							                = 0x0000000000400000,
		Address4						                  = 0x0000000000800000,
		ZipCode							                  = 0x0000000001000000,
		Town			  		              	        = 0x0000000002000000,
		Country						              	    = 0x0000000004000000,
		CardsTab					                    = 0x0000000008000000,
		OneCard						                    = 0x0000000010000000,
		SeveralCards			      	              = 0x0000000020000000,
		CardsList							                = 0x0000000040000000,
    /// <summary>
    /// This is bit 31, 0x80000000, which is already above the positive range of int; that is why
    /// the base type is long.
    /// </summary>
    SaleHistoryTab                      = 0x0000000080000000,
		RideHistoryTab						            = 0x0000000100000000,
		OrderHistoryTab			      	            = 0x0000000200000000,
    FamilyTab                           = 0x0000000400000000,
		Family						                      = 0x0000000800000000,
		FamilyHead							                = 0x0000001000000000,
		FiliationBond						              	= 0x0000002000000000,
		MilesHistoryTab		              	        = 0x0000004000000000,
		GroupsTab						                  = 0x0000008000000000,
		GroupChildren						                = 0x0000010000000000,
		GroupParents					                = 0x0000020000000000,
    /// <summary>
    /// SendMail holds the highest bit, bit 42, so a new member takes 0x0000080000000000 to stay
    /// clear of every existing bit.
    /// </summary>
    SendMail                            = 0x0000040000000000
	}
}
