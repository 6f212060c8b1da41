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
	}
}
