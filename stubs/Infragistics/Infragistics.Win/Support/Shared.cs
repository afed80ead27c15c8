// Stand-in for Infragistics.Shared helpers (SR, AssemblyVersion, localized attributes, enumerator base).
using System;
using System.Collections;
using System.ComponentModel;

namespace Infragistics.Shared
{
	/// <summary>Stand-in: the version the stand-in assemblies carry.</summary>
	public static class AssemblyVersion
	{
		public const string BuildNumber = "1.0.0.0";
	}

	/// <summary>Stand-in: localized strings. No string resources ship with the stand-in, so a string is its own name.</summary>
	public static class SR
	{
		public static string GetString(string name, params object[] args)
		{
			return args == null || args.Length == 0 ? name : name + " " + string.Join(" ", Array.ConvertAll(args, a => Convert.ToString(a)));
		}
	}

	/// <summary>Stand-in: a description given by resource name.</summary>
	[AttributeUsage(AttributeTargets.All)]
	public class LocalizedDescriptionAttribute : DescriptionAttribute
	{
		public LocalizedDescriptionAttribute(string name) : base(name) { }
	}

	/// <summary>Stand-in: a property category given by resource name.</summary>
	[AttributeUsage(AttributeTargets.All)]
	public class LocalizedCategoryAttribute : CategoryAttribute
	{
		public LocalizedCategoryAttribute(string name) : base(name) { }
	}

	/// <summary>Stand-in: an enumerator over a collection that can be disposed.</summary>
	public class DisposableObjectEnumeratorBase : IEnumerator, IDisposable
	{
		private readonly IEnumerable collection;
		private IEnumerator inner;

		public DisposableObjectEnumeratorBase(IEnumerable collection) { this.collection = collection; this.Reset(); }

		object IEnumerator.Current { get { return this.inner.Current; } }
		public bool MoveNext() { return this.inner.MoveNext(); }
		public void Reset() { this.inner = this.collection.GetEnumerator(); }
		public void Dispose() { }
	}
}
