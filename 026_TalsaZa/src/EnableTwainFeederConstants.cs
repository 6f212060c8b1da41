/*
 * Holds one named value, 2 for the default; other values have no name.
 */
namespace TalsaZa
{
    public enum EnableTwainFeederConstants
    {
        TWAIN_FEEDER_DEFAULT = 2
    }
}
