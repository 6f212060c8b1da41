/*
 * Text casing choice: Normal is 0, Upper is 1, Lower is 2.
 */
namespace Torvozo.Services
{
    public enum CharacterCasingEnum : int
    {
        Normal,
        Upper,
        Lower
    }
}
