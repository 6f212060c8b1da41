/*
 * Pairs a reference string with an order; the constructor allocates the reference.
 */
using GBasic;

namespace GDTAImport
{
	class ProductAttribute
	{
		public GBasic.GBString Reference;
		public short Order;
		
		public ProductAttribute()
		{
			Reference = new GBasic.GBString();
		}
	}
}
