/*
 * Marks whether a numeric attribute holds a decimal, an integer or a percentage.
 */
namespace Torvozo.Services {
    public enum NumericAttributeTypeEnum {
        Decimal = 0,
        Integer = 1,
        Percentage = 2,
    }
}
