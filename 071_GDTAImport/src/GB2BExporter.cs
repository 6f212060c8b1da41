using System;
using Microsoft.VisualBasic;
using GData;
using GACDTA.ContactService;
using GBasicCS;
using GBasic;

namespace GDTAImport
{
	
	/// <summary>
	/// Pushes contract customers to the contact service and keeps the returned contact id in
	/// ExternalRef. Every service failure is logged, raised through ErrorEvent and turned into a
	/// false result rather than an exception.
	/// </summary>
	public class GB2BExporter
	{
		
		public delegate void ErrorEventEventHandler(GError err);
		private ErrorEventEventHandler ErrorEventEvent;
		public event ErrorEventEventHandler ErrorEvent
		{
			add { ErrorEventEvent += value; }
			remove { ErrorEventEvent -= value; }
		}
		
		public delegate void MessageEventEventHandler(string message);
		private MessageEventEventHandler MessageEventEvent;
		public event MessageEventEventHandler MessageEvent
		{
			add { MessageEventEvent += value; }
			remove { MessageEventEvent -= value; }
		}
		
		enum GB2BExporter_Text : int
		{
			LblTransfertB2B = 1,
			LblUpdateB2B = 2,
			LblUpdateAddress = 3
		}
		
		public GB2BExporter()
		{
		}
		
		/// <summary>
		/// Update ou Create B2B
		/// </summary>
		/// <param name="B2B">B2B GData</param>
		/// <returns>si l'upload a marché</returns>
		public bool TransfertAndUpdate(GData.GContractCustomer B2B)
		{
			// An empty ExternalRef means the customer has never been sent, so a contact is
			// created; any other value is taken as an existing contact id.
			if (string.IsNullOrEmpty(B2B.ExternalRef.Value))
				return TransfertNew(B2B);
			else
				return Update(B2B);
		}
		
		/// <summary>
		/// Transfert d'un nouveau
		/// </summary>
		/// <param name="B2B">B2B GData</param>
		/// <returns>si l'upload a marché</returns>
		private bool TransfertNew(GData.GContractCustomer B2B)
		{
			B2BContact B2BServ;
			CreateContactRequest Requ;
			CreateContactResponse Resp;
			
			// The address is created on the service first, so an address can exist there even if
			// CreateContact then fails.
			B2BServ = Transfert(B2B);
			//Les Addresses
			B2BServ.AddressIds = TransfertAddress(B2B);
			if (B2BServ.AddressIds == null && BuildAddress(B2B) != null)
				return false;
			Requ = new CreateContactRequest();
			Requ.Contact = B2BServ;
			
			try {
				Resp = GGlobal.ContactServ.CreateContact(Requ);
			} catch (Exception e) {
				string ErrMessage = e.Message;
				GGlobal.GDTAI.Error.InitWithString(ref ErrMessage,
					GBasic.GDeclaration.EErrorLevel.EError,
					GetType().Name,
					System.Reflection.MethodBase.GetCurrentMethod().Name, "", "", 0, "");
				GGlobal.Trace.Print(GBasicCS.TraceLevel.LError,
					e.ToString());
				if (ErrorEventEvent != null)
					ErrorEventEvent (GGlobal.GDTAI.Error);
				return false;
			}
			GGlobal.Trace.Print(GBasicCS.TraceLevel.LDebug,
				GGlobal.MMessage.FindMessage(2, (int)GB2BExporter_Text.LblTransfertB2B)
				+ " " + B2B.Name.Value);
			// The id is only stored locally after the service accepted the contact; if the local
			// save fails the next run creates a second contact.
			B2B.ExternalRef.Value = Resp.ContactId;
			return B2B.Update(false);
		}
		
