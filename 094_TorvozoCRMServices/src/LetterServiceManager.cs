#region Usings

using System.Collections.Generic;
using System.Reflection;
using Torvozo.Services;
using Torvozo.CRMServices;

#endregion Usings

namespace Torvozo.CRMServices
{
	/// <summary>
	/// Routes each letter-configuration call to every plug-in in RegisteredServices and returns the
	/// combined result. It is the single entry point callers use instead of the plug-ins.
	/// </summary>
	public sealed class LetterServiceManager : ILetterService
	{
		#region Constructors
		
		/// <summary>
		/// The constructor is private, so the only instance is the one handed out by MyInstance.
		/// </summary>
		private LetterServiceManager()
		{
		}
		
		#endregion Constructors
		
		#region Manage the unique instance
		
		private static LetterServiceManager _myInstance;
		
		/// <summary>
		/// Return the instance of the LetterServiceManager.
		/// </summary>
		public static LetterServiceManager MyInstance
		{
			get
			{
				// The instance is created lazily on first access. There is no lock, so two threads
				// reading this at the same time can each create an instance.
				if (_myInstance == null)
				{
					_myInstance = new LetterServiceManager();
				}
				return _myInstance;
			}
		}
		
		#endregion Manage the unique instance
		
		#region Properties
		
		private List<ILetterService> _registeredServices;
		
		/// <summary>
		/// Do not use this function in your code. It's for internal purpose only.
		/// </summary>
		public List<ILetterService> RegisteredServices
		{
			get
			{
				// The list is created on first read, so callers can add plug-ins without a null
				// check. With no plug-ins registered, the calls below see an empty list.
				if (_registeredServices == null)
				{
					_registeredServices = new List<ILetterService>();
				}
				return _registeredServices;
			}
		}
		
		#endregion Properties
		
		#region All services methods
		
		/// <summary>
		/// Returns the LetterConfiguration.
		/// </summary>
		public LetterConfigurationView GetLetterConfiguration()
		{
			object[] parameters = null;
			// CallMethod uses MethodBase.GetCurrentMethod() to find the same-named method on each
			// plug-in. Renaming this method or changing its signature breaks that match.
			return (LetterConfigurationView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}
		
		/// <summary>
		/// Returns the LetterConfiguration for a level.
		/// </summary>
		public LetterConfigurationView GetLetterConfiguration(SettingsLevelEnum levelToUpdate)
		{
			// The order of this array must match the parameter order of the plug-in method being
			// called.
			object[] parameters = new object[] {levelToUpdate};
			return (LetterConfigurationView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		/// <summary>
		/// Validate the LetterConfiguration.
		/// </summary>
		public LetterConfigurationValidationView ValidateLetterConfiguration(LetterConfigurationView letterConfigurationView)
		{
			object[] parameters = new object[] {letterConfigurationView};
			return (LetterConfigurationValidationView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		/// <summary>
		/// Sets the LetterConfiguration.
		/// </summary>
		public ValidationView SetLetterConfiguration(LetterConfigurationView letterConfigurationView)
		{
			object[] parameters = new object[] {letterConfigurationView};
			return (ValidationView) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}

		/// <summary>
		/// Returns letter configuration templates for deposit and deposit refund.
		/// </summary>
		public AttributeTypeView[] GetLetterConfigurationDefaultTemplates()
		{
			object[] parameters = null;
			return (AttributeTypeView[]) ServicesHelper.CallMethod(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}
		
		/// <summary>
		/// Validate that the login is allowed to modify the LetterConfiguration.
		/// </summary>
		public ValidationView IsLetterConfigurationModificationAllowed(LoginView login)
		{
			object[] parameters = new object[] {login};
			// This is the only call in this class that uses CallMethodWithIntersection, so
			// modification rights are combined across plug-ins rather than taken from a single
			// answer.
			return (ValidationView) ServicesHelper.CallMethodWithIntersection(RegisteredServices, MethodBase.GetCurrentMethod(), parameters);
		}
		
		#endregion All services methods
	}
}
