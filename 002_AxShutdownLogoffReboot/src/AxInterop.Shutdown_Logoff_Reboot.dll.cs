/*
 * Wraps a COM control in a Windows Forms AxHost so .NET code can host it, read its properties,
 * call its methods and receive its events. The AxHost base calls AttachInterfaces to fill the ocx
 * field and CreateSink to connect an event multicaster to the control's connection point.
 * DetachSink undoes that connection. Every property and method first checks ocx and throws
 * InvalidActiveXStateException while it is null, then forwards to the control. Events run from the
 * control to the multicaster, then to the wrapper's Raise methods, then to the subscribed
 * delegates.
 */
namespace AxShutdown_Logoff_Reboot
{
	[System.ComponentModel.DefaultEventAttribute("Error")]
	[System.ComponentModel.DesignTimeVisibleAttribute(true)]
	[System.Windows.Forms.AxHost.ClsidAttribute("{647015a6-a731-4036-9bad-935b9acf2335}")]
	public class AxcShutdown : System.Windows.Forms.AxHost
	{
		/// <summary>
		/// Stays null until AttachInterfaces or the CreateHandle fallback casts the control to this
		/// interface; every public member refuses to run while it is null.
		/// </summary>
		private Shutdown_Logoff_Reboot._cShutdown ocx;
		/// <summary>
		/// Receives calls from the COM control and turns them into .NET events on this wrapper; it
		/// is created in CreateSink or in the CreateHandle fallback.
		/// </summary>
		private AxcShutdownEventMulticaster eventMulticaster;
		/// <summary>
		/// Assigned only in CreateSink; DetachSink uses it to end that connection.
		/// </summary>
		private System.Windows.Forms.AxHost.ConnectionPointCookie cookie;
		/// <summary>
		/// Backing delegate for the Processes event; it is null while nothing is subscribed, which
		/// RaiseOnProcesses checks.
		/// </summary>
		private __cShutdown_ProcessesEventHandler processesHandler;
		private __cShutdown_ErrorEventHandler errorHandler;
		/// <summary>
		/// The base constructor gets the CLSID as a string and uses it to create the control.
		/// </summary>
		public AxcShutdown() : 
				base("647015a6-a731-4036-9bad-935b9acf2335")
		{
		}

		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[System.Runtime.InteropServices.DispIdAttribute(1745027103)]
		public virtual string Platform
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Platform", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.Platform;
			}
		}

		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[System.Runtime.InteropServices.DispIdAttribute(1745027102)]
		public virtual string CtlSystem
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlSystem", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				// Exposed here as CtlSystem, but it reads the control's System property.
				return this.ocx.System;
			}
		}

		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[System.Runtime.InteropServices.DispIdAttribute(1745027101)]
		public virtual int BuildNumber
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BuildNumber", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.BuildNumber;
			}
		}

		[System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		[System.Runtime.InteropServices.DispIdAttribute(1745027100)]
		public virtual string WindowsVersion
		{
			get
			{
				if ((this.ocx == null))
				{
					throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("WindowsVersion", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
				}
				return this.ocx.WindowsVersion;
			}
		}

		public event __cShutdown_ProcessesEventHandler Processes
		{
			// Synchronized locks on the instance, so concurrent add and remove calls cannot lose a
			// subscription when combining delegates.
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] add
			{
				this.processesHandler += value;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] remove
			{
				this.processesHandler -= value;
			}
		}

		public event __cShutdown_ErrorEventHandler Error
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] add
			{
				this.errorHandler += value;
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)] remove
			{
				this.errorHandler -= value;
			}
		}

		/// <summary>
		/// The process id goes straight to the control, and its int result comes back unchanged.
		/// </summary>
		public virtual int KillProcess(int lProcessID)
		{
			if ((this.ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("KillProcess", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.KillProcess(lProcessID);
		}

		public virtual object GetProcesses()
		{
			if ((this.ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetProcesses", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.GetProcesses();
		}

		public virtual object CheckLicense()
		{
			if ((this.ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CheckLicense", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.CheckLicense();
		}

		public virtual int Init()
		{
			if ((this.ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Init", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			// Missing.Value marks the control's optional parameter as omitted, which a direct C#
			// call could not express.
			object[] paramsArray = new object[] {
				System.Reflection.Missing.Value};
			System.Reflection.MethodInfo initMethod = typeof(Shutdown_Logoff_Reboot._cShutdown).GetMethod("Init");
			// The call goes through reflection, so an error inside the control arrives wrapped in
			// TargetInvocationException. The result is unboxed as int.
			return ((int)(initMethod.Invoke(this.ocx, paramsArray)));
		}

		public virtual int Init(string sKey)
		{
			if ((this.ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Init", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.Init(sKey);
		}

		public virtual bool LockComputer()
		{
			if ((this.ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("LockComputer", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.LockComputer();
		}

		/// <summary>
		/// The enum and both flags pass through unchanged; the bool result is the control's own.
		/// </summary>
		public virtual bool SetSystemPowerState(Shutdown_Logoff_Reboot.eSystemPowerState mAction, bool mForceSuspension, bool mDisableWakeEvents)
		{
			if ((this.ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetSystemPowerState", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.SetSystemPowerState(mAction, mForceSuspension, mDisableWakeEvents);
		}

		/// <summary>
		/// mForceAppsClosed passes straight to the control with the chosen action.
		/// </summary>
		public virtual bool ShutDown(Shutdown_Logoff_Reboot.eShutDownAction mAction, bool mForceAppsClosed)
		{
			if ((this.ocx == null))
			{
				throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShutDown", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
			}
			return this.ocx.ShutDown(mAction, mForceAppsClosed);
		}

		/// <summary>
		/// Any failure is swallowed, so the control still works but no events reach subscribers.
		/// </summary>
		protected override void CreateSink()
		{
			try
			{
				this.eventMulticaster = new AxcShutdownEventMulticaster(this);
				this.cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(Shutdown_Logoff_Reboot.__cShutdown));
			}
			catch (System.Exception)
			{
			}
		}

		protected override void DetachSink()
		{
			try
			{
				// If CreateSink never set the cookie, the exception from this call is swallowed
				// like any other.
				this.cookie.Disconnect();
			}
			catch (System.Exception)
			{
			}
		}

		/// <summary>
		/// If the cast fails, ocx stays null and later calls throw InvalidActiveXStateException
		/// instead of failing here.
		/// </summary>
		protected override void AttachInterfaces()
		{
			try
			{
				this.ocx = ((Shutdown_Logoff_Reboot._cShutdown)(this.GetOcx()));
			}
			catch (System.Exception)
			{
			}
		}

		/// <summary>
		/// Only NotSupportedException triggers the fallback; any other exception from the base
		/// propagates to the caller.
		/// </summary>
		protected override void CreateHandle()
		{
			try
			{
				base.CreateHandle();
			}
			catch (System.NotSupportedException)
			{
				// Where there is no COM, the control is the class registered under its ProgID,
				// and the multicaster is advised on its connection point directly.
				if ((this.ocx == null))
				{
					// An empty server name asks for the object on the local machine.
					this.ocx = ((Shutdown_Logoff_Reboot._cShutdown)(Microsoft.VisualBasic.Interaction.CreateObject("Shutdown_Logoff_Reboot.cShutdown", "")));
					this.eventMulticaster = new AxcShutdownEventMulticaster(this);
					// The GUID of the event interface picks the connection point whose events the
					// multicaster implements.
					System.Guid riid = typeof(Shutdown_Logoff_Reboot.__cShutdown).GUID;
					System.Runtime.InteropServices.UCOMIConnectionPoint connectionPoint;
					((System.Runtime.InteropServices.UCOMIConnectionPointContainer)(this.ocx)).FindConnectionPoint(ref riid, out connectionPoint);
					int pdwCookie;
					// The cookie stays in this local, so DetachSink does not disconnect this
					// advice.
					connectionPoint.Advise(this.eventMulticaster, out pdwCookie);
				}
			}
		}

		/// <summary>
		/// The sender is the wrapper, because the multicaster passes its parent.
		/// </summary>
		internal void RaiseOnProcesses(object sender, __cShutdown_ProcessesEvent e)
		{
			if ((this.processesHandler != null))
			{
				this.processesHandler(sender, e);
			}
		}

		internal void RaiseOnError(object sender, __cShutdown_ErrorEvent e)
		{
			if ((this.errorHandler != null))
			{
				this.errorHandler(sender, e);
			}
		}
	}

	#region Event delegates
	public delegate void __cShutdown_ProcessesEventHandler(object sender, __cShutdown_ProcessesEvent e);

	public delegate void __cShutdown_ErrorEventHandler(object sender, __cShutdown_ErrorEvent e);
	#endregion

	#region Event class
	/// <summary>
	/// Carries the name and id reported by each Processes event from the control; the fields are
	/// public and set once by the constructor.
	/// </summary>
	public class __cShutdown_ProcessesEvent
	{
		public string processName;
		public int processID;
		public __cShutdown_ProcessesEvent(string processName, int processID)
		{
			this.processName = processName;
			this.processID = processID;
		}
	}

	/// <summary>
	/// The fields are public and writable, so a handler can change them and the multicaster copies
	/// them back to the control.
	/// </summary>
	public class __cShutdown_ErrorEvent
	{
		public int errNum;
		public string errDescription;
		public __cShutdown_ErrorEvent(int errNum, string errDescription)
		{
			this.errNum = errNum;
			this.errDescription = errDescription;
		}
	}

	#endregion

	#region Event multicaster class
	/// <summary>
	/// Implements the control's event interface so it can be advised on the connection point, and
	/// forwards each call to the wrapper it was built for.
	/// </summary>
	public class AxcShutdownEventMulticaster : Shutdown_Logoff_Reboot.__cShutdown
	{
		private AxcShutdown parent;
		public AxcShutdownEventMulticaster(AxcShutdown parent)
		{
			this.parent = parent;
		}

		/// <summary>
		/// Each call from the control becomes one event object, raised with the parent as sender.
		/// </summary>
		public virtual void Processes(string processName, int processID)
		{
			__cShutdown_ProcessesEvent processesEvent = new __cShutdown_ProcessesEvent(processName, processID);
			this.parent.RaiseOnProcesses(this.parent, processesEvent);
		}

		/// <summary>
		/// The ref values are copied into an event object, handlers may change it, and the possibly
		/// changed values are written back. For example, a handler that sets errNum to 0 makes the
		/// control see 0 when this call returns.
		/// </summary>
		public virtual void Error(ref int errNum, ref string errDescription)
		{
			__cShutdown_ErrorEvent errorEvent = new __cShutdown_ErrorEvent(errNum, errDescription);
			this.parent.RaiseOnError(this.parent, errorEvent);
			errNum = errorEvent.errNum;
			errDescription = errorEvent.errDescription;
		}
	}

	#endregion
}
