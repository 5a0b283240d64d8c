/*
 * Supplies one loader object per kind of saved expression element, each turning an element node
 * back into an Expression by forwarding to a static load routine on PackageLoaderHE. Every nested
 * class holds a single shared instance in a private static field, which the runtime sets before
 * getInstance first reads it, and getInstance returns that same object each time. The registry
 * part of PackageLoaderHE stores these instances by element name. loadElement then calls loadFrom
 * on the chosen one, passing the reader itself and the element. Within these declarations, the
 * only field any loader has is its instance, and each loadFrom declared here is a single call.
 */
using IKVM.Attributes;
namespace net.sf.saxon.trans
{
	using Expression = net.sf.saxon.expr.Expression;
	using IPackageLoader = net.sf.saxon.trans.packages.IPackageLoader;
	using NodeInfo = net.sf.saxon.om.NodeInfo;

	public partial class PackageLoaderHE : java.lang.Object, IPackageLoader
	{
		private sealed partial class ComponentWrapperLoader : ExpressionLoader
		{
			/// <summary>
			/// The registry reads this once, for its componentWrapper key, while PackageLoaderHE's
			/// own statics are set up; later lookups reuse the stored reference rather than calling
			/// here again.
			/// </summary>
			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			/// <summary>
			/// Built once per process when the class is first touched. The loader holds no per-call
			/// state, so one instance can serve every package that is read.
			/// </summary>
			private static ComponentWrapperLoader inst = new ComponentWrapperLoader();

