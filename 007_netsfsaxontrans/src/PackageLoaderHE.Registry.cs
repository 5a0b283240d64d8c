/*
 * Maps each saved element name to a shared expression loader and dispatches loading through that
 * table. The table is a static dictionary that one collection initializer fills from each nested
 * loader's getInstance when PackageLoaderHE's statics are first set up. loadElement looks up
 * element.Name and calls loadFrom on the match, passing the reader itself. Keys use the default
 * string comparer, so matching is exact and case-sensitive: formatDate is found, but FormatDate is
 * refused.
 */
namespace net.sf.saxon.trans
{
	using System.Collections.Generic;
	using Expression = net.sf.saxon.expr.Expression;
	using NodeInfo = net.sf.saxon.om.NodeInfo;

	public partial class PackageLoaderHE
	{
		/// <summary>
		/// The shared loader for each saved element's name. Built when the class is first used.
		/// </summary>
		private static readonly Dictionary<string, ExpressionLoader> loaders = new Dictionary<string, ExpressionLoader>
		{
			{ "componentWrapper", ComponentWrapperLoader.getInstance() },
			{ "arrayBlock", ArrayBlockLoader.getInstance() },
			{ "arrayLookup", ArrayLookupLoader.getInstance() },
			{ "backwardsCompatibleInstanceOf", BackwardsCompatibleInstanceOfLoader.getInstance() },
			{ "block", BlockLoader.getInstance() },
			{ "breakInstr", BreakInstrLoader.getInstance() },
			{ "checkingSupplierInstr", CheckingSupplierInstrLoader.getInstance() },
			{ "arraySuppliers", ArraySuppliersLoader.getInstance() },
			{ "castableExpression", CastableExpressionLoader.getInstance() },
			{ "copy", CopyLoader.getInstance() },
			{ "copyOf", CopyOfLoader.getInstance() },
			{ "lastFunction", LastFunctionLoader.getInstance() },
			{ "choose", ChooseLoader.getInstance() },
			{ "comment", CommentLoader.getInstance() },
			{ "continuationInstr", ContinuationInstrLoader.getInstance() },
			{ "conditionalInstruction", ConditionalInstructionLoader.getInstance() },
			{ "comparison", ComparisonLoader.getInstance() },
			{ "conditionalBlock", ConditionalBlockLoader.getInstance() },
			{ "convertUntyped", ConvertUntypedLoader.getInstance() },
			{ "countFunction", CountFunctionLoader.getInstance() },
			{ "constantFunction", ConstantFunctionLoader.getInstance() },
			{ "copier", CopierLoader.getInstance() },
			{ "contextItemFunction", ContextItemFunctionLoader.getInstance() },
			{ "deepCopy", DeepCopyLoader.getInstance() },
			{ "documentConstructor", DocumentConstructorLoader.getInstance() },
			{ "arrayConstructor", ArrayConstructorLoader.getInstance() },
			{ "discard", DiscardLoader.getInstance() },
			{ "distinctOrderedFunction", DistinctOrderedFunctionLoader.getInstance() },
			{ "documentInstr", DocumentInstrLoader.getInstance() },
			{ "documentSorter", DocumentSorterLoader.getInstance() },
			{ "elementCreator", ElementCreatorLoader.getInstance() },
			{ "exists", ExistsLoader.getInstance() },
			{ "xPath31Functions_empty", XPath31FunctionsEmptyLoader.getInstance() },
			{ "xPath31Functions_exists", XPath31FunctionsExistsLoader.getInstance() },
			{ "forEach", ForEachLoader.getInstance() },
			{ "forEachGroup", ForEachGroupLoader.getInstance() },
			{ "forLoopFunction", ForLoopFunctionLoader.getInstance() },
			{ "forEachThread", ForEachThreadLoader.getInstance() },
			{ "formatDate", FormatDateLoader.getInstance() },
			{ "formatDecimal", FormatDecimalLoader.getInstance() },
			{ "formatInteger", FormatIntegerLoader.getInstance() },
			{ "formatNumber", FormatNumberLoader.getInstance() },
			{ "formatTime", FormatTimeLoader.getInstance() },
			{ "functionCall", FunctionCallLoader.getInstance() },
			{ "generalComparison", GeneralComparisonLoader.getInstance() },
			{ "generalComparison20", GeneralComparison20Loader.getInstance() },
			{ "generatePrefixFunction", GeneratePrefixFunctionLoader.getInstance() },
			{ "globalParameters", GlobalParametersLoader.getInstance() },
			{ "mapConstructor", MapConstructorLoader.getInstance() },
			{ "immutableArrayFunction", ImmutableArrayFunctionLoader.getInstance() },
			{ "immutableMapFunction", ImmutableMapFunctionLoader.getInstance() },
			{ "intersect", IntersectLoader.getInstance() },
			{ "xf", xf.getInstance() },
		};

		/// <summary>
		/// Loads a saved element through the loader registered for its name. An element whose
		/// name has no loader is refused with an ArgumentException.
		/// </summary>
		public Expression loadElement(NodeInfo element)
		{
			// The collection initializer calls Add for each entry, so a repeated key would throw
			// during type initialization and no lookup could run; each key maps to exactly one
			// loader.
			ExpressionLoader loader;
			// A null element fails with NullReferenceException on element.Name, and a null name
			// makes TryGetValue throw ArgumentNullException before the refusal below.
			if (!loaders.TryGetValue(element.Name, out loader))
			{
				// Example: an element named GeneralComparison, with a capital G, has no entry and
				// lands here, with that name quoted in the message.
				throw new System.ArgumentException("No loader for saved element '" + element.Name + "'");
			}
			// Whatever the chosen loader returns or throws comes back unchanged; nothing is
			// cached, so loading the same element twice runs its routine twice.
			return loader.loadFrom(this, element);
		}
	}
}
