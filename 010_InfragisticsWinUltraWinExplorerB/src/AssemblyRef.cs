/*
 * Sets the assembly and file versions to one shared build number, and keeps the base resource name
 * as a constant.
 */
using System.Resources;
using System.Reflection;

[assembly:AssemblyFileVersion(Infragistics.Shared.AssemblyVersion.BuildNumber)]
[assembly:AssemblyVersion(Infragistics.Shared.AssemblyVersion.BuildNumber)]

internal class AssemblyRef
{
	public const string BaseResourceName = "Infragistics.Win.UltraWinExplorerBar.strings";
}
