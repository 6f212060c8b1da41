    /*
     * Serializable login context that holds only the ids of the chosen company, user and culture,
     * all with public setters. It is the token passed to FinalizeLoginProcess, ValidateLogout and
     * the object pad calls.
     */
    using System;

    namespace Torvozo.Services
    {
        [Serializable]
        public class LoginView : BaseView
        {
            public LoginView()
                : this(null, null, null)
            { }

            public LoginView(string companyId, string userId, string cultureId)
            {
                CompanyId = companyId;
                UserId = userId;
                CultureId = cultureId;
            }

            public string CompanyId { get; set; }
            public string UserId { get; set; }
            public string CultureId { get; set; }
        }
    }
