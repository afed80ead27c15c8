// Stand-in for the Infragistics.Shared licensing types. The provider always refuses: no licence key exists here.
using System;
using System.ComponentModel;

namespace Infragistics.Shared
{
	/// <summary>Stand-in: a component that holds the licence it was created under.</summary>
	public interface IUltraLicensedComponent
	{
		UltraLicense License { get; }
	}

	/// <summary>Stand-in: names the licensed product of a class; also the licence object a provider would grant.</summary>
	[AttributeUsage(AttributeTargets.Class)]
	public class UltraLicenseAttribute : Attribute
	{
		public UltraLicenseAttribute(string productName) { this.ProductName = productName; }
		public string ProductName { get; private set; }
	}

	/// <summary>Stand-in: a granted licence.</summary>
	public class UltraLicense : License
	{
		private readonly string key;
		public UltraLicense(string key) { this.key = key; }
		public override string LicenseKey { get { return this.key; } }
		public override void Dispose() { }
	}

	/// <summary>Stand-in licence provider: grants no licence, so LicenseManager.Validate throws a LicenseException.</summary>
	public class UltraLicenseProvider : LicenseProvider
	{
		public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions)
		{
			if (allowExceptions)
				throw new LicenseException(type, instance, "No valid license was found for " + type.Name + ".");
			return null;
		}
	}
}
