/*
 * Keeps the component list, a component-to-designer map and a transaction stack for one design
 * surface, and sends every service request to the wrapped service container, where the constructor
 * registers the host itself and the helper services. Reload sets the loading flag and hands
 * control to the designer loader, which adds components through Add and finishes with EndLoad,
 * which clears the flag, records the errors and raises LoadComplete. Add and Remove surround each
 * change with the Adding/Added and Removing/Removed events and keep the designer map and extender
 * provider list in step. Add makes the first component added while no root exists the root.
 * Controls whose designer is a ControlDesigner get a window target that turns a right button
 * release into a context menu message for that designer.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Text;
using System.Windows.Forms;
using TorvoZo.Resources;

namespace TorvoZo.Design.ActionPadPanelDesigner
{
	/// <summary>
	/// A design surface's host: it holds the components being designed (the first added is the
	/// root), sites them, creates their designers, tells of changes and transactions, offers the
	/// design services (selection, names, options, type descriptor filter, serialization, toolbox) and has its
	/// designer loader load (Reload) and save (Flush) the document.
	/// </summary>
	public class DesignerHost : IDesignerLoaderHost, IContainer, IComponentChangeService, IExtenderProviderService
	{
		private readonly IServiceContainer _serviceContainer;
		/// <summary>
		/// Components in the order they were added; the Components property hands out copies of
		/// this list, not the list itself.
		/// </summary>
		private readonly List<IComponent> _components = new List<IComponent>();
		/// <summary>
		/// Holds a designer for each component that got one; a component whose CreateDesigner
		/// returned null has no entry here.
		/// </summary>
		private readonly Dictionary<IComponent, IDesigner> _designers = new Dictionary<IComponent, IDesigner>();
		private readonly List<IExtenderProvider> _extenderProviders = new List<IExtenderProvider>();
		/// <summary>
		/// InTransaction and TransactionDescription read the count and the top of this stack.
		/// </summary>
		private readonly Stack<DesignerTransaction> _transactions = new Stack<DesignerTransaction>();
		private IComponent _rootComponent;
		/// <summary>
		/// Set by Reload and cleared by EndLoad; Add reads it to give loaded controls back their
		/// own text.
		/// </summary>
		private bool _loading;
		/// <summary>
		/// Starts as an empty array so LoadErrors is never null, even before the first load.
		/// </summary>
		private ICollection _loadErrors = new object[0];

		/// <summary>The loader of the document; Reload has it load, Flush save.</summary>
		protected DesignerLoader _designerLoader;

		public DesignerHost(IServiceContainer serviceContainer)
		{
			// Every GetService and AddService call of the host goes to this container, so the host
			// cannot work without one.
			if (serviceContainer == null)
			{
				throw new ArgumentNullException("serviceContainer");
			}
			_serviceContainer = serviceContainer;
			// Registering the host under these interfaces lets designers and the helper services
			// find it through GetService.
			_serviceContainer.AddService(typeof(IDesignerHost), this);
			_serviceContainer.AddService(typeof(IDesignerLoaderHost), this);
			_serviceContainer.AddService(typeof(IContainer), this);
			_serviceContainer.AddService(typeof(IComponentChangeService), this);
			_serviceContainer.AddService(typeof(IExtenderProviderService), this);
			_serviceContainer.AddService(typeof(ISelectionService), new SelectionService(this));
			_serviceContainer.AddService(typeof(INameCreationService), new NameCreationService());
			_serviceContainer.AddService(typeof(IDesignerOptionService), new DesignerOptionService());
			_serviceContainer.AddService(typeof(ITypeDescriptorFilterService), new TypeDescriptorFilterService(this));
			_serviceContainer.AddService(typeof(IDesignerSerializationService), new DesignerSerializationService());
			_serviceContainer.AddService(typeof(System.Drawing.Design.IToolboxService), new ToolboxService());
		}

		#region Document

		internal DesignerLoader DesignerLoader
		{
			get { return _designerLoader; }
		}

		/// <summary>The errors of the last load (empty when it succeeded).</summary>
		public ICollection LoadErrors
		{
			get { return _loadErrors; }
		}

		/// <summary>Has the designer loader load the document again.</summary>
		public void Reload()
		{
			// With no loader, Reload does nothing and the loading flag stays as it was.
			if (_designerLoader == null) return;
			// Set before BeginLoad so that components the loader adds see Loading as true.
			_loading = true;
			_designerLoader.BeginLoad(this);
		}

		/// <summary>Has the designer loader write the document from the components.</summary>
		public void Flush()
		{
			if (_designerLoader != null) _designerLoader.Flush();
		}

		public virtual void EndLoad(string baseClassName, bool successful, ICollection errorCollection)
		{
			_loading = false;
			// A null error collection is stored as an empty one, so LoadErrors stays non-null.
			_loadErrors = errorCollection ?? new object[0];
			if (!successful)
			{
				// The localized heading comes first, then one line per error; for example, an
				// exception with message "x" and a string "y" give the heading, "x" and "y" on
				// three lines.
				StringBuilder text = new StringBuilder(Localization.GetText(Properties.Resources.DesignerHost_MessageBox, "DesignerHost_MessageBox"));
				foreach (object error in _loadErrors)
				{
					text.AppendLine();
					text.Append(error is Exception ? ((Exception)error).Message : Convert.ToString(error));
				}
				MessageBox.Show(text.ToString());
			}
			// Raised whether or not the load succeeded.
			if (LoadComplete != null) LoadComplete(this, EventArgs.Empty);
		}

		#endregion

		#region Components

		public IComponent RootComponent
		{
			get { return _rootComponent; }
		}

		public string RootComponentClassName
		{
			get { return _rootComponent == null ? null : _rootComponent.GetType().FullName; }
		}

		public IContainer Container
		{
			get { return this; }
		}

		public ComponentCollection Components
		{
			// Each call builds a new array, so callers can remove components while looping over
			// the result.
			get { return new ComponentCollection(_components.ToArray()); }
		}

		public void Add(IComponent component)
		{
			Add(component, null);
		}

		/// <summary>
		/// Sites the component under the name (a new one when null or taken), creates its designer
		/// (a root designer for the first component) and tells ComponentAdding and ComponentAdded.
		/// </summary>
		public void Add(IComponent component, string name)
		{
			if (component == null) throw new ArgumentNullException("component");
			// Adding a component that is already held raises no events and changes nothing.
			if (_components.Contains(component)) return;
			if (ComponentAdding != null) ComponentAdding(this, new ComponentEventArgs(component));

			INameCreationService nameService = (INameCreationService)GetService(typeof(INameCreationService));
			// A name counts as taken when a held component's site already has it; in that case the
			// naming service picks a new name.
			if (string.IsNullOrEmpty(name) || Components[name] != null)
			{
				name = nameService.CreateName(this, component.GetType());
			}
			// A component sited in another container is first removed from it, so only one
			// container holds it.
			if (component.Site != null && component.Site.Container != this)
			{
				component.Site.Container.Remove(component);
			}
			DesignSite site = new DesignSite(this, name);
			component.Site = site;
			site.SetComponent(component);
			// Windows' Control.Name falls back to the site's name, Mono's does not: a new or pasted
			// control takes it.
			if (component is Control && string.IsNullOrEmpty(((Control)component).Name)) ((Control)component).Name = site.Name;
			// The component is sited and listed before its designer is created and initialized.
			_components.Add(component);

			bool isRoot = _rootComponent == null;
			// Only the first component added while no root exists becomes the root; after the root
			// is removed, the next one added takes its place.
			if (isRoot) _rootComponent = component;
			IDesigner designer = CreateDesigner(component, isRoot);
			if (designer != null)
			{
				_designers[component] = designer;
				Control control = component as Control;
				// Text is read before Initialize: a new control with empty text keeps the text the
				// designer gave it, while a loaded control with empty text gets the empty text
				// back.
				string text = control == null ? null : control.Text;
				designer.Initialize(component);
				// Mono's ControlDesigner gives every control its name as text, not only the new
				// ones: a loaded or pasted control keeps its own.
				if (control != null && (_loading || !string.IsNullOrEmpty(text))) control.Text = text;
				// This must come after Initialize, because the new target wraps whatever
				// WindowTarget the control has at that moment.
				if (control != null && designer is System.Windows.Forms.Design.ControlDesigner) control.WindowTarget = new ContextMenuWindowTarget(control);
			}
			// Components that are extender providers are registered with the extender provider
			// list automatically.
			if (component is IExtenderProvider) AddExtenderProvider((IExtenderProvider)component);
			if (ComponentAdded != null) ComponentAdded(this, new ComponentEventArgs(component));
		}

		/// <summary>The designer of the component: from the IDesignerCreationService a host program offers, else the component's Designer attribute.</summary>
		private IDesigner CreateDesigner(IComponent component, bool isRoot)
		{
			// A creation service added to the container by the host program takes precedence over
			// the Designer attribute.
			IDesignerCreationService creationService = GetService(typeof(IDesignerCreationService)) as IDesignerCreationService;
			if (creationService != null)
			{
				return isRoot ? creationService.CreateRootDesigner(component) : creationService.CreateDesigner(component);
			}
			// TypeDescriptor.CreateDesigner reads the DesignerAttribute for the given designer
			// base type and returns null when there is none.
			return TypeDescriptor.CreateDesigner(component, isRoot ? typeof(IRootDesigner) : typeof(IDesigner));
		}

		public void Remove(IComponent component)
		{
			// A null or unknown component is ignored, with no events.
			if (component == null || !_components.Contains(component)) return;
			if (ComponentRemoving != null) ComponentRemoving(this, new ComponentEventArgs(component));
			IDesigner designer;
			// The designer is disposed while the component is still sited.
			if (_designers.TryGetValue(component, out designer))
			{
				_designers.Remove(component);
				designer.Dispose();
			}
			if (component is IExtenderProvider) RemoveExtenderProvider((IExtenderProvider)component);
			_components.Remove(component);
			if (component == _rootComponent) _rootComponent = null;
			// The site is cleared last, so ComponentRemoved sees the component already unsited.
			component.Site = null;
			if (ComponentRemoved != null) ComponentRemoved(this, new ComponentEventArgs(component));
		}

		public IComponent CreateComponent(Type componentClass)
		{
			return CreateComponent(componentClass, null);
		}

		public IComponent CreateComponent(Type componentClass, string name)
		{
			// componentClass must implement IComponent and have a public parameterless
			// constructor, otherwise the activation or the cast throws.
			IComponent component = (IComponent)Activator.CreateInstance(componentClass);
			Add(component, name);
			return component;
		}

		public void DestroyComponent(IComponent component)
		{
			// The description is read before Remove clears the site, for example "Destroy
			// button1", or the type name for an unsited component.
			DesignerTransaction transaction = CreateTransaction("Destroy " + (component.Site == null ? component.GetType().Name : component.Site.Name));
			try
			{
				Remove(component);
				component.Dispose();
				transaction.Commit();
			}
			catch
			{
				transaction.Cancel();
				throw;
			}
		}

		public IDesigner GetDesigner(IComponent component)
		{
			IDesigner designer;
			return component != null && _designers.TryGetValue(component, out designer) ? designer : null;
		}

		public Type GetType(string typeName)
		{
			// Type.GetType finds assembly-qualified names and types in the calling assembly and
			// mscorlib; other names fall through to a scan of every loaded assembly, where the
			// first match wins.
			Type type = Type.GetType(typeName);
			if (type != null) return type;
			foreach (System.Reflection.Assembly assembly in AppDomain.CurrentDomain.GetAssemblies())
			{
				type = assembly.GetType(typeName);
				if (type != null) return type;
			}
			return null;
		}

		internal void OnComponentRename(IComponent component, string oldName, string newName)
		{
			if (ComponentRename != null) ComponentRename(this, new ComponentRenameEventArgs(component, oldName, newName));
		}

		public void Activate()
		{
			if (Activated != null) Activated(this, EventArgs.Empty);
		}

		public bool Loading
		{
			get { return _loading; }
		}

		public event EventHandler Activated;
		public event EventHandler Deactivated;
		public event EventHandler LoadComplete;

		public void Dispose()
		{
			// The loop runs over a copy because Remove changes the list; each component is removed
			// first and then disposed.
			foreach (IComponent component in _components.ToArray())
			{
				Remove(component);
				component.Dispose();
			}
			if (_designerLoader != null)
			{
				_designerLoader.Dispose();
				// Clearing the loader makes later Reload and Flush calls do nothing.
				_designerLoader = null;
			}
			if (Deactivated != null) Deactivated(this, EventArgs.Empty);
		}

		#endregion

		#region Transactions

		internal Stack<DesignerTransaction> Transactions
		{
			get { return _transactions; }
		}

		public bool InTransaction
		{
			get { return _transactions.Count > 0; }
		}

		public string TransactionDescription
		{
			get { return _transactions.Count > 0 ? _transactions.Peek().Description : null; }
		}

		public DesignerTransaction CreateTransaction()
		{
			return CreateTransaction(null);
		}

		public DesignerTransaction CreateTransaction(string description)
		{
			// Each call returns a new transaction object; nothing is checked here against the
			// stack.
			return new ActionPadDesignerTransaction(this, description);
		}

		internal void OnTransactionOpening()
		{
			if (TransactionOpening != null) TransactionOpening(this, EventArgs.Empty);
		}

		internal void OnTransactionOpened()
		{
			if (TransactionOpened != null) TransactionOpened(this, EventArgs.Empty);
		}

		internal void OnTransactionClosing(bool commit)
		{
			// The second argument, which marks the last transaction, is always passed as true.
			if (TransactionClosing != null) TransactionClosing(this, new DesignerTransactionCloseEventArgs(commit, true));
		}

		internal void OnTransactionClosed(bool commit)
		{
			if (TransactionClosed != null) TransactionClosed(this, new DesignerTransactionCloseEventArgs(commit, true));
		}

		public event DesignerTransactionCloseEventHandler TransactionClosed;
		public event DesignerTransactionCloseEventHandler TransactionClosing;
		public event EventHandler TransactionOpened;
		public event EventHandler TransactionOpening;

		#endregion

		#region IComponentChangeService

		public event ComponentEventHandler ComponentAdded;
		public event ComponentEventHandler ComponentAdding;
		public event ComponentChangedEventHandler ComponentChanged;
		public event ComponentChangingEventHandler ComponentChanging;
		public event ComponentEventHandler ComponentRemoved;
		public event ComponentEventHandler ComponentRemoving;
		public event ComponentRenameEventHandler ComponentRename;

		public void OnComponentChanged(object component, MemberDescriptor member, object oldValue, object newValue)
		{
			if (ComponentChanged != null) ComponentChanged(this, new ComponentChangedEventArgs(component, member, oldValue, newValue));
		}

		public void OnComponentChanging(object component, MemberDescriptor member)
		{
			if (ComponentChanging != null) ComponentChanging(this, new ComponentChangingEventArgs(component, member));
		}

		#endregion

		#region IExtenderProviderService

		public void AddExtenderProvider(IExtenderProvider provider)
		{
			// Null providers and duplicates are ignored.
			if (provider != null && !_extenderProviders.Contains(provider)) _extenderProviders.Add(provider);
		}

		public void RemoveExtenderProvider(IExtenderProvider provider)
		{
			// Removing a provider that is not in the list does nothing.
			_extenderProviders.Remove(provider);
		}

		#endregion

		/// <summary>
		/// Windows makes a right button release into a WM_CONTEXTMENU for the designer, which then
		/// asks the menu command service for the selection's menu; Mono does not: this window target,
		/// put in front of the designer's, does.
		/// </summary>
		private class ContextMenuWindowTarget : IWindowTarget
		{
			private const int WM_RBUTTONUP = 0x205;
			private const int WM_CONTEXTMENU = 0x7B;
			private readonly Control _control;
			private readonly IWindowTarget _designerTarget;

			internal ContextMenuWindowTarget(Control control)
			{
				_control = control;
				// Captures the target the control has at construction time, which is the
				// designer's target, and forwards to it.
				_designerTarget = control.WindowTarget;
			}

			public void OnHandleChange(IntPtr newHandle)
			{
				_designerTarget.OnHandleChange(newHandle);
			}

			public void OnMessage(ref Message m)
			{
				// Every message reaches the designer's target first; only WM_RBUTTONUP gets the
				// extra step.
				_designerTarget.OnMessage(ref m);
				if (m.Msg != WM_RBUTTONUP) return;
				int lParam = m.LParam.ToInt32();
				// The lParam holds client x in the low 16 bits and y in the high 16 bits, and the
				// short casts keep negative values; for example, 0x00140032 gives (50,20), which
				// becomes (150,220) for a control at screen point (100,200).
				System.Drawing.Point point = _control.PointToScreen(new System.Drawing.Point((short)(lParam & 0xFFFF), (short)(lParam >> 16)));
				// WM_CONTEXTMENU takes screen coordinates packed with y high and x low, so
				// (150,220) becomes 0x00DC0096; wParam carries the window handle.
				Message contextMenu = Message.Create(m.HWnd, WM_CONTEXTMENU, m.HWnd, (IntPtr)((point.Y << 16) | (point.X & 0xFFFF)));
				_designerTarget.OnMessage(ref contextMenu);
			}
		}

		#region IServiceContainer

		public object GetService(Type serviceType)
		{
			// All lookups go to the container, including the services the constructor registered.
			return _serviceContainer.GetService(serviceType);
		}

		public void AddService(Type serviceType, object serviceInstance)
		{
			_serviceContainer.AddService(serviceType, serviceInstance);
		}

		public void AddService(Type serviceType, object serviceInstance, bool promote)
		{
			_serviceContainer.AddService(serviceType, serviceInstance, promote);
		}

		public void AddService(Type serviceType, ServiceCreatorCallback callback)
		{
			_serviceContainer.AddService(serviceType, callback);
		}

		public void AddService(Type serviceType, ServiceCreatorCallback callback, bool promote)
		{
			_serviceContainer.AddService(serviceType, callback, promote);
		}

		public void RemoveService(Type serviceType)
		{
			_serviceContainer.RemoveService(serviceType);
		}

		public void RemoveService(Type serviceType, bool promote)
		{
			_serviceContainer.RemoveService(serviceType, promote);
		}

		#endregion
	}
}
