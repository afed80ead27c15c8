// Stand-in for the Infragistics serialization surface (CodeDom hooks and the type-binding Binder)
// declared from what the UltraWinExplorerBar piece uses.
using System;
using System.ComponentModel.Design.Serialization;

namespace Infragistics.Shared.Serialization
{
	/// <summary>Stand-in: what is being written when a component is serialized to code.</summary>
	public class CodeDomSerializationInfo
	{
		public object Component { get; set; }
	}

	/// <summary>Stand-in: hooks called around code serialization of a component.</summary>
	public interface ICodeDomSerializable
	{
		void BeforeSerialize(CodeDomSerializationInfo serializationInfo);
		void AfterSerialize(CodeDomSerializationInfo serializationInfo);
		void AfterDeserialize(IDesignerSerializationManager manager);
	}

	/// <summary>Stand-in: hooks called when a whole serialization pass is complete.</summary>
	public interface ICodeDomSerializableEX
	{
		void AfterDeserializationCompleted(IDesignerSerializationManager manager);
		void AfterSerializationCompleted(IDesignerSerializationManager manager);
	}
}

namespace Infragistics.Win.Serialization
{
	/// <summary>Stand-in: binds the type names in a saved layout to loaded types.</summary>
	public class Binder : System.Runtime.Serialization.SerializationBinder
	{
		public override Type BindToType(string assemblyName, string typeName)
		{
			return Type.GetType(assemblyName == null ? typeName : typeName + ", " + assemblyName);
		}
	}
}
