namespace MindFusion.MasterChart.WinForms
{
	using System;
	using System.ComponentModel;
	using Microsoft.Win32;

	/// <summary>
	/// Grants a chart control its license only when the registry holds one for the control's
	/// type, under HKEY_LOCAL_MACHINE\SOFTWARE\&lt;full type name&gt;, value "License".
	/// </summary>
	public class RegistryLicenseProvider : LicenseProvider
	{
		public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions)
		{
			string key = null;
			using (RegistryKey regKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\\" + type.FullName))
			{
				if (regKey != null)
					key = regKey.GetValue("License") as string;
			}

			if (key != null && key.Length > 0)
				return new RegistryLicense(key);

			if (allowExceptions)
				throw new LicenseException(type, instance, "No license for " + type.Name + " was found in the registry.");

			return null;
		}

		class RegistryLicense : License
		{
			string key;

			public RegistryLicense(string key)
			{
				this.key = key;
			}

			public override string LicenseKey
			{
				get { return key; }
			}

			public override void Dispose()
			{
			}
		}
	}
}
