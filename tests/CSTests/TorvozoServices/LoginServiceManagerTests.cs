using System.Linq;
using Torvozo.Services;
using Xunit;

namespace CSTests.TorvozoServices
{
    /// <summary>
    /// The login sequence as a front end runs it: through LoginServiceManager.MyInstance, which hands
    /// each call to the login providers the host program registered.
    /// </summary>
    // In the TraceHelper collection: the calls trace through TraceHelper, whose tests count its events.
    [Collection("TraceHelper")]
    public class LoginServiceManagerTests
    {
        /// <summary>A provider as a host registers it: it knows its companies and one user's password.</summary>
        private class CompanyLoginService : LoginService
        {
            private readonly string[] _companyIds;
            public CompanyLoginService(params string[] companyIds) { _companyIds = companyIds; }

            public override CompanyView[] GetCompanies()
            {
                return _companyIds.Select(id => new CompanyView(id, "Company " + id)).ToArray();
            }

            public override LoginValidationView ValidateLogin(CompanyView company, UserView user, string userPassword)
            {
                if (!_companyIds.Contains(company.Id)) return new LoginValidationView(LoginValidationValueEnum.BadCompany);
                return new LoginValidationView(userPassword == "secret" ? LoginValidationValueEnum.AllIsOK : LoginValidationValueEnum.BadUserPassword);
            }
        }

        private static LoginServiceManager Register(params ILoginService[] services)
        {
            var manager = LoginServiceManager.MyInstance;
            manager.RegisteredServices.Clear();
            manager.RegisteredServices.AddRange(services);
            return manager;
        }

        [Fact]
        public void ValidateLoginIsDispatchedToTheProviderThatAnswers()
        {
            var manager = Register(new LoginService(), new CompanyLoginService("G7"));
            var user = new UserView("1", "Admin", "ADM");
            Assert.Equal(LoginValidationValueEnum.AllIsOK, manager.ValidateLogin(new CompanyView("G7", "G7"), user, "secret").Value);
            Assert.Equal(LoginValidationValueEnum.BadUserPassword, manager.ValidateLogin(new CompanyView("G7", "G7"), user, "guess").Value);
            Assert.Null(Register(new LoginService()).ValidateLogin(new CompanyView("G7", "G7"), user, "secret"));
        }

        /// <summary>Only the companies every provider knows can be chosen.</summary>
        [Fact]
        public void CompaniesAreThoseAllProvidersKnow()
        {
            var manager = Register(new CompanyLoginService("A", "B"), new CompanyLoginService("B", "C"));
            Assert.Equal(new[] { "B" }, manager.GetCompanies().Select(c => c.Id));
            Assert.Empty(Register(new CompanyLoginService("A"), new CompanyLoginService("C")).GetCompanies() ?? new CompanyView[0]);
        }
    }
}
