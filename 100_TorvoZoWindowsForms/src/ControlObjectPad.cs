using System.Diagnostics;
using System;

namespace TorvoZo.Windows.Forms
{
	/// <summary>Control object for showing object pad</summary>
    [Obsolete("From V02.02.00: Use ObjectPadControl instead")]
    public class ControlObjectPad : ObjectPadControl
    {
		#region "Constructors"

		/// <summary>Create a new instance of this class.</summary>
		[DebuggerStepThrough()]
		public ControlObjectPad()
		{
		}

		/// <summary>Create a new instance of this class.</summary>
		/// <param name="pObjectPadManager">Object to manage object pad control</param>
		/// <param name="applyFilter">Flag to determine if filter is applied</param>
		[DebuggerStepThrough()]
		public ControlObjectPad(IObjectPadManager pObjectPadManager, bool applyFilter) : base (pObjectPadManager, applyFilter)
		{
		}

		#endregion "Constructors"
	}
}
