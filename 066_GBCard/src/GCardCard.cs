/*
 * Abstract base for a card whose read-only header values a derived class sets through
 * SetHeaderInfos.
 */
using GBasic;
using GData;
using GGCardSystem;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Windows.Forms;

namespace GBCard
{
	public abstract class GCardCard
	{
		/// <summary>
		/// Nothing in this class assigns it, so it stays DateTime.MinValue until a caller or
		/// derived class sets it.
		/// </summary>
		public DateTime EndValidity;
		public GCardManagementModel CurrentManagementModel;
		
		public abstract string OwnerCompanyCode
		{
			get;
		}

		public abstract string CardNumber
		{
			get;
		}

		public abstract GData.GDeclaration.ECardType CardType
		{
			get;
		}

		public abstract void SetHeaderInfos(GData.GDeclaration.ECardType CardType, string OwnerCompanyCode, string CardNumber);

		public abstract bool AddCardGroupInfos(bool PFamilyCard, double PInitialCredit, string PCurrencyCode);
	}
}
