using Torvozo.CRMServices;
using Torvozo.Services;
using Xunit;

namespace CSTests.TorvozoCRMServices
{
    /// <summary>
    /// Customers as the CRM front end creates them: through B2CCustomerServiceManager.MyInstance, which
    /// hands each call to the customer providers the host program registered.
    /// </summary>
    // In the TraceHelper collection: the calls trace through TraceHelper, whose tests count its events.
    [Collection("TraceHelper")]
    public class B2CCustomerServiceManagerTests
    {
        /// <summary>A provider as a host registers it: new customers get the login's company as reference.</summary>
        private class CustomerProvider : B2CCustomerService
        {
            public override B2CCustomerView CreateNewB2CCustomer(LoginView login)
            {
                return new B2CCustomerView("C1", "New customer") { InternalReference = login.CompanyId };
            }
        }

        private static B2CCustomerServiceManager Register(params IObjectPadService[] services)
        {
            var manager = B2CCustomerServiceManager.MyInstance;
            manager.RegisteredServices.Clear();
            manager.RegisteredServices.AddRange(services);
            return manager;
        }

        [Fact]
        public void CustomerIsCreatedThroughItsManager()
        {
            var manager = Register(new B2CCustomerService(), new CustomerProvider());
            var customer = manager.CreateNewB2CCustomer(new LoginView("G7", "ADM", "fr-FR"));
            Assert.Equal("C1", customer.Id);
            Assert.Equal("G7", customer.InternalReference);
            Assert.True(customer.MailingAllowed);
        }

        /// <summary>Other object pad services registered beside the customer providers are passed over.</summary>
        [Fact]
        public void ServicesWithoutTheMethodArePassedOver()
        {
            var manager = Register(new OrderService(), new CustomerProvider());
            Assert.Equal("C1", manager.CreateNewB2CCustomer(new LoginView("G7", "ADM", "fr-FR")).Id);
        }

        /// <summary>With no provider answering, hidden fields are none and no field is mandatory.</summary>
        [Fact]
        public void UnansweredQuestionsGiveTheDefaults()
        {
            var manager = Register(new B2CCustomerService());
            Assert.Equal(AvailableProperties4B2CCustomerWindow.None, manager.GetHiddenProperties(new LoginView(), new B2CCustomerView()));
            Assert.False(manager.IsMandatoryField(B2CMandatoryFieldsEnum.Name));
        }
    }
}
