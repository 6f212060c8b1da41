/*
 * Describes one order operation line with its quantity, price, tax rate, amount, status and items;
 * the class only stores values and computes nothing.
 */
#region Usings

using System;

#endregion Usings

namespace Torvozo.CRMServices
{
	/// <summary>
	/// Describes an order operation.
	/// </summary>
	[Serializable()]
	public class OrderOperationView: Torvozo.Services.BaseView
	{
		#region Constructors
		
		/// <summary>
		/// A new operation gets a fresh Guid string as its id and an empty representation.
		/// </summary>
		public OrderOperationView()
			: this(Guid.NewGuid().ToString(), string.Empty)
		{
		}

		public OrderOperationView(string id, string stringRepresentation)
		{
			Id = id;
			StringRepresentation = stringRepresentation;
		}

		#endregion Constructors
		
		#region Properties
		
		public string MainOrderOperationId
		{
			get;
			set;
		}
		
		public int Quantity
		{
			get;
			set;
		}

		public OrderOperationStatusEnum Status
		{
			get;
			set;
		}
		
		public string CurrencyId
		{
			get;
			set;
		}
		
		public decimal UnitPrice
		{
			get;
			set;
		}
		
		public decimal TaxRate
		{
			get;
			set;
		}
		
		/// <summary>
		/// Amount is stored as set; nothing here derives it from Quantity, UnitPrice or TaxRate, so
		/// changing those leaves Amount as it was.
		/// </summary>
		public decimal Amount
		{
			get;
			set;
		}
		
		public string B2CCustomerId
		{
			get;
			set;
		}
		
		/// <summary>
		/// Order operation items.
		/// Items are ordered by table id.
		/// </summary>
		public OrderOperationItemView[] Items
		{
			get;
			set;
		}
		
		public OrderOperationProductTypeEnum ProductType
		{
			get;
			set;
		}
				
		#endregion Properties
	}
}
