using Microsoft.VisualBasic.Devices;
using System.CodeDom.Compiler;
using System.Diagnostics;
using System.ComponentModel;

namespace SELNORIAHandler.My
{
	[EditorBrowsable(EditorBrowsableState.Never), GeneratedCode("MyTemplate", "10.0.0.0")]
	internal class MyComputer : Computer
	{
		[DebuggerHidden, EditorBrowsable(EditorBrowsableState.Never)]
		public MyComputer()
		{
		}
	}
}
