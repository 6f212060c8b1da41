/*
 * Three ways to place an image relative to text, numbered 0 to 2.
 */
namespace Torvozo.Services {

    public enum ImagePlacementEnum {
        TopLeftCorner = 0,
        AboveText = 1,
        AsideText = 2,
    }
}
