/*
 * Serializable data holder for one B2C customer, covering identity, contact details, mailing
 * consents, address, family links, card allowance and two generic attribute dictionaries. Only the
 * constructors carry logic, and every other member is an auto-property.
 */
using System;
using System.Drawing;
using System.Collections.Generic;

using Torvozo.Services;


namespace Torvozo.CRMServices
{
	[Serializable()]
	public class B2CCustomerView : BaseView
	{
		#region constructor
		/// <summary>
		/// The default constructor supplies a fresh GUID string as Id and an empty string
		/// representation, so each view built this way has its own id.
		/// </summary>
		public B2CCustomerView() : this(Guid.NewGuid().ToString(), String.Empty)
		{
		}

		public B2CCustomerView(string id, string stringRepresentation)
		{
			this.Id = id;
			this.StringRepresentation = stringRepresentation;
			// BirthDate is given the current local time while BirthDateUnknown starts true, so a
			// new view carries a date even though it is flagged as unknown.
			this.BirthDateUnknown = true;
			this.BirthDate = DateTime.Now;
			// MailingAllowed defaults to true, while CommercialMailingAllowed and
			// ThirdPartMailingAllowed keep the bool default of false.
			this.MailingAllowed = true;
		}
		#endregion

		#region datas
		public string FirstName { get; set; }
		public string LastName { get; set; }
		public bool BirthDateUnknown { get; set; }
		public DateTime BirthDate { get; set; }
		public string NationalityId { get; set; }
		public B2CCustomerKindEnum Kind { get; set; }
		public string PhoneNumber { get; set; }
		public string MobilePhoneNumber { get; set; }
		public string FaxNumber { get; set; }
		public string EMail { get; set; }
		public bool MailingAllowed { get; set; }
		public bool CommercialMailingAllowed { get; set; }
		public bool ThirdPartMailingAllowed { get; set; }
		public string HeadingId { get; set; }

		public Image Photo { get; set; }

		public string B2BCustomerId { get; set; }
		public string B2CCustomerTypeId { get; set; }
		public string InternalReference { get; set; }
		public string ExternalReference { get; set; }
		public string GuaranteeDocumentTypeId { get; set; }
		public string GuaranteeDocumentTypeNumber { get; set; }

		public string Address1 { get; set; }
		public string Address2 { get; set; }
		public string Address3 { get; set; }
		public string Address4 { get; set; }
		public string ZipCode { get; set; }
		public string Town { get; set; }
		public string CountryId { get; set; }
		public bool BadAddress { get; set; }

		//Et on a les attributs suivants pour la famille :
		public string FamilyId { get; set; }
		public bool FamilyHead { get; set; }
		public string FiliationBondId { get; set; }

		public CardQuantityEnum CardsQuantityAllowed { get; set; }
		public string Comment { get; set; }

		public B2CCustomerContactTypeEnum ContactType { get; set; }

		//attributes associated with the b2ccustomer
		public Dictionary<string, AttributeTypeView> GenericAttributeTypes { get; set; }
		/// <summary>
		/// Neither attribute dictionary is created by a constructor, so both start null until
		/// assigned.
		/// </summary>
		public Dictionary<string, AttributeView> GenericAttributes { get; set; }
		#endregion
	}
}
