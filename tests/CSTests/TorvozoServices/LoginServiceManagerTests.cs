using System.Collections.Generic;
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
                return _companyIds.Select(id => id == null ? null : new CompanyView(id, "Company " + id)).ToArray();
            }

            public List<CompanyView> GetCompanyList() { return GetCompanies().ToList(); }
            public CompanyView GetHomeCompany() { return GetCompanies()[0]; }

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

        /// <summary>A provider's list with a null among its companies is intersected as the others.</summary>
        [Fact]
        public void ANullAmongTheCompaniesIsSkipped()
        {
            Assert.Equal(new[] { "B" }, Register(new CompanyLoginService("A", "B"), new CompanyLoginService("B", null, "C")).GetCompanies().Select(c => c.Id));
            Assert.Equal(new[] { "B" }, Register(new CompanyLoginService("A", null, "B"), new CompanyLoginService("B", "C")).GetCompanies().Select(c => c.Id));
        }

        /// <summary>The merged answers come back as the method declares them: a list, or one company.</summary>
        [Fact]
        public void MergedCompaniesComeBackAsTheDeclaredType()
        {
            object[] services = { new CompanyLoginService("A", "B"), new CompanyLoginService("B", "C") };
            List<CompanyView> union = (List<CompanyView>)ServicesHelper.CallMethodWithUnion(services, typeof(CompanyLoginService).GetMethod("GetCompanyList"), null);
            Assert.Equal(new[] { "A", "B", "C" }, union.Select(c => c.Id));
            services = new object[] { new CompanyLoginService("B", "A"), new CompanyLoginService("B") };
            Assert.Equal("B", ((CompanyView)ServicesHelper.CallMethodWithIntersection(services, typeof(CompanyLoginService).GetMethod("GetHomeCompany"), null)).Id);
        }
    }
}