		/// <summary>
		/// Mise à jour d'un client
		/// </summary>
		/// <param name="B2B">B2B GData</param>
		/// <returns>si l'upload a marché</returns>
		private bool Update(GData.GContractCustomer B2B)
		{
			bool UpdateAddress = false;
			GetContactRequest Request1 = new GetContactRequest();
			GetContactResponse Result;
			B2BContact B2BServNew;
			B2BContact B2BServOld;
			Request1.ContactId = B2B.ExternalRef.Value;
			// Récupération du ContactB2B
			try {
				Result = GGlobal.ContactServ.GetContact(Request1);
			} catch (Exception e) {
				string ErrMessage = e.Message;
				GGlobal.GDTAI.Error.InitWithString(ref ErrMessage,
					GBasic.GDeclaration.EErrorLevel.EError ,
					GetType().Name,
					System.Reflection.MethodBase.GetCurrentMethod().Name, "", "", 0, "");
				GGlobal.Trace.Print(GBasicCS.TraceLevel.LError,
					e.ToString());
				if (ErrorEventEvent != null)
					ErrorEventEvent (GGlobal.GDTAI.Error);
				return false;
			}
			// Building the new contact does not create an address; the server's address ids are
			// kept.
			B2BServNew = Transfert(B2B);
			//Est-ce un contact B2B
			if (!(Result.Contact is B2BContact)) {
				// On rajoute une contrainte sur le contrat ?
				// Non car le personnel y accede quand même
				// si on supprime sans changer le fichier contrat on ne peux plus passer de commande
				// Le personnel doit modifier le fichier Contrat uniquement
				return false;
			} else {
				// Anything that is not a B2BContact is left untouched and reported as a failure,
				// so personnel change the contract file rather than the export deleting the
				// contact.
				B2BServOld = (B2BContact)(Result.Contact);
			}

			//On regarde si l'adresse est différente
			if (B2BServOld.AddressIds!=null)
			{
				// Only the first address id is compared and updated; further ids are ignored.
				if (!CompareAddress(B2B, B2BServOld.AddressIds[0]) && BuildAddress(B2B) != null)
				{
					//on Upload l'adresse
					UpdateContactAddressRequest AdrRequest = new UpdateContactAddressRequest();
					AdrRequest.Address = BuildAddress(B2B);
					// The existing id is reused so the address is changed in place instead of a
					// new one being attached.
					AdrRequest.Address.Id = B2BServOld.AddressIds[0];
					try {
						GGlobal.ContactServ.UpdateContactAddress(AdrRequest);
					} catch (Exception e) {
						string ErrMessage = e.Message;
						GGlobal.GDTAI.Error.InitWithString(ref ErrMessage,
							GBasic.GDeclaration.EErrorLevel.EError,
							GetType().Name,
							System.Reflection.MethodBase.GetCurrentMethod().Name, "", "", 0, "");
						GGlobal.Trace.Print(GBasicCS.TraceLevel.LError,
							e.ToString());
						if (ErrorEventEvent != null)
							ErrorEventEvent (GGlobal.GDTAI.Error);
						return false;
					}
					GGlobal.Trace.Print(GBasicCS.TraceLevel.LDebug,
						GGlobal.MMessage.FindMessage(2, (int)GB2BExporter_Text.LblUpdateAddress)
						+ " " + B2B.Name.Value);
				}
			} else {
				// BuildAddress returns null when every address field is empty, so no address is
				// created for a customer without one.
				if (BuildAddress(B2B) != null) {
					B2BServOld.AddressIds = TransfertAddress(B2B);
					if (B2BServOld.AddressIds == null)
						return false;
					UpdateAddress = true;
				}
			}
			//Maintenant on met à jour les champs
			if (!CompareContact(B2BServNew, B2BServOld) || UpdateAddress) {
				UpdateContactRequest UpdateRequest = new UpdateContactRequest();
				// The id comes from ExternalRef because Transfert builds the contact without one.
				B2BServNew.Id = B2B.ExternalRef.Value;
				B2BServNew.AddressIds = B2BServOld.AddressIds;
				UpdateRequest.Contact = B2BServNew;
				try {
					GGlobal.ContactServ.UpdateContact(UpdateRequest);
				} catch (Exception e) {
					string ErrMessage = e.Message;
					GGlobal.GDTAI.Error.InitWithString(ref ErrMessage,
						GBasic.GDeclaration.EErrorLevel.EError,
						GetType().Name,
						System.Reflection.MethodBase.GetCurrentMethod().Name, "", "", 0, "");
					GGlobal.Trace.Print(GBasicCS.TraceLevel.LError,
						e.ToString());
					if (ErrorEventEvent != null)
						ErrorEventEvent (GGlobal.GDTAI.Error);
					return false;
				}
				GGlobal.Trace.Print(GBasicCS.TraceLevel.LDebug,
					GGlobal.MMessage.FindMessage(2, (int)GB2BExporter_Text.LblUpdateB2B)
					+ " " + B2B.Name.Value);
			}
			return true;
		}
		