			/// <summary>
			/// HideFromJava keeps this member out of the Java-facing view of the class under IKVM,
			/// so Java-side code reaches the loading only through the ExpressionLoader contract.
			/// </summary>
			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// The reader that loadElement was called on travels on as the first argument, so
				// the static routine works against that reader; any exception the routine throws
				// reaches loadElement's caller unchanged.
				return PackageLoaderHE.loadComponentWrapper(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Shared loader for saved array blocks. Like every loader in this class it has no fields
		/// apart from its single instance, so handing it to many readers at once cannot mix their
		/// data.
		/// </summary>
		private sealed class ArrayBlockLoader : ExpressionLoader
		{
			/// <summary>
			/// Being internal, this constructor lets other code in the assembly create more
			/// instances, but the registry only ever stores the one held in inst.
			/// </summary>
			internal ArrayBlockLoader()
			{
			}

			/// <summary>
			/// Returns the same object on every call, because inst is private and written only by
			/// its initializer.
			/// </summary>
			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			/// <summary>
			/// The runtime sets this before getInstance first reads it, so the registry never
			/// stores null for the arrayBlock key.
			/// </summary>
			private static ArrayBlockLoader inst = new ArrayBlockLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// Example: loadElement on an element named arrayBlock finds this loader in the
				// table and ends here, calling loadArrayBlock with that reader and element.
				return PackageLoaderHE.loadArrayBlock(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves the arrayLookup key. Each loader from here through intersect has the same shape:
		/// an empty internal constructor, getInstance, a private static instance and a loadFrom
		/// that makes one static call.
		/// </summary>
		private sealed class ArrayLookupLoader : ExpressionLoader
		{
			internal ArrayLookupLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static ArrayLookupLoader inst = new ArrayLookupLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// The result of loadArrayLookup is returned as is; nothing here checks it or wraps
				// it.
				return PackageLoaderHE.loadArrayLookup(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves backwardsCompatibleInstanceOf; the key must match the saved name exactly,
		/// capitals included, because the registry compares names case-sensitively.
		/// </summary>
		private sealed class BackwardsCompatibleInstanceOfLoader : ExpressionLoader
		{
			internal BackwardsCompatibleInstanceOfLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			/// <summary>
			/// Shared instance; elements of this kind are dispatched to it by name, not to a fresh
			/// loader.
			/// </summary>
			private static BackwardsCompatibleInstanceOfLoader inst = new BackwardsCompatibleInstanceOfLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// This saved form is kept apart from a plain instance-of test, so each form loads
				// through its own routine.
				return PackageLoaderHE.loadBackwardsCompatibleInstanceOf(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves the block key. The arrayBlock and conditionalBlock keys have loaders of their
		/// own, so each of the three block forms reaches a different routine.
		/// </summary>
		private sealed class BlockLoader : ExpressionLoader
		{
			internal BlockLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static BlockLoader inst = new BlockLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadBlock(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves breakInstr and forwards to loadBreakInstr.
		/// </summary>
		private sealed class BreakInstrLoader : ExpressionLoader
		{
			internal BreakInstrLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static BreakInstrLoader inst = new BreakInstrLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadBreakInstr(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves checkingSupplierInstr and forwards to loadCheckingSupplierInstr with the reader
		/// and node unchanged.
		/// </summary>
		private sealed class CheckingSupplierInstrLoader : ExpressionLoader
		{
			internal CheckingSupplierInstrLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static CheckingSupplierInstrLoader inst = new CheckingSupplierInstrLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadCheckingSupplierInstr(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves arraySuppliers. Its place among the other loaders has no effect, because only the
		/// key string decides which loader runs.
		/// </summary>
		private sealed class ArraySuppliersLoader : ExpressionLoader
		{
			internal ArraySuppliersLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static ArraySuppliersLoader inst = new ArraySuppliersLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadArraySuppliers(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves castableExpression and forwards to loadCastableExpression.
		/// </summary>
		private sealed class CastableExpressionLoader : ExpressionLoader
		{
			internal CastableExpressionLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static CastableExpressionLoader inst = new CastableExpressionLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// If loadCastableExpression throws, nothing here catches it, so the failure
				// reaches loadElement's caller.
				return PackageLoaderHE.loadCastableExpression(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves copy. The copy, copyOf, copier and deepCopy keys each have their own loader, so
		/// the four never share a routine.
		/// </summary>
		private sealed class CopyLoader : ExpressionLoader
		{
			internal CopyLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static CopyLoader inst = new CopyLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadCopy(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves copyOf. An element named copyOf reaches loadCopyOf, while one named copy stops at
		/// the loader above.
		/// </summary>
		private sealed class CopyOfLoader : ExpressionLoader
		{
			internal CopyOfLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static CopyOfLoader inst = new CopyOfLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadCopyOf(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves lastFunction and forwards to loadLastFunction.
		/// </summary>
		private sealed class LastFunctionLoader : ExpressionLoader
		{
			internal LastFunctionLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static LastFunctionLoader inst = new LastFunctionLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadLastFunction(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves choose and forwards to loadChoose with the reader and node as given.
		/// </summary>
		private sealed class ChooseLoader : ExpressionLoader
		{
			internal ChooseLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static ChooseLoader inst = new ChooseLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadChoose(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves comment and forwards to loadComment.
		/// </summary>
		private sealed class CommentLoader : ExpressionLoader
		{
			internal CommentLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static CommentLoader inst = new CommentLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadComment(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves continuationInstr and forwards to loadContinuationInstr.
		/// </summary>
		private sealed class ContinuationInstrLoader : ExpressionLoader
		{
			internal ContinuationInstrLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static ContinuationInstrLoader inst = new ContinuationInstrLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadContinuationInstr(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves conditionalInstruction, a key distinct from conditionalBlock, which has its own
		/// loader further down.
		/// </summary>
		private sealed class ConditionalInstructionLoader : ExpressionLoader
		{
			internal ConditionalInstructionLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static ConditionalInstructionLoader inst = new ConditionalInstructionLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// The routine name begins with a lowercase c although the class name does not; C#
				// names are case-sensitive, so the call must keep this exact spelling.
				return PackageLoaderHE.loadconditionalInstruction(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves comparison, a separate entry from generalComparison and generalComparison20, each
		/// of which has its own loader.
		/// </summary>
		private sealed class ComparisonLoader : ExpressionLoader
		{
			internal ComparisonLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static ComparisonLoader inst = new ComparisonLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadComparison(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves conditionalBlock and forwards to loadConditionalBlock.
		/// </summary>
		private sealed class ConditionalBlockLoader : ExpressionLoader
		{
			internal ConditionalBlockLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static ConditionalBlockLoader inst = new ConditionalBlockLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadConditionalBlock(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves convertUntyped and forwards to loadConvertUntyped.
		/// </summary>
		private sealed class ConvertUntypedLoader : ExpressionLoader
		{
			internal ConvertUntypedLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static ConvertUntypedLoader inst = new ConvertUntypedLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadConvertUntyped(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves countFunction. Several keys end in Function, and each maps to its own loader and
		/// to a routine with the same stem, as countFunction maps to loadCountFunction.
		/// </summary>
		private sealed class CountFunctionLoader : ExpressionLoader
		{
			internal CountFunctionLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static CountFunctionLoader inst = new CountFunctionLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadCountFunction(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves constantFunction and forwards to loadConstantFunction.
		/// </summary>
		private sealed class ConstantFunctionLoader : ExpressionLoader
		{
			internal ConstantFunctionLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static ConstantFunctionLoader inst = new ConstantFunctionLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadConstantFunction(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves copier; the copy loader above lists the related keys, each of which goes to its
		/// own routine.
		/// </summary>
		private sealed class CopierLoader : ExpressionLoader
		{
			internal CopierLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static CopierLoader inst = new CopierLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// Example: an element named copier goes to loadCopier, never to loadCopy or
				// loadCopyOf.
				return PackageLoaderHE.loadCopier(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves contextItemFunction and forwards to loadContextItemFunction.
		/// </summary>
		private sealed class ContextItemFunctionLoader : ExpressionLoader
		{
			internal ContextItemFunctionLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static ContextItemFunctionLoader inst = new ContextItemFunctionLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadContextItemFunction(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves deepCopy and forwards to loadDeepCopy.
		/// </summary>
		private sealed class DeepCopyLoader : ExpressionLoader
		{
			internal DeepCopyLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static DeepCopyLoader inst = new DeepCopyLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadDeepCopy(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves documentConstructor; documentInstr and documentSorter are separate keys with
		/// loaders of their own.
		/// </summary>
		private sealed class DocumentConstructorLoader : ExpressionLoader
		{
			internal DocumentConstructorLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static DocumentConstructorLoader inst = new DocumentConstructorLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadDocumentConstructor(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves arrayConstructor. The registry lists it apart from the other array keys, but
		/// listing order plays no part in lookup.
		/// </summary>
		private sealed class ArrayConstructorLoader : ExpressionLoader
		{
			internal ArrayConstructorLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static ArrayConstructorLoader inst = new ArrayConstructorLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// Forwards to loadArrayConstructor; the arrayBlock, arrayLookup and arraySuppliers
				// keys reach different routines.
				return PackageLoaderHE.loadArrayConstructor(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves discard and forwards to loadDiscard.
		/// </summary>
		private sealed class DiscardLoader : ExpressionLoader
		{
			internal DiscardLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static DiscardLoader inst = new DiscardLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadDiscard(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves distinctOrderedFunction and forwards to loadDistinctOrderedFunction.
		/// </summary>
		private sealed class DistinctOrderedFunctionLoader : ExpressionLoader
		{
			internal DistinctOrderedFunctionLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static DistinctOrderedFunctionLoader inst = new DistinctOrderedFunctionLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadDistinctOrderedFunction(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves documentInstr and forwards to loadDocumentInstr.
		/// </summary>
		private sealed class DocumentInstrLoader : ExpressionLoader
		{
			internal DocumentInstrLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static DocumentInstrLoader inst = new DocumentInstrLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadDocumentInstr(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves documentSorter and forwards to loadDocumentSorter.
		/// </summary>
		private sealed class DocumentSorterLoader : ExpressionLoader
		{
			internal DocumentSorterLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static DocumentSorterLoader inst = new DocumentSorterLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadDocumentSorter(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves elementCreator and forwards to loadElementCreator.
		/// </summary>
		private sealed class ElementCreatorLoader : ExpressionLoader
		{
			internal ElementCreatorLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static ElementCreatorLoader inst = new ElementCreatorLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadElementCreator(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves the plain exists key; the xPath31Functions_exists key further down is a different
		/// entry with its own loader and routine.
		/// </summary>
		private sealed class ExistsLoader : ExpressionLoader
		{
			internal ExistsLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static ExistsLoader inst = new ExistsLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// Calls loadExists, the routine for the plain key; the other exists routine is
				// reached only through XPath31FunctionsExistsLoader.
				return PackageLoaderHE.loadExists(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves xPath31Functions_empty. The key keeps its underscore and lowercase x, so an
		/// element must carry exactly that name to reach this loader.
		/// </summary>
		private sealed class XPath31FunctionsEmptyLoader : ExpressionLoader
		{
			internal XPath31FunctionsEmptyLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static XPath31FunctionsEmptyLoader inst = new XPath31FunctionsEmptyLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// Two loaders route to routines with names that differ only in their last part.
				// Pick the matching one carefully when editing, since a swap still compiles and
				// would load the wrong kind of expression.
				return PackageLoaderHE.loadXPath31Functions_empty(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves xPath31Functions_exists, which is a different key from the plain exists key
		/// handled by ExistsLoader.
		/// </summary>
		private sealed class XPath31FunctionsExistsLoader : ExpressionLoader
		{
			internal XPath31FunctionsExistsLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static XPath31FunctionsExistsLoader inst = new XPath31FunctionsExistsLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// Pairs with the loader above; it calls the routine whose name ends in exists
				// rather than empty.
				return PackageLoaderHE.loadXPath31Functions_exists(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves forEach. The forEach, forEachGroup and forEachThread keys each reach their own
		/// routine, and a name that is a prefix of another still matches only its own entry.
		/// </summary>
		private sealed class ForEachLoader : ExpressionLoader
		{
			internal ForEachLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static ForEachLoader inst = new ForEachLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadForEach(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves forEachGroup and forwards to loadForEachGroup.
		/// </summary>
		private sealed class ForEachGroupLoader : ExpressionLoader
		{
			internal ForEachGroupLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static ForEachGroupLoader inst = new ForEachGroupLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// An element named forEach never gets here, because lookup matches the whole name.
				return PackageLoaderHE.loadForEachGroup(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves forLoopFunction and forwards to loadForLoopFunction.
		/// </summary>
		private sealed class ForLoopFunctionLoader : ExpressionLoader
		{
			internal ForLoopFunctionLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static ForLoopFunctionLoader inst = new ForLoopFunctionLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadForLoopFunction(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves forEachThread.
		/// </summary>
		private sealed class ForEachThreadLoader : ExpressionLoader
		{
			internal ForEachThreadLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static ForEachThreadLoader inst = new ForEachThreadLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// Calls loadforEachThread, which has a lowercase f after load, unlike loadForEach
				// and loadForEachGroup above.
				return PackageLoaderHE.loadforEachThread(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves formatDate. Of the five format loaders, only formatInteger calls a routine
		/// spelled with a capital F; the others call names beginning loadformat, and those
		/// spellings must be kept as they are.
		/// </summary>
		private sealed class FormatDateLoader : ExpressionLoader
		{
			internal FormatDateLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static FormatDateLoader inst = new FormatDateLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// Example: an element named formatDate comes here and is handed to loadformatDate.
				return PackageLoaderHE.loadformatDate(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves formatDecimal and forwards to loadformatDecimal.
		/// </summary>
		private sealed class FormatDecimalLoader : ExpressionLoader
		{
			internal FormatDecimalLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static FormatDecimalLoader inst = new FormatDecimalLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadformatDecimal(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves formatInteger.
		/// </summary>
		private sealed class FormatIntegerLoader : ExpressionLoader
		{
			internal FormatIntegerLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static FormatIntegerLoader inst = new FormatIntegerLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// The capital F in loadFormatInteger differs from its neighbours and is part of
				// the routine's name.
				return PackageLoaderHE.loadFormatInteger(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves formatNumber and forwards to loadformatNumber.
		/// </summary>
		private sealed class FormatNumberLoader : ExpressionLoader
		{
			internal FormatNumberLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static FormatNumberLoader inst = new FormatNumberLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadformatNumber(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves formatTime and forwards to loadformatTime.
		/// </summary>
		private sealed class FormatTimeLoader : ExpressionLoader
		{
			internal FormatTimeLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static FormatTimeLoader inst = new FormatTimeLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadformatTime(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves functionCall and forwards to loadFunctionCall with the reader and node unchanged.
		/// </summary>
		private sealed class FunctionCallLoader : ExpressionLoader
		{
			internal FunctionCallLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static FunctionCallLoader inst = new FunctionCallLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadFunctionCall(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves generalComparison. An element named generalComparison20 never reaches this
		/// loader, since lookup matches whole names.
		/// </summary>
		private sealed class GeneralComparisonLoader : ExpressionLoader
		{
			internal GeneralComparisonLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static GeneralComparisonLoader inst = new GeneralComparisonLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// Two loaders handle general comparisons, one calling a routine whose name ends in
				// 20. Both are kept so that each saved form loads through its own routine.
				return PackageLoaderHE.loadGeneralComparison(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves generalComparison20.
		/// </summary>
		private sealed class GeneralComparison20Loader : ExpressionLoader
		{
			internal GeneralComparison20Loader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static GeneralComparison20Loader inst = new GeneralComparison20Loader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// Calls the routine ending in 20, not the plain general-comparison routine used
				// just above.
				return PackageLoaderHE.loadGeneralComparison20(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves generatePrefixFunction and forwards to loadGeneratePrefixFunction.
		/// </summary>
		private sealed class GeneratePrefixFunctionLoader : ExpressionLoader
		{
			internal GeneratePrefixFunctionLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static GeneratePrefixFunctionLoader inst = new GeneratePrefixFunctionLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadGeneratePrefixFunction(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves globalParameters and forwards to loadGlobalParameters, returning its Expression
		/// as is.
		/// </summary>
		private sealed class GlobalParametersLoader : ExpressionLoader
		{
			internal GlobalParametersLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static GlobalParametersLoader inst = new GlobalParametersLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadGlobalParameters(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves mapConstructor and forwards to loadMapConstructor.
		/// </summary>
		private sealed class MapConstructorLoader : ExpressionLoader
		{
			internal MapConstructorLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static MapConstructorLoader inst = new MapConstructorLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadMapConstructor(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves immutableArrayFunction; its companion immutableMapFunction follows with a loader
		/// of its own.
		/// </summary>
		private sealed class ImmutableArrayFunctionLoader : ExpressionLoader
		{
			internal ImmutableArrayFunctionLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static ImmutableArrayFunctionLoader inst = new ImmutableArrayFunctionLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// Passes the caller's reader on, so the routine runs against the reader that
				// loadElement was called on.
				return PackageLoaderHE.loadImmutableArrayFunction(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves immutableMapFunction and forwards to loadImmutableMapFunction.
		/// </summary>
		private sealed class ImmutableMapFunctionLoader : ExpressionLoader
		{
			internal ImmutableMapFunctionLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static ImmutableMapFunctionLoader inst = new ImmutableMapFunctionLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				return PackageLoaderHE.loadImmutableMapFunction(packageLoaderHE, nodeInfo);
			}
		}

		/// <summary>
		/// Serves intersect.
		/// </summary>
		private sealed class IntersectLoader : ExpressionLoader
		{
			internal IntersectLoader()
			{
			}

			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			private static IntersectLoader inst = new IntersectLoader();

			[HideFromJava]
			public Expression loadFrom(PackageLoaderHE packageLoaderHE, NodeInfo nodeInfo)
			{
				// Calls loadintersect, all lowercase after load; since names are case-sensitive,
				// the call must keep that exact spelling.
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

			/// <summary>
			/// Returns the shared instance, which the registry stores under the key xf.
			/// </summary>
			internal static ExpressionLoader getInstance()
			{
				return inst;
			}

			/// <summary>
			/// Set before getInstance first reads it, so the xf entry in the registry is never
			/// null.
			/// </summary>
			private static xf inst = new xf();
		}
	}
}
