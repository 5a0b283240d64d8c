// Stand-in for the XSLT engine's half of PackageLoaderHE: its loading routines and the ExpressionLoader contract.
// Each routine builds a stand-in Expression that says which routine built it and from which element.
using IKVM.Attributes;
namespace net.sf.saxon.trans
{
	using Expression = net.sf.saxon.expr.Expression;
	using NodeInfo = net.sf.saxon.om.NodeInfo;

	/// <summary>Loads one kind of saved element into an expression.</summary>
	public interface ExpressionLoader
	{
		Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo);
	}

	public partial class PackageLoaderHE
	{
		private sealed partial class xf
		{
			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadxf(packageLoaderHE, nodeInfo);
			}
		}

		internal static Expression loadComponentWrapper(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadComponentWrapper", element); }
		internal static Expression loadArrayBlock(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadArrayBlock", element); }
		internal static Expression loadArrayLookup(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadArrayLookup", element); }
		internal static Expression loadBackwardsCompatibleInstanceOf(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadBackwardsCompatibleInstanceOf", element); }
		internal static Expression loadBlock(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadBlock", element); }
		internal static Expression loadBreakInstr(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadBreakInstr", element); }
		internal static Expression loadCheckingSupplierInstr(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadCheckingSupplierInstr", element); }
		internal static Expression loadArraySuppliers(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadArraySuppliers", element); }
		internal static Expression loadCastableExpression(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadCastableExpression", element); }
		internal static Expression loadCopy(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadCopy", element); }
		internal static Expression loadCopyOf(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadCopyOf", element); }
		internal static Expression loadLastFunction(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadLastFunction", element); }
		internal static Expression loadChoose(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadChoose", element); }
		internal static Expression loadComment(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadComment", element); }
		internal static Expression loadContinuationInstr(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadContinuationInstr", element); }
		internal static Expression loadconditionalInstruction(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadconditionalInstruction", element); }
		internal static Expression loadComparison(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadComparison", element); }
		internal static Expression loadConditionalBlock(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadConditionalBlock", element); }
		internal static Expression loadConvertUntyped(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadConvertUntyped", element); }
		internal static Expression loadCountFunction(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadCountFunction", element); }
		internal static Expression loadConstantFunction(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadConstantFunction", element); }
		internal static Expression loadCopier(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadCopier", element); }
		internal static Expression loadContextItemFunction(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadContextItemFunction", element); }
		internal static Expression loadDeepCopy(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadDeepCopy", element); }
		internal static Expression loadDocumentConstructor(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadDocumentConstructor", element); }
		internal static Expression loadArrayConstructor(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadArrayConstructor", element); }
		internal static Expression loadDiscard(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadDiscard", element); }
		internal static Expression loadDistinctOrderedFunction(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadDistinctOrderedFunction", element); }
		internal static Expression loadDocumentInstr(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadDocumentInstr", element); }
		internal static Expression loadDocumentSorter(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadDocumentSorter", element); }
		internal static Expression loadElementCreator(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadElementCreator", element); }
		internal static Expression loadExists(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadExists", element); }
		internal static Expression loadXPath31Functions_empty(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadXPath31Functions_empty", element); }
		internal static Expression loadXPath31Functions_exists(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadXPath31Functions_exists", element); }
		internal static Expression loadForEach(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadForEach", element); }
		internal static Expression loadForEachGroup(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadForEachGroup", element); }
		internal static Expression loadForLoopFunction(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadForLoopFunction", element); }
		internal static Expression loadforEachThread(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadforEachThread", element); }
		internal static Expression loadformatDate(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadformatDate", element); }
		internal static Expression loadformatDecimal(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadformatDecimal", element); }
		internal static Expression loadFormatInteger(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadFormatInteger", element); }
		internal static Expression loadformatNumber(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadformatNumber", element); }
		internal static Expression loadformatTime(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadformatTime", element); }
		internal static Expression loadFunctionCall(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadFunctionCall", element); }
		internal static Expression loadGeneralComparison(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadGeneralComparison", element); }
		internal static Expression loadGeneralComparison20(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadGeneralComparison20", element); }
		internal static Expression loadGeneratePrefixFunction(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadGeneratePrefixFunction", element); }
		internal static Expression loadGlobalParameters(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadGlobalParameters", element); }
		internal static Expression loadMapConstructor(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadMapConstructor", element); }
		internal static Expression loadImmutableArrayFunction(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadImmutableArrayFunction", element); }
		internal static Expression loadImmutableMapFunction(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadImmutableMapFunction", element); }
		internal static Expression loadintersect(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadintersect", element); }
		internal static Expression loadxf(PackageLoaderHE loader, NodeInfo element) { return new Expression("loadxf", element); }
	}
}
