using System;
using System.ComponentModel;

namespace Janus.Windows.CalendarCombo
{
	/// <summary>
	/// Licence provider of the CalendarCombo. No key of the product is known to this build, so it
	/// grants no CalendarLicense: it gives an unvalidated licence, which CalendarCombo.ValidateLicense
	/// leaves unvalidated at run time and refuses (its cast throws) at design time.
	/// </summary>
	internal class CalendarLicenseProvider : LicenseProvider
	{
		public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions)
		{
			return new UnvalidatedLicense();
		}

		/// <summary>The licence given when no valid key is present.</summary>
		private class UnvalidatedLicense : License
		{
			public override string LicenseKey
			{
				get { return ""; }
			}

			public override void Dispose()
			{
			}
		}

		/// <summary>A validated licence of the control (never granted by this provider).</summary>
		internal class CalendarLicense : License
		{
			private readonly LicenseInfo info;

			private CalendarLicense(LicenseInfo info)
			{
				this.info = info;
			}

			public override string LicenseKey
			{
				get { return this.info.Key; }
			}

			public LicenseInfo GetInfo()
			{
				return this.info;
			}

			public override void Dispose()
			{
			}
		}

		internal class LicenseInfo
		{
			public string Key { get; set; }
		}
	}

	/// <summary>
	/// The run-time licence context the control validates in, so that no other context in the
	/// process decides its licence. It holds no saved key.
	/// </summary>
	internal class CalendarLicenseContext : LicenseContext
	{
	}
}
