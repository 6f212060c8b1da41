/*
 * Holds one named value, 2 for the default; other values have no name.
 */
namespace TalsaZa
{
    public enum EnableTwainAutoFeedConstants
    {
        TWAIN_AUTOFEED_DEFAULT = 2
    }
}
