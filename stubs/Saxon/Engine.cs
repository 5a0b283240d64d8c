// Stand-in for the XSLT engine's types and the IKVM runtime attribute that PackageLoaderHE uses; it does none of the engine's work.
namespace IKVM.Attributes
{
	/// <summary>Marks a member that Java-side code does not see. Carries no data.</summary>
	[System.AttributeUsage(System.AttributeTargets.Method)]
	public sealed class HideFromJavaAttribute : System.Attribute
	{
	}
}

namespace java.lang
{
	/// <summary>The root class of the engine's Java-side types.</summary>
	public class Object
	{
	}
}

namespace net.sf.saxon.om
{
	/// <summary>A saved element of a compiled package, known by its name.</summary>
	public class NodeInfo
	{
		public NodeInfo(string name)
		{
			Name = name;
		}

		public string Name { get; }
	}
}

namespace net.sf.saxon.expr
{
	/// <summary>The expression a loading routine builds: which routine built it and from which element.</summary>
	public class Expression
	{
		public Expression(string routine, net.sf.saxon.om.NodeInfo element)
		{
			Routine = routine;
			Element = element;
		}

		public string Routine { get; }

		public net.sf.saxon.om.NodeInfo Element { get; }
	}
}

namespace net.sf.saxon.trans.packages
{
	/// <summary>A reader of saved packages.</summary>
	public interface IPackageLoader
	{
	}
}
