using IKVM.Attributes;
namespace net.sf.saxon.trans
{
	using Expression = net.sf.saxon.expr.Expression;
	using IPackageLoader = net.sf.saxon.trans.packages.IPackageLoader;
	using NodeInfo = net.sf.saxon.om.NodeInfo;

	public partial class PackageLoaderHE : java.lang.Object, IPackageLoader
	{
		private sealed partial class uz : ExpressionLoader
		{
			/// <summary>
			/// Returns the one shared loader rather than a new object. C# runs the static field
			/// initializer below before any static member of the class is first used, so callers
			/// never see a null loader here.
			/// </summary>
			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			/// <summary>
			/// Built once per process when the class is first touched. The loader holds no per-call
			/// state, so one instance can serve every package that is read.
			/// </summary>
			private static uz inst = new uz();

			/// <summary>
			/// HideFromJava keeps this member out of the Java-facing view of the class under IKVM,
			/// so Java-side code reaches the loading only through the ExpressionLoader contract.
			/// </summary>
			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// Passes the reader and the saved element through unchanged and returns whatever
				// expression the routine builds. This method adds no checks of its own, so a null
				// element or a failing load is handled only by the routine it calls.
				return PackageLoaderHE.loadComponentWrapper(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Shared loader for saved array blocks. Like every loader in this class it has no fields
		/// apart from its single instance, so handing it to many readers at once cannot mix their
		/// data.
		/// </summary>
		private sealed class va : ExpressionLoader
		{
			/// <summary>
			/// Internal so that code outside the enclosing class cannot build extra copies. Inside
			/// the class, getInstance is the only place the shown code hands one out.
			/// </summary>
			internal va()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			/// <summary>
			/// The same single-instance pattern repeats for every loader below: a private static
			/// field filled at type initialization and returned by getInstance.
			/// </summary>
			private static va inst = new va();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// The reader instance is passed in as an argument because the loading routine is
				// static. The same loader object can therefore serve any reader.
				return PackageLoaderHE.loadArrayBlock(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class vb : ExpressionLoader
		{
			internal vb()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static vb inst = new vb();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadArrayLookup(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class vd : ExpressionLoader
		{
			internal vd()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static vd inst = new vd();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// This saved form is kept apart from a plain instance-of test, so each form loads
				// through its own routine.
				return PackageLoaderHE.loadBackwardsCompatibleInstanceOf(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class ve : ExpressionLoader
		{
			internal ve()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static ve inst = new ve();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadBlock(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class vf : ExpressionLoader
		{
			internal vf()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static vf inst = new vf();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadBreakInstr(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class vg : ExpressionLoader
		{
			internal vg()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static vg inst = new vg();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// Delegates with no extra work, so any exception the routine raises while reading
				// the element reaches the caller unchanged.
				return PackageLoaderHE.loadCheckingSupplierInstr(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class vh : ExpressionLoader
		{
			internal vh()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static vh inst = new vh();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadArraySuppliers(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class vi : ExpressionLoader
		{
			internal vi()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static vi inst = new vi();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadCastableExpression(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class vj : ExpressionLoader
		{
			internal vj()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static vj inst = new vj();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadCopy(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class vk : ExpressionLoader
		{
			internal vk()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static vk inst = new vk();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadCopyOf(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class vl : ExpressionLoader
		{
			internal vl()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static vl inst = new vl();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadLastFunction(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class vo : ExpressionLoader
		{
			internal vo()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static vo inst = new vo();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadChoose(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class vp : ExpressionLoader
		{
			internal vp()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static vp inst = new vp();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadComment(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class vq : ExpressionLoader
		{
			internal vq()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static vq inst = new vq();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadContinuationInstr(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class vs : ExpressionLoader
		{
			internal vs()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static vs inst = new vs();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// The target routine's name starts with a lower-case letter. Keep the call spelled
				// exactly as it is, since renaming here alone would break the build.
				return PackageLoaderHE.loadconditionalInstruction(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class vt : ExpressionLoader
		{
			internal vt()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static vt inst = new vt();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadComparison(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class vu : ExpressionLoader
		{
			internal vu()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static vu inst = new vu();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadConditionalBlock(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class vv : ExpressionLoader
		{
			internal vv()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static vv inst = new vv();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadConvertUntyped(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class vw : ExpressionLoader
		{
			internal vw()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static vw inst = new vw();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadCountFunction(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class vx : ExpressionLoader
		{
			internal vx()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static vx inst = new vx();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadConstantFunction(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class vy : ExpressionLoader
		{
			internal vy()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static vy inst = new vy();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadCopier(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class vz : ExpressionLoader
		{
			internal vz()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static vz inst = new vz();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadContextItemFunction(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class wa : ExpressionLoader
		{
			internal wa()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static wa inst = new wa();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadDeepCopy(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class wb : ExpressionLoader
		{
			internal wb()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static wb inst = new wb();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadDocumentConstructor(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class wc : ExpressionLoader
		{
			internal wc()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static wc inst = new wc();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadArrayConstructor(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class wd : ExpressionLoader
		{
			internal wd()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static wd inst = new wd();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadDiscard(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class we : ExpressionLoader
		{
			internal we()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static we inst = new we();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadDistinctOrderedFunction(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class wf : ExpressionLoader
		{
			internal wf()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static wf inst = new wf();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadDocumentInstr(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class wg : ExpressionLoader
		{
			internal wg()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static wg inst = new wg();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadDocumentSorter(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class wh : ExpressionLoader
		{
			internal wh()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static wh inst = new wh();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadElementCreator(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class wi : ExpressionLoader
		{
			internal wi()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static wi inst = new wi();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadExists(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class wj : ExpressionLoader
		{
			internal wj()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static wj inst = new wj();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// Two loaders route to routines with names that differ only in their last part.
				// Pick the matching one carefully when editing, since a swap still compiles and
				// would load the wrong kind of expression.
				return PackageLoaderHE.loadXPath31Functions_empty(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class wk : ExpressionLoader
		{
			internal wk()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static wk inst = new wk();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// Pairs with the loader above; it calls the routine whose name ends in exists
				// rather than empty.
				return PackageLoaderHE.loadXPath31Functions_exists(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class wl : ExpressionLoader
		{
			internal wl()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static wl inst = new wl();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadForEach(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class wm : ExpressionLoader
		{
			internal wm()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static wm inst = new wm();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadForEachGroup(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class wn : ExpressionLoader
		{
			internal wn()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static wn inst = new wn();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadForLoopFunction(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class wo : ExpressionLoader
		{
			internal wo()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static wo inst = new wo();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadforEachThread(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class wp : ExpressionLoader
		{
			internal wp()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static wp inst = new wp();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadformatDate(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class wq : ExpressionLoader
		{
			internal wq()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static wq inst = new wq();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadformatDecimal(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class wr : ExpressionLoader
		{
			internal wr()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static wr inst = new wr();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadFormatInteger(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class ws : ExpressionLoader
		{
			internal ws()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static ws inst = new ws();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadformatNumber(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class wt : ExpressionLoader
		{
			internal wt()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static wt inst = new wt();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadformatTime(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class wu : ExpressionLoader
		{
			internal wu()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static wu inst = new wu();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadFunctionCall(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class wv : ExpressionLoader
		{
			internal wv()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static wv inst = new wv();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// Two loaders handle general comparisons, one calling a routine whose name ends in
				// 20. Both are kept so that each saved form loads through its own routine.
				return PackageLoaderHE.loadGeneralComparison(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class ww : ExpressionLoader
		{
			internal ww()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static ww inst = new ww();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// Calls the routine ending in 20, not the plain general-comparison routine used
				// just above.
				return PackageLoaderHE.loadGeneralComparison20(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class wx : ExpressionLoader
		{
			internal wx()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static wx inst = new wx();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadGeneratePrefixFunction(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class wy : ExpressionLoader
		{
			internal wy()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static wy inst = new wy();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadGlobalParameters(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class wz : ExpressionLoader
		{
			internal wz()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static wz inst = new wz();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadMapConstructor(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class xa : ExpressionLoader
		{
			internal xa()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static xa inst = new xa();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadImmutableArrayFunction(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class xb : ExpressionLoader
		{
			internal xb()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static xb inst = new xb();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadImmutableMapFunction(packageLoaderHE, nodeInfo);
			}
		}

		private sealed class xd : ExpressionLoader
		{
			internal xd()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static xd inst = new xd();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// The routine name here is lower-case throughout. It must match the name of the
				// static method exactly.
				return PackageLoaderHE.loadintersect(packageLoaderHE, nodeInfo);
			}
		}

		private sealed partial class xf : ExpressionLoader
		{
			/// <summary>
			/// The loading routine for this loader lives in another part of the partial class. This
			/// part only sets up the shared instance.
			/// </summary>
			internal xf()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			/// <summary>
			/// Created when the type is first used, like the other loaders. getInstance returns
			/// this same object on every call.
			/// </summary>
			private static xf inst = new xf();
		}
	}
}
