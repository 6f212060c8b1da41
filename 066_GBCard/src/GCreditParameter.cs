/*
 * Carries a set of sold products for a credit call; the constructor starts it with an empty
 * collection, which the setter may replace.
 */
namespace GBCard
{
	public class GCreditParameter
	{
		private GBCard.GCollectionSoldProduct mvarSoldProducts; //local copy

		public GBCard.GCollectionSoldProduct SoldProducts
		{
			get
			{
				GBCard.GCollectionSoldProduct SoldProducts = mvarSoldProducts;
				return SoldProducts;
			}

			set
			{
				mvarSoldProducts = value;
			}
		}

		public GCreditParameter()
		{
			mvarSoldProducts = new GCollectionSoldProduct();
		}
	}
}
