/*
 * Bit flags naming the fields of the order window, combined into one long value as the order
 * services' hidden and disabled property queries return; each member after None takes one bit,
 * bits 0 to 14.
 */
#region Usings

using System;

#endregion Using

namespace Torvozo.CRMServices
{
	/// <summary>
	/// Defines the properties of the order window.
	/// </summary>
	[Flags()]
	public enum AvailableProperties4OrderWindow : long
	{
		None						                = 0x0000000000000000,
    OrderId                             = 0x0000000000000001,
		ExternalReference					          = 0x0000000000000002,
		SourceId					                  = 0x0000000000000004,
		OrderDate						                = 0x0000000000000008,
		DeliveryDate						              = 0x0000000000000010,
		B2BCustomer						               	= 0x0000000000000020,
		Voucher						                 	= 0x0000000000000040,
		Comment								                = 0x0000000000000080,
		IssuingDate							              = 0x0000000000000100,
    DeliveryContactOrAddress            = 0x0000000000000200,
    DeliveryMode                        = 0x0000000000000400,
		RelationLocation					          = 0x0000000000000800,
		RejectionReason				              = 0x0000000000001000,
    ConformityStatus                    = 0x0000000000002000,
		/// <summary>
		/// ExpiryDate is bit 14; OrderDate | DeliveryDate is 0x8 + 0x10 = 0x18, and all fifteen
		/// flags together make 0x7FFF.
		/// </summary>
		ExpiryDate								             	= 0x0000000000004000,
	}
}