		/// <summary>
		/// Maps the local customer onto a service contact. Empty mail, fax, phone and IBAN are left
		/// unset rather than sent as empty strings.
		/// </summary>
		private B2BContact Transfert(GData.GContractCustomer B2B)
		{
			B2BContact B2BServ = new B2BContact();
			//Les différents champs
			B2BServ.Abbreviation = B2B.Code.Value;
			if (!string.IsNullOrEmpty(B2B.Mail.Value))
				B2BServ.Email = B2B.Mail.Value;
			if (!string.IsNullOrEmpty(B2B.FaxNumber.Value))
				B2BServ.Fax = B2B.FaxNumber.Value;
			//Iban
			if (!string.IsNullOrEmpty (B2B.AccountCode.Value) && !string.IsNullOrEmpty(B2B.AccountCompanyCode.Value)) {
				GAccount MyAccount = new GAccount();
				// The IBAN is only filled when both account codes are set and the account is found
				// locally.
				if (GGlobal.MyGdata.GD.FindAccount(B2B.AccountCompanyCode, B2B.AccountCode, ref MyAccount))
					B2BServ.Iban = MyAccount.Num.Value;
			}
			B2BServ.Name = B2B.Name.Value;
			if (!string.IsNullOrEmpty(B2B.TelephonNumber.Value))
				B2BServ.Phone = B2B.TelephonNumber.Value;
			B2BServ.Attributes = MakeAttributes(B2B.Code.Value);
			return B2BServ;
		}
		
		/// <summary>
		/// Compare un contact B2B (Serveur) avec sa version Local
		/// </summary>
		/// <param name="NewOne">nouveau</param>
		/// <param name="OldOne">Ancien</param>
		/// <returns>si il sont identiques</returns>
		private bool CompareContact(B2BContact NewOne, B2BContact OldOne)
		{
			// Attributes and address ids are not compared, so changing only those does not trigger
			// an update.
			if (NewOne.Abbreviation != OldOne.Abbreviation)
				return false;
			if (NewOne.Email != OldOne.Email)
				return false;
			if (NewOne.Fax != OldOne.Fax)
				return false;
			if (NewOne.Iban != OldOne.Iban)
				return false;
			if (NewOne.Name != OldOne.Name)
				return false;
			if (NewOne.Phone != OldOne.Phone)
				return false;
			return true;
		}
		
		/// <summary>
		/// Construit les attributs
		/// </summary>
		/// <param name="Code">Code client</param>
		/// <returns>Attributs</returns>
		private ContactAttribute[] MakeAttributes(string Code)
		{
			// The array has two slots but only the first is filled; the second stays null.
			ContactAttribute[] atbs = new ContactAttribute[2];
			ContactAttribute atb = new ContactAttribute();
			atb.AttributeKey = "G7B2BCODE";
			atb.AttributeValue = Code;
			atbs[0] = atb;
			return atbs;
		}
		
		/// <summary>
		/// Construit l'adresse du client
		/// </summary>
		/// <param name="B2B">Client GData</param>
		/// <returns>liste de texte spécifiant l'id de l'adresse</returns>
		private string[] TransfertAddress(GData.GContractCustomer B2B)
		{
			// Only the first element is set, for example a returned id becomes { id, null }. Null
			// is returned both when there is no address and when the creation call failed.
			string[] Adr = new string[2];
			Address Adrr = BuildAddress(B2B);
			if (Adrr == null)
				return null;
			CreateContactAddressRequest Request2 = new CreateContactAddressRequest();
			Request2.Address = Adrr;
			CreateContactAddressResponse Resp2;
			try {
				Resp2 = GGlobal.ContactServ.CreateContactAddress(Request2);
			} catch (Exception e) {
				string ErrMessage = e.Message;
				GGlobal.GDTAI.Error.InitWithString(ref ErrMessage,
					GBasic.GDeclaration.EErrorLevel.EError,
					GetType().Name,
					System.Reflection.MethodBase.GetCurrentMethod().Name, "", "", 0, "");
				GGlobal.Trace.Print(GBasicCS.TraceLevel.LError,
					e.ToString());
				if (ErrorEventEvent != null)
					ErrorEventEvent (GGlobal.GDTAI.Error);
				return null;
			}
			Adr[0] = Resp2.AddressId;
			return Adr;
		}
		
