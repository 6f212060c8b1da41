using GBasic;
using GData;
using GGCardSystem;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace GBCard
{
	//=======================================================================
	//Comment : abstract base class of loyalty card
	//=======================================================================
	public abstract class GLoyaltyCard
		: GCardCard
	{
	}
}
