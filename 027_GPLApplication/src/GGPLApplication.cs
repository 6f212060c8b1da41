/*
 * Maps each startable application in ApplicationEnum to its display texts, icons and logos. Texts
 * come from a localized message store. GGPLApplication.Init first initializes the shared basic
 * object, then loads a message file found under that object's G7Path into the shared message
 * object, and every text lookup reads from it. Each lookup pairs a fixed domain with the integer
 * value of a LocalizationEnum member. Per-application members are found by adding "ShortcutName"
 * or "AboutText" to the application's enum name. Icons come from this assembly's resources or from
 * resource accessors, and three helpers write an icon or bitmap into the temp folder and return
 * its path.
 */
namespace GPLApplication
{
	using System;
	using System.Diagnostics.CodeAnalysis;
	using System.Drawing;
	using GBasic;
	using Microsoft.VisualBasic;
	using TorvoZo.Resources;
	using TorvoZo.Resources.CashDeskServices;
	using TorvoZo.Resources.Flexible;

	/// <summary>
	/// Definiert die Applikationen, die für den Start sinnvoll sind
	/// </summary>
	public enum ApplicationEnum
	{
		/// <summary>
		/// Es wird keine der gültigen Applikationen angegeben
		/// </summary>
		None = 0,
		/// <summary>
		/// GuiAccount
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "bool", Justification = "Sonst von int8 unterscheidbar"), SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		GuiAccount = 1,
		/// <summary>
		/// GuiAdjustment
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		GuiAdjustment,
		/// <summary>
		/// GuiAdmin
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		GuiAdmin,
		/// <summary>
		/// GuiCard
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "bool", Justification = "Sonst von int8 unterscheidbar")]
		GuiCard,
		/// <summary>
		/// GuiCashDesk
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "bool", Justification = "Sonst von int8 unterscheidbar"), SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		GuiCashDesk,
		/// <summary>
		/// GuiControlInterface
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		GuiControlInterface,
		/// <summary>
		/// GuiData
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		GuiData,
		/// <summary>
		/// GuiDevice
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		GuiDevice,
		/// <summary>
		/// GuiDta
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		GuiDta,
		/// <summary>
		/// GuiDtaImport
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		GuiDtaImport,
		/// <summary>
		/// GuiGArticle
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		GuiGArticle,
		/// <summary>
		/// GuiGClient
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		GuiGClient,
		/// <summary>
		/// GuiGExport
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		GuiGExport,
		/// <summary>
		/// GuiGImport
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		GuiGImport,
		/// <summary>
		/// GuiGRental
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "bool", Justification = "Sonst von int8 unterscheidbar"), SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		GuiGRental,
		/// <summary>
		/// GuiInfo
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		GuiInfo,
		/// <summary>
		/// GuiInventory
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		GuiInventory,
		/// <summary>
		/// GuiInvoicing
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		GuiInvoicing,
		/// <summary>
		/// GuiKDReader
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		GuiKDReader,
		/// <summary>
		/// GuiSale
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		GuiSale,
		/// <summary>
		/// GuiStock
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		GuiStock,
		/// <summary>
		/// GuiTransmission
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		GuiTransmission,
		/// <summary>
		/// GTskPrinting
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		GTskPrinting,
		/// <summary>
		/// GTskRental
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "bool", Justification = "Sonst von int8 unterscheidbar"), SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		GTskRental,
		/// <summary>
		/// GTskPhoto
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		GTskPhoto,
		/// <summary>
		/// GuiTraceViewer
		/// </summary>
		GuiTraceViewer,
		/// <summary>
		/// GuiKTReader
		/// </summary>
		GuiKTReader,
		/// <summary>
		/// GuiCheckUpdate
		/// </summary>
		GuiCheckUpdate,
		/// <summary>
		/// GTskOrder
		/// </summary>
		GTskOrder,
	}

	/// <summary>
	/// Globale Objekte
	/// </summary>
	internal static class GGlobal
	{
		/// <summary>
		/// Backing field for MyGMessage. It stays null until the property is first read, then holds
		/// the instance that every later read in the process gets back.
		/// </summary>
		private static GBasic.GMMessage _myGMessage;
		/// <summary>
		/// Backing field for MyGBasic. It holds a GBGlobal wrapper, but the property hands out that
		/// wrapper's GB member rather than the wrapper itself.
		/// </summary>
		private static GBasic.GBGlobal _myGBasic;

		/// <summary>
		/// initialisiertes Applikationsobjekt GMMessage
		/// </summary>
		[SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling", Justification = "Ist OK"), SuppressMessage("Microsoft.Design", "CA1020:AvoidNamespacesWithFewTypes", Justification = "Ist OK")]
		public static GBasic.GMMessage MyGMessage
		{
			// The first read creates the message object and later reads return the same instance,
			// so the file loaded by GGPLApplication.Init stays available to every FindMessage
			// call.
			get
			{
				if (_myGMessage == null)
				{
					_myGMessage = new GBasic.GMMessage();
				}

				return _myGMessage;
			}
		}
        
	 
		
		/// <summary>
		/// globales Objekt
		/// </summary>
		public static GBasic.GGBasic MyGBasic
		{
		    // Creates the GBGlobal wrapper on the first read and keeps it. Init, the path lookup
		    // and the error report in GGPLApplication.Init therefore all go through one cached
		    // wrapper.
		    get
		    {
		        if (_myGBasic == null)
		        {
		            _myGBasic = new GBGlobal();
		        }

		        // Callers get the GB member of type GGBasic, not the cached GBGlobal.
		        return _myGBasic.GB;
		    }
		}
	}

	/// <summary>
	/// Instance API for application names, titles, about texts, icons and logos. The only instance
	/// state is the _initOK flag. All message lookups go through the static GGlobal objects, so
	/// separate instances share one loaded message store.
	/// </summary>
	public class GGPLApplication
	{
		/// <summary>
		/// Domain number passed with every lookup. Together with a LocalizationEnum value it
		/// identifies one message, as the trailing note says.
		/// </summary>
		[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
		private const int _cLocalizationDomain = 0; // bernehmen aus Datei '$(G7MSG)\GMGPLApplication.mdb'!Localization.Domain

		/// <summary>
		/// Members carry implicit values counted from 0 in declaration order, and FindMessage sends
		/// these integers to the message store, so the order is the contract.
		/// GuiAccountShortcutName is 0, GuiAccountAboutText is 1, ProductName is 46 and
		/// GuiCheckUpdateShortcutName is 54. Inserting, removing or moving a member shifts every
		/// later number, and the lookups then fetch other messages. The GuiDtaImport,
		/// GuiTraceViewer, GuiKTReader and GuiCheckUpdate entries sit after the product texts, not
		/// beside the other Gui entries.
		/// </summary>
		private enum LocalizationEnum // bernehmen aus Datei '$(G7MSG)\GMGPLApplication.mdb'!Localization.Number
		{
			/// <summary>
			/// Each member name is an ApplicationEnum name plus ShortcutName or AboutText, because
			/// the shortcut and about lookups find members by string through Enum.Parse. Renaming
			/// either side breaks the match, and the lookup then yields an empty text.
			/// </summary>
			[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "bool", Justification = "Sonst von int8 unterscheidbar")]
			GuiAccountShortcutName,
			GuiAccountAboutText,
			[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
			GuiAdjustmentShortcutName,
			GuiAdjustmentAboutText,
			[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
			GuiAdminShortcutName,
			GuiAdminAboutText,
			[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "bool", Justification = "Sonst von int8 unterscheidbar")]
			GuiCardShortcutName,
			GuiCardAboutText,
			[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "bool", Justification = "Sonst von int8 unterscheidbar"), SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
			GuiCashDeskShortcutName,
			GuiCashDeskAboutText,
			[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
			GuiControlInterfaceShortcutName,
			GuiControlInterfaceAboutText,
			[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
			GuiDataShortcutName,
			GuiDataAboutText,
			[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
			GuiDeviceShortcutName,
			GuiDeviceAboutText,
			[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
			GuiDtaShortcutName,
			GuiDtaAboutText,
			[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
			GuiGArticleShortcutName,
			GuiGArticleAboutText,
			[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
			GuiGClientShortcutName,
			GuiGClientAboutText,
			[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
			GuiGExportShortcutName,
			GuiGExportAboutText,
			[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
			GuiGImportShortcutName,
			GuiGImportAboutText,
			[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "bool", Justification = "Sonst von int8 unterscheidbar"), SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
			GuiGRentalShortcutName,
			GuiGRentalAboutText,
			[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
			GuiInfoShortcutName,
			/// <summary>
			/// GuiInfo has no AboutText member, so GetApplicationAboutText(GuiInfo) returns an
			/// empty string. The same holds for GuiKDReader, the GTsk entries, GuiTraceViewer,
			/// GuiKTReader and GuiCheckUpdate.
			/// </summary>
			[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
			GuiInventoryShortcutName,
			GuiInventoryAboutText,
			[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
			GuiInvoicingShortcutName,
			GuiInvoicingAboutText,
			[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
			GuiKDReaderShortcutName,
			[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
			GuiSaleShortcutName,
			GuiSaleAboutText,
			[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
			GuiStockShortcutName,
			GuiStockAboutText,
			[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
			GuiTransmissionShortcutName,
			GuiTransmissionAboutText,
			[SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Sonst von int8 unterscheidbar")]
			GTskPrintingShortcutName,
			/// <summary>
			/// GTskPrinting, GTskRental and GTskPhoto have only ShortcutName members. GTskOrder has
			/// neither kind, so both of its per-application lookups end in an empty string.
			/// </summary>
			GTskRentalShortcutName,
			GTskPhotoShortcutName,
			/// <summary>
			/// Product-wide texts that belong to no single application. GetApplicationName and the
			/// getters at the end of the class read them.
			/// </summary>
			ProtectionLaw,
			Disclaimer,
			Copyright,
			ProductName,
			/// <summary>
			/// The three sub-product suffixes that GetApplicationName appends after the product
			/// name, one for each group of applications.
			/// </summary>
			SubProductCash,
			SubProductLogic,
			SubProductInterface,
			GuiDtaImportShortcutName,
			GuiDtaImportAboutText,
			GuiTraceViewerShortcutName,
			GuiKTReaderShortcutName,
			GuiCheckUpdateShortcutName,
		}

		/// <summary>
		/// Set to true only at the end of a successful Init. A failed Init leaves it false, so a
		/// later call tries again.
		/// </summary>
		private bool _initOK;

		/// <summary>
		/// The constructor does no loading; Init must be called on its own.
		/// </summary>
		public GGPLApplication()
		{
			_initOK = false;
		}

		/// <summary>
		/// Converts a LocalizationEnum member to its integer and queries the shared message object
		/// in domain _cLocalizationDomain. For example, ProductName becomes the pair (0, 46). The
		/// method is static because it uses no instance state.
		/// </summary>
		private static string FindMessage(LocalizationEnum localizationNumber)
		{
			return GGlobal.MyGMessage.FindMessage(_cLocalizationDomain, (int)localizationNumber);
		}

		#region public
		/// <summary>
		/// Reports whether Init has completed successfully on this instance.
		/// </summary>
		public bool IsInitOk
		{
			get
			{
				return _initOK;
			}
		}

		/// <summary>
		/// Returns true at once after an earlier success. Otherwise it runs the two initialization
		/// steps in order and stops with false at the first failure.
		/// </summary>
		public bool Init()
		{
			if (this._initOK)
			{
				return true;
			}

			// The basic object must be initialized first, because the next step builds the message
			// file path from its G7Path.
			if (!GGlobal.MyGBasic.Init(true))
			{
				return false;
			}

			// Loads Message\GMGPLApplication.mdb below G7Path, joined with ConcatDirectoryFile.
			// Every FindMessage call later reads from this store.
			if (!GGlobal.MyGMessage.Init(GGlobal.MyGBasic.ConcatDirectoryFile(GGlobal.MyGBasic.G7Path, "Message\\GMGPLApplication.mdb")))
			{
				// Reports the failure with the standard init message plus " GPLApplication", this
				// class's name and the current method name taken by reflection. It then returns
				// false and leaves _initOK unchanged.
				GGlobal.MyGBasic.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMMessage) + " GPLApplication", this.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, "");

				return false;
			}

			this._initOK = true;
			return true;
		}

		/// <summary>
		/// Builds the display name from the product name, a sub-product suffix chosen by group, and
		/// the shortcut name in quotes.
		/// </summary>
		public string GetApplicationName(ApplicationEnum application)
		{
			// The product name is fetched even for the cases below that return early and never use
			// it.
			string rVal = FindMessage(LocalizationEnum.ProductName);
			switch (application)
			{
			// These applications are named by their shortcut text alone, with no product prefix.
			// None of them is GuiCashDesk or GuiSale, so GetApplicationShortcutName does not call
			// back into this method.
			case ApplicationEnum.GTskPrinting:
			case ApplicationEnum.GTskRental:
			case ApplicationEnum.GTskPhoto:
			case ApplicationEnum.GuiTraceViewer:
			case ApplicationEnum.GuiKTReader:
			case ApplicationEnum.GuiCheckUpdate:
			case ApplicationEnum.GTskOrder:
				return this.GetApplicationShortcutName(application);
			// Example: for GuiCashDesk, with product text P, cash suffix C and shortcut text S,
			// the result is "P.C 'S'".
			case ApplicationEnum.GuiAdjustment:
			case ApplicationEnum.GuiCashDesk:
			case ApplicationEnum.GuiSale:
				rVal += "." + FindMessage(LocalizationEnum.SubProductCash);
				break;
			case ApplicationEnum.GuiDtaImport:
			case ApplicationEnum.GuiGExport:
			case ApplicationEnum.GuiGImport:
				rVal += "." + FindMessage(LocalizationEnum.SubProductInterface);
				break;
			case ApplicationEnum.GuiAccount:
			case ApplicationEnum.GuiAdmin:
			case ApplicationEnum.GuiCard:
			case ApplicationEnum.GuiControlInterface:
			case ApplicationEnum.GuiData:
			case ApplicationEnum.GuiDevice:
			case ApplicationEnum.GuiDta:
			case ApplicationEnum.GuiGArticle:
			case ApplicationEnum.GuiGClient:
			case ApplicationEnum.GuiGRental:
			case ApplicationEnum.GuiInfo:
			case ApplicationEnum.GuiInventory:
			case ApplicationEnum.GuiInvoicing:
			case ApplicationEnum.GuiKDReader:
			case ApplicationEnum.GuiStock:
			case ApplicationEnum.GuiTransmission:
				rVal += "." + FindMessage(LocalizationEnum.SubProductLogic);
				break;
			}

			// Passes true so the private helper skips its redirect for GuiCashDesk and GuiSale;
			// with false, those two would call GetApplicationName again and recurse without end.
			// None matches no case above and has no NoneShortcutName, so its name is the bare
			// product name.
			string applicationShortcutName = this.GetApplicationShortcutNamePrivate(application, true);
			// An empty shortcut (no matching member or an empty text) adds nothing, so the name
			// never ends in empty quotes.
			if (!string.IsNullOrEmpty(applicationShortcutName))
			{
				rVal += " '" + applicationShortcutName + "'";
			}

			return rVal;
		}

		/// <summary>
		/// Public shortcut lookup. For GuiCashDesk and GuiSale it returns the full application name
		/// instead of the short text.
		/// </summary>
		public string GetApplicationShortcutName(ApplicationEnum application)
		{
			return this.GetApplicationShortcutNamePrivate(application, false);
		}

		/// <summary>
		/// The flag tells whether the caller is GetApplicationName, which needs the raw shortcut
		/// text and must not be redirected.
		/// </summary>
		private string GetApplicationShortcutNamePrivate(ApplicationEnum application, bool calledFromGetApplicationName)
		{
			if (!calledFromGetApplicationName)
			{
				// For the two cash-desk applications, returns the full name, such as "P.C 'S'",
				// rather than just "S".
				if (application == ApplicationEnum.GuiCashDesk || application == ApplicationEnum.GuiSale)
				{
					return this.GetApplicationName(application);
				}
			}

			try
			{
				// Builds the member name from the enum name: GuiCard gives "GuiCardShortcutName",
				// which is value 6. Enum.Parse throws ArgumentException when no member has that
				// name, for example for None, GTskOrder, or an undefined value whose ToString is a
				// number.
				return FindMessage((LocalizationEnum)Enum.Parse(typeof(LocalizationEnum), application + "ShortcutName"));
			}
			catch (ArgumentException)
			{
				// A missing text comes back as an empty string instead of an exception.
				return string.Empty;
			}
		}

		/// <summary>
		/// The title is a fixed brand prefix followed by the full application name from
		/// GetApplicationName.
		/// </summary>
		public string GetApplicationTitle(ApplicationEnum application)
		{
			return "NORDVALE - " + this.GetApplicationName(application);
		}

		public string GetApplicationAboutText(ApplicationEnum application)
		{
			try
			{
				// Uses the same name-building as the shortcut lookup but with the suffix
				// "AboutText": GuiAdmin gives "GuiAdminAboutText", which is value 5.
				return FindMessage((LocalizationEnum)Enum.Parse(typeof(LocalizationEnum), application + "AboutText"));
			}
			catch (ArgumentException)
			{
				// Applications without an AboutText member get an empty string.
				return string.Empty;
			}
		}
		#endregion public

		#region logo/icon
		/// <summary>
		/// Returns one icon per application. The first five come from this assembly's own resources
		/// and are cloned, so the caller gets a separate Icon object it may dispose. The rest are
		/// requested by resource name from the two resource accessors.
		/// </summary>
		public System.Drawing.Icon GetApplicationIcon(ApplicationEnum application)
		{
			switch (application)
			{
			case ApplicationEnum.GuiTraceViewer:
				// Custom resources --> ausserhalb
				return (Icon)global::GPLApplication.My.Resources.Resources.GuiTraceViewer.Clone();
			case ApplicationEnum.GuiKTReader:
				// Custom resources --> ausserhalb
				return (Icon)global::GPLApplication.My.Resources.Resources.GUIKTReader.Clone();

			case ApplicationEnum.GTskRental:
				// Custom resources --> ausserhalb
				return (Icon)global::GPLApplication.My.Resources.Resources.GTskRental.Clone();
			case ApplicationEnum.GuiGArticle:
				// Custom resources --> ausserhalb
				return (Icon)global::GPLApplication.My.Resources.Resources.GuiGArticle.Clone();
			case ApplicationEnum.GuiCheckUpdate:
				// Custom resources --> ausserhalb
				return (Icon)global::GPLApplication.My.Resources.Resources.GuiCheckUpdate.Clone();

			case ApplicationEnum.GTskPhoto:
				return TorvoZo.Resources.ResourceAccessorNew.MyInstance.GetIcon("TorvoZo.Resources.Objects.Picture");
			case ApplicationEnum.GTskPrinting:
				return TorvoZo.Resources.ResourceAccessorNew.MyInstance.GetIcon("TorvoZo.Resources.Objects.CodingUnit");

			case ApplicationEnum.GuiAccount:
				return TorvoZo.Resources.ResourceAccessorNew.MyInstance.GetIcon("TorvoZo.Resources.Objects.Shifts");
			case ApplicationEnum.GuiAdjustment:
				return TorvoZo.Resources.CashDeskServices.ResourceAccessor.MyInstance.GetIcon("TorvoZo.Resources.CashDeskServices.Actions.CashDesk-Edit");
			case ApplicationEnum.GuiAdmin:
				return TorvoZo.Resources.ResourceAccessorNew.MyInstance.GetIcon("TorvoZo.Resources.Objects.Server");
			case ApplicationEnum.GuiCard:
				return TorvoZo.Resources.CashDeskServices.ResourceAccessor.MyInstance.GetIcon("TorvoZo.Resources.CashDeskServices.Objects.Cards");
			case ApplicationEnum.GuiCashDesk:
				return TorvoZo.Resources.CashDeskServices.ResourceAccessor.MyInstance.GetIcon("TorvoZo.Resources.CashDeskServices.Objects.CashDesk");
			case ApplicationEnum.GuiControlInterface:
				return TorvoZo.Resources.ResourceAccessorNew.MyInstance.GetIcon("TorvoZo.Resources.Objects.FreemotionReader");
			case ApplicationEnum.GuiData:
				return TorvoZo.Resources.ResourceAccessorNew.MyInstance.GetIcon("TorvoZo.Resources.Objects.ProductCategory");
			case ApplicationEnum.GuiDevice:
				return TorvoZo.Resources.CashDeskServices.ResourceAccessor.MyInstance.GetIcon("TorvoZo.Resources.CashDeskServices.Objects.Devices");
			case ApplicationEnum.GuiDta:
				return TorvoZo.Resources.ResourceAccessorNew.MyInstance.GetIcon("TorvoZo.Resources.Objects.Internet");
			case ApplicationEnum.GuiGClient:
				return TorvoZo.Resources.ResourceAccessorNew.MyInstance.GetIcon("TorvoZo.Resources.Objects.Family");
			case ApplicationEnum.GuiGExport:
				return TorvoZo.Resources.ResourceAccessorNew.MyInstance.GetIcon("TorvoZo.Resources.Actions.Export");
			case ApplicationEnum.GuiGImport:
				return TorvoZo.Resources.ResourceAccessorNew.MyInstance.GetIcon("TorvoZo.Resources.Actions.Import");
			case ApplicationEnum.GuiGRental:
				return TorvoZo.Resources.CashDeskServices.ResourceAccessor.MyInstance.GetIcon("TorvoZo.Resources.CashDeskServices.Objects.Rental");
			case ApplicationEnum.GuiInfo:
				return TorvoZo.Resources.ResourceAccessorNew.MyInstance.GetIcon("TorvoZo.Resources.Status.Info");
			case ApplicationEnum.GuiInventory:
				return TorvoZo.Resources.ResourceAccessorNew.MyInstance.GetIcon("TorvoZo.Resources.Objects.ActionPad");
			case ApplicationEnum.GuiInvoicing:
				return TorvoZo.Resources.CashDeskServices.ResourceAccessor.MyInstance.GetIcon("TorvoZo.Resources.CashDeskServices.Objects.Invoice-B2BCustomer");
			case ApplicationEnum.GuiKDReader:
				return TorvoZo.Resources.ResourceAccessorNew.MyInstance.GetIcon("TorvoZo.Resources.Actions.DataCarrier-View");
			// GuiSale uses the same CashDesk icon name as GuiCashDesk.
			case ApplicationEnum.GuiSale:
				return TorvoZo.Resources.CashDeskServices.ResourceAccessor.MyInstance.GetIcon("TorvoZo.Resources.CashDeskServices.Objects.CashDesk");
			case ApplicationEnum.GuiStock:
				return TorvoZo.Resources.CashDeskServices.ResourceAccessor.MyInstance.GetIcon("TorvoZo.Resources.CashDeskServices.Objects.Stock");
			case ApplicationEnum.GuiTransmission:
				return TorvoZo.Resources.CashDeskServices.ResourceAccessor.MyInstance.GetIcon("TorvoZo.Resources.CashDeskServices.Objects.DataTransfer");
			case ApplicationEnum.GTskOrder:
				return TorvoZo.Resources.CashDeskServices.ResourceAccessor.MyInstance.GetIcon("TorvoZo.Resources.CashDeskServices.Objects.Order-CashDesk");
			// None, GuiDtaImport and undefined values fall through to here and get the Status.None
			// icon, so every input maps to some icon name.
			default:
				return TorvoZo.Resources.ResourceAccessorNew.MyInstance.GetIcon("TorvoZo.Resources.Status.None");
			}
		}

		/// <summary>
		/// Only GuiCashDesk and GuiInventory have a large logo. Every other value gets null, which
		/// callers have to check for.
		/// </summary>
		public System.Drawing.Image GetApplicationLogoBig(ApplicationEnum application)
		{
			// Custom resources --> ausserhalb
			switch (application)
			{
			case ApplicationEnum.GuiCashDesk:
				return global::GPLApplication.My.Resources.Resources.FlexibleCash;
			case ApplicationEnum.GuiInventory:
				return global::GPLApplication.My.Resources.Resources.FlexibleLogic;
			default:
				return null;
			}
		}

		[SuppressMessage("Microsoft.Reliability", "CA2000:DisposeObjectsBeforeLosingScope", Justification = "")]
		public string GetApplicationTempIconPath(ApplicationEnum application)
		{
			// The path is fixed for each application inside the temp folder, so repeated calls
			// write to the same file. For example, GuiCard gives "<temp>\GuiCard.ico".
			string dateiname = System.IO.Path.Combine(System.IO.Path.GetTempPath(), application.ToString() + ".ico");
			// GetApplicationIcon hands the caller its own icon, so this method disposes it.
			using (Icon icon = this.GetApplicationIcon(application))
			{
				// File.OpenWrite opens an existing file or creates a new one, and writing starts
				// at the beginning of the file.
				using (System.IO.FileStream fs = System.IO.File.OpenWrite(dateiname))
				{
					// Writes the icon to the stream in ICO format.
					icon.Save(fs);
					fs.Flush();
					fs.Dispose();
				}

				icon.Dispose();
			}

			// Returns the path, not the icon; the file remains after the method ends.
			return dateiname;
		}

		/// <summary>
		/// ToBitmap creates a new Bitmap that does not depend on the icon. The icon can therefore
		/// be disposed when the using block ends while the bitmap stays valid, and the caller owns
		/// the returned image.
		/// </summary>
		public System.Drawing.Image GetApplicationImage(ApplicationEnum application)
		{
			using (Icon icon = this.GetApplicationIcon(application))
			{
				return icon.ToBitmap();
			}
		}

		[SuppressMessage("Microsoft.Reliability", "CA2000:DisposeObjectsBeforeLosingScope", Justification = "")]
		public string GetApplicationTempImagePath(ApplicationEnum application)
		{
			// Follows the same pattern as the icon path with the extension ".bmp", giving for
			// example "<temp>\GuiCard.bmp".
			string file = System.IO.Path.Combine(System.IO.Path.GetTempPath(), application.ToString() + ".bmp");
			using (Image img = this.GetApplicationImage(application))
			{
				img.Save(file);
				img.Dispose();
			}

			return file;
		}

		/// <summary>
		/// For GuiCashDesk and GuiInventory, the small logo is a PNG resource from the logo
		/// accessor. Unlike GetApplicationLogoBig, every other value gets a 1x1 bitmap instead of
		/// null.
		/// </summary>
		public System.Drawing.Image GetApplicationLogoSmall(ApplicationEnum application)
		{
			switch (application)
			{
			case ApplicationEnum.GuiCashDesk:
				return TorvoZo.Resources.Flexible.ResourceAccessor.MyInstance.GetBitmap("TorvoZo.Resources.Flexible.Logos.FlexibleCash.png");
			case ApplicationEnum.GuiInventory:
				return TorvoZo.Resources.Flexible.ResourceAccessor.MyInstance.GetBitmap("TorvoZo.Resources.Flexible.Logos.FlexibleLogic.png");
			default:
				return new Bitmap(1, 1); // um NPEs bei der Übergabe an das Crystal-Report zu verhindern
			}
		}

		[SuppressMessage("Microsoft.Reliability", "CA2000:DisposeObjectsBeforeLosingScope", Justification = "")]
		public string GetApplicationTempLogoPath(ApplicationEnum application)
		{
			// The suffix "Logo.bmp" keeps this file apart from the one written by
			// GetApplicationTempImagePath: GuiInventory gives "<temp>\GuiInventoryLogo.bmp" here
			// versus "<temp>\GuiInventory.bmp" there.
			string file = System.IO.Path.Combine(System.IO.Path.GetTempPath(), application.ToString() + "Logo.bmp");
			// The default branch of GetApplicationLogoSmall supplies a 1x1 bitmap, so applications
			// without a logo still get a file, holding that placeholder.
			using (Image img = this.GetApplicationLogoSmall(application))
			{
				img.Save(file);
				img.Dispose();
			}

			return file;
		}
		#endregion logo/icon

		/// <summary>
		/// This and the next two getters are product-wide text lookups, each a single FindMessage
		/// call with a fixed member.
		/// </summary>
		public string GetProductName()
		{
			return FindMessage(LocalizationEnum.ProductName);
		}

		public string GetProtectionLaw()
		{
			return FindMessage(LocalizationEnum.ProtectionLaw);
		}

		public string GetDisclaimer()
		{
			return FindMessage(LocalizationEnum.Disclaimer);
		}

		public string GetCopyright()
		{
			return FindMessage(LocalizationEnum.Copyright).Replace("%NOW%", DateAndTime.Today.Year.ToString());
		}
	}
}
