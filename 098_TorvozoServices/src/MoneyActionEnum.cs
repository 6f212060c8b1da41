/*
 * Kinds of cash action: movements, payments in and out, corrections, overage and shortage.
 */
namespace Torvozo.Services {
    public enum MoneyActionEnum {
        Movements = 0,
        InPayment = 1,
        OutPayment = 2,
        Corrections = 3,
        Overage = 4,
        Shortage = 5,
    }
}
