using System;
using System.Reflection;
using CrystalDecisions.CrystalReports.Engine;
using Torvozo.Helpers;
using Torvozo.Services;

namespace Torvozo.CRMServices
{
    #region FamilyLimitationView

    /// <summary>
    /// Represents the family limitation view
    /// </summary>
    [Serializable]
    public class FamilyLimitationView : ObjectPadLimitationView
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="FamilyLimitationView"/> class.
        /// </summary>
        /// <param name="limitation">The limitation type.</param>
        public FamilyLimitationView(FamilyLimitationEnum limitation) : base(limitation, null)
        {
        }

        /// <summary>
        /// Gets the limitation type.
        /// </summary>
        /// <value>The limitation type.</value>
        public new FamilyLimitationEnum LimitationType
        {
            get
            {
                // Hides the base property with a typed view of the same stored value, so the cast
                // only holds while this object was built from a FamilyLimitationEnum, which the
                // only constructor guarantees.
                return (FamilyLimitationEnum)base.LimitationType;
            }
        }
    }

    #endregion

    #region FamilyView

    /// <summary>
    /// Represents a family view.
    /// </summary>
    [Serializable]
    public class FamilyView : BaseView
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="FamilyView"/> class.
        /// </summary>
        public FamilyView()
            : this(Guid.NewGuid().ToString(), string.Empty)
        { }

        /// <summary>
        /// Initializes a new instance of the <see cref="FamilyView"/> class.
        /// </summary>
        /// <param name="id">The id.</param>
        /// <param name="stringRepresentation">The string representation.</param>
        public FamilyView(string id, string stringRepresentation)
        {
            // The id is kept as given; the parameterless constructor is the only one that
            // generates a Guid string.
            Id = id;
            StringRepresentation= stringRepresentation;
            // Mailing starts allowed for every new family, including ones built with an explicit
            // id, so a caller that wants it off must clear it after construction.
            MailingAllowed = true; // Mailling allowed by default
        }


        /// <summary>
        /// Gets or sets the name.
        /// </summary>
        /// <value>The name.</value>
        public string Name { get; set; }

        /// <summary>
        /// Gets or sets the internal reference.
        /// </summary>
        /// <value>The internal reference.</value>
        public string InternalReference { get; set; }

        /// <summary>
        /// Gets or sets the external reference.
        /// </summary>
        /// <value>The external reference.</value>
        public string ExternalReference { get; set; }

        /// <summary>
        /// Gets or sets the family type id.
        /// </summary>
        /// <value>The family type id.</value>
        public string FamilyTypeId { get; set; }

        /// <summary>
        /// Gets or sets mailing allowed.
        /// </summary>
        /// <value>The mailing allowed indicator.</value>
        public bool MailingAllowed { get; set; }
    }

    #endregion

    #region FamilyService

    /// <summary>
    /// Represents a family service.
    /// </summary>
    public class FamilyService : ObjectPadService, IFamilyService
    {
        #region IFamilyService Members

        /// <summary>
        /// Creates a new empty family that can be directly filled and submited to the update method
        /// </summary>
        /// <returns>A new empty family as default initialization</returns>
        public virtual FamilyView CreateNewFamily(LoginView login)
        {
            // Base stub: optionally traces that the method is not implemented and returns null
            // instead of a new family, so a real service must override it.
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }

            return null;
        }

        /// <summary>
        /// Gets the list item.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="family">The family.</param>
        /// <param name="familyDataList">The family data list.</param>
        /// <returns>The requested data</returns>
        public virtual ShortView[] GetListItem(LoginView login, FamilyView family, FamilyDataListEnum familyDataList)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }

            // Null rather than an empty array, so callers that enumerate the list must check for
            // it.
            return null;
        }
                
        /// <summary>
        /// Gets the family members report.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="familyShortView">The family short view.</param>
        /// <returns>The report</returns>
        public virtual ReportDocument GetFamilyMembersReport(LoginView login, ShortView familyShortView)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }

            // No report is produced here; a null ReportDocument is returned and passed on by the
            // manager.
            return null;
        }

        #endregion
    }

    #endregion

    #region FamilyServiceManager

    /// <summary>
    /// Represents a family service manager.
    /// </summary>
    public sealed class FamilyServiceManager : ObjectPadServiceManager, IFamilyService
    {
        /// <summary>
        /// Lazily created on first access and never reset; the registered services list comes from
        /// the base manager class.
        /// </summary>
        private static FamilyServiceManager _myInstance;

        /// <summary>
        /// Prevents a default instance of the <see cref="FamilyServiceManager"/> class from being created.
        /// </summary>
        private FamilyServiceManager()
        { }

        /// <summary>
        /// Gets the singleton.
        /// </summary>
        /// <value>The singleton.</value>
        public static FamilyServiceManager MyInstance
        {
            get
            {
                // The check and the assignment are not locked, so concurrent first access can
                // create two managers.
                if (_myInstance == null)
                {
                    _myInstance = new FamilyServiceManager();
                }

                return _myInstance;
            }
        }

        #region IFamilyService Members

        /// <summary>
        /// Creates a new empty family that can be directly filled and submited to the update method
        /// </summary>
        /// <returns>A new empty family as default initialization</returns>
        public FamilyView CreateNewFamily(LoginView login)
        {
            var parameters = new object[] {login};
            // Forwards to the registered services; with none that answers, the caller gets null
            // rather than an empty family.
            return (FamilyView)ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }

        /// <summary>
        /// Gets the list item.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="family">The family.</param>
        /// <param name="familyDataList">The family data list.</param>
        /// <returns>The requested data</returns>
        public ShortView[] GetListItem(LoginView login, FamilyView family, FamilyDataListEnum familyDataList)
        {
            var parameters = new object[] { login, family, familyDataList };
            // The argument order must match the declared parameter order, because the call is
            // routed by the reflected current method.
            return (ShortView[])ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }
        
        /// <summary>
        /// Gets the family members report.
        /// </summary>
        /// <param name="login">The login.</param>
        /// <param name="familyShortView">The family short view.</param>
        /// <returns>The report</returns>
        public ReportDocument GetFamilyMembersReport(LoginView login, ShortView familyShortView)
        {
            var parameters = new object[] { login, familyShortView };
            // The cast passes a null result through; it throws only if a service returns something
            // that is not a ReportDocument.
            return (ReportDocument)ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
        }

        #endregion
    }

    #endregion
}
