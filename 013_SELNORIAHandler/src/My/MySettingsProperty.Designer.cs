using System.Runtime.CompilerServices;
using System.Diagnostics;
using Microsoft.VisualBasic.CompilerServices;
using System.ComponentModel.Design;
namespace SELNORIAHandler.My
{
	[Microsoft.VisualBasic.HideModuleName, StandardModule, DebuggerNonUserCode, CompilerGenerated]
	internal sealed class MySettingsProperty
	{
		[HelpKeyword("My.Settings")]
		internal static MySettings Settings {
			get {
				return MySettings.Default;
			}
		}
	}
}
