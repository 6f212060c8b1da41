/*
 * Gives callers the shared GGGQuery. The first construction creates that instance and clears
 * InitOk, and later constructions reuse it unchanged.
 */
namespace GGQuery
{
    public class GGQGlobal
    {
        public GGGQuery GGQ
        {
            get
            {
                return GGLobal.GGQI;
            }
        }

        private void Class_Initialize_Renamed()
        {
            if (GGLobal.GGQI == null)
            {
                GGLobal.GGQI = new GGQuery.GGGQuery();
                GGLobal.InitOk = false;
            }
        }

        public GGQGlobal()
        {
            Class_Initialize_Renamed();
        }
    }
}
