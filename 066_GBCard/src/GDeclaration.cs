using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace GBCard
{
	//=======================================================================
	//Comment : declarations
	//=======================================================================
	[StandardModule]
	public sealed class GDeclaration
	{
		/// <summary>
		/// Values are set explicitly, and 1 is unused, so stored numbers stay tied to these
		/// meanings.
		/// </summary>
		public enum ESoldProductType
		{
			ESPTSale = 0,
			ESPTCancel = 2
		}

		/// <summary>
		/// Message domains common to the card components: EMsgManagementModel is the domain of the
		/// management model window in a component's message file.
		/// </summary>
		public enum EMsgCommon
		{
			EMsgManagementModel = 3
		}
	}
}