		/// <summary>
		/// Comparaison entre adresse serveur et celle que l'on construit
		/// </summary>
		/// <param name="B2B">client GData</param>
		/// <param name="AddressId">id de l'adresse du client</param>
		/// <returns>si les 2 sont égaux</returns>
		private bool CompareAddress(GData.GContractCustomer B2B, string AddressId)
		{
			Address TempAddressSer;
			Address TempAddress = BuildAddress(B2B);
			
			// No local address and no server id counts as equal, so nothing is uploaded.
			if (TempAddress == null & string.IsNullOrEmpty(AddressId))
				return true;
			if (string.IsNullOrEmpty(AddressId))
				return false;
			GetContactAddressRequest Req = new GetContactAddressRequest();
			GetContactAddressResponse Resp;
			Req.AddressId = AddressId;
			try {
				Resp = GGlobal.ContactServ.GetContactAddress(Req);
			} catch (Exception e) {
				string ErrMessage = e.Message;
				GGlobal.GDTAI.Error.InitWithString(ref ErrMessage,
					GBasic.GDeclaration.EErrorLevel.EError,
					GetType().Name,
					System.Reflection.MethodBase.GetCurrentMethod().Name, "", "", 0, "");
				GGlobal.Trace.Print(GBasicCS.TraceLevel.LError,
					e.ToString());
				if (ErrorEventEvent != null)
					ErrorEventEvent (GGlobal.GDTAI.Error);
				return false;
			}
			TempAddressSer = Resp.Address;
			// A server that returns no address for the id compares equal only when the local
			// address is empty too.
			if (TempAddressSer == null & TempAddress == null)
				return true;
			if (TempAddressSer == null | TempAddress == null)
				return false;
			if (TempAddressSer.Address1stLine != TempAddress.Address1stLine)
				return false;
			if (TempAddressSer.Address2ndLine != TempAddress.Address2ndLine)
				return false;
			if (TempAddressSer.Address3rdLine != TempAddress.Address3rdLine)
				return false;
			if (TempAddressSer.City !=  TempAddress.City)
				return false;
			if (TempAddressSer.ZipCode !=  TempAddress.ZipCode)
				return false;
			return true;
		}
		
		/// <summary>
		/// Construction de l'adresse du client
		/// </summary>
		/// <param name="B2B">client GData</param>
		/// <returns>Adresse</returns>
		private Address BuildAddress(GData.GContractCustomer B2B)
		{
			bool NotEmpty = false;
			Address Adrr = new Address();
			if (!string.IsNullOrEmpty(B2B.Address1.Value)) {
				Adrr.Address1stLine = B2B.Address1.Value;
				NotEmpty = true;
			}
			if (!string.IsNullOrEmpty(B2B.Address2.Value)) {
				Adrr.Address2ndLine = B2B.Address2.Value;
				NotEmpty = true;
			}
			if (!string.IsNullOrEmpty(B2B.Address3.Value)) {
				Adrr.Address3rdLine = B2B.Address3.Value;
				NotEmpty =  true;
			}
			if (!string.IsNullOrEmpty(B2B.Town.Value)) {
				Adrr.City = B2B.Town.Value;
				NotEmpty = true;
			}
			if (!string.IsNullOrEmpty(B2B.PostCode.Value)) {
				Adrr.ZipCode = B2B.PostCode.Value;
				NotEmpty = true;
			}
			// Null means the customer has no address data at all; callers rely on this to skip
			// creating one.
			if (!NotEmpty)
				return null;
			else
				if (string.IsNullOrEmpty(B2B.Address1.Value))
					Adrr.Address1stLine = ".";
			return Adrr;
		}
	}
}
