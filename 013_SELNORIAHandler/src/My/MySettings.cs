using System.Configuration;

namespace SELNORIAHandler.My
{
	/// <summary>The project's settings (it has none of its own); My.Settings reads this.</summary>
	internal sealed partial class MySettings : ApplicationSettingsBase
	{
		private static readonly MySettings defaultInstance = (MySettings)Synchronized(new MySettings());

		public static MySettings Default {
			get { return defaultInstance; }
		}
	}
}
