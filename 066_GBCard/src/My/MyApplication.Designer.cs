using System.CodeDom.Compiler;
using System.ComponentModel;

using Microsoft.VisualBasic.ApplicationServices;
using Microsoft.VisualBasic.CompilerServices;


namespace GBCard.My
{
	[EditorBrowsable(EditorBrowsableState.Never)]
	[GeneratedCode("MyTemplate", "11.0.0.0")]
	internal class MyApplication
		: ApplicationBase
	{
		public MyApplication()
		{
		}
	}
}
