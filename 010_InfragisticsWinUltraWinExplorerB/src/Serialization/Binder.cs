namespace Infragistics.Win.UltraWinExplorerBar.Serialization
{
	using Infragistics.Win.Serialization;
	using System;
	using System.Security;

	/// <summary>
	/// Summary description for Binder.
	/// </summary>
	public class Binder : Infragistics.Win.Serialization.Binder
	{
		#region BindToType

		/// <summary>
		/// Determines the System.Type to use when deserializing
		/// </summary>
		/// <param name="assemblyName">The AssemblyName of the Type to deserialize</param>
		/// <param name="typeName">The typename of the Type to deserialize</param>
		/// <returns>A Type instance</returns>
		public override System.Type BindToType(string assemblyName, string typeName)
		{
			// Only names from this library get redirected; null or other assemblies go to the
			// default lookup unchanged.
			if (assemblyName == null || !assemblyName.StartsWith("Infragistics.Win.UltraWinExplorerBar"))
				return base.BindToType(assemblyName, typeName);

			System.Type type = null;

			try
			{
				// Rebinding to the loaded assembly's full name lets layouts saved under an older
				// version still load.
				assemblyName = typeof( UltraExplorerBar ).Assembly.FullName;
			}
			catch ( SecurityException )
			{
				// Falls back to a fixed name when reading the loaded assembly is not permitted.
				assemblyName = "Infragistics.Win.UltraWinExplorerBar.v3";
			}

			type = System.Type.GetType(string.Format("{0}, {1}", typeName, assemblyName));
			// Defers to the default lookup with the rebound name when no type matches.
			if (null == type)
				return base.BindToType(assemblyName, typeName);

			return type;
		}

		#endregion // BindToType
	}
}
