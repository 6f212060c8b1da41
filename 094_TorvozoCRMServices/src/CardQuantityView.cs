#region Usings

using System;

#endregion Usings

namespace Torvozo.CRMServices
{
	/// <summary>
	/// Limitation view for card quantities.
	/// </summary>
	[Serializable()]
	public class CardQuantityView: Torvozo.Services.ObjectPadLimitationView
	{
		#region Constructors
		
		/// <summary>
		/// Built without argument values, so only the quantity type is carried.
		/// </summary>
		public CardQuantityView(CardQuantityEnum limitation)
			: base(limitation, null)
		{
		}
		
		#endregion Constructors
		
		#region Properties

		public new CardQuantityEnum LimitationType
		{
			get
			{
				// This cast holds because the constructor accepts only a CardQuantityEnum.
				return (CardQuantityEnum) base.LimitationType;
			}
		}
		
		#endregion Properties
	}
}
