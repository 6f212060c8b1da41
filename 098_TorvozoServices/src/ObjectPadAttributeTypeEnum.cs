/*
 * Attribute kinds tied to B2C customers, their parents, sales or filters, with None as zero.
 */
namespace Torvozo.Services {

    public enum ObjectPadAttributeTypeEnum {
        None = 0,
        B2CCustomer = 1,
        B2CCustomerParent = 2,
        B2CCustomerForSale = 3,
        FilterOnB2CCustomer = 4,
        FilterOnB2CCustomerParent = 5,
    }
}
