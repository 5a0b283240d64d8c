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
			{ "componentWrapper", uz.getInstance() },
			{ "arrayBlock", va.getInstance() },
			{ "arrayLookup", vb.getInstance() },
			{ "backwardsCompatibleInstanceOf", vd.getInstance() },
			{ "block", ve.getInstance() },
			{ "breakInstr", vf.getInstance() },
			{ "checkingSupplierInstr", vg.getInstance() },
			{ "arraySuppliers", vh.getInstance() },
			{ "castableExpression", vi.getInstance() },
			{ "copy", vj.getInstance() },
			{ "copyOf", vk.getInstance() },
			{ "lastFunction", vl.getInstance() },
			{ "choose", vo.getInstance() },
			{ "comment", vp.getInstance() },
			{ "continuationInstr", vq.getInstance() },
			{ "conditionalInstruction", vs.getInstance() },
			{ "comparison", vt.getInstance() },
			{ "conditionalBlock", vu.getInstance() },
			{ "convertUntyped", vv.getInstance() },
			{ "countFunction", vw.getInstance() },
			{ "constantFunction", vx.getInstance() },
			{ "copier", vy.getInstance() },
			{ "contextItemFunction", vz.getInstance() },
			{ "deepCopy", wa.getInstance() },
			{ "documentConstructor", wb.getInstance() },
			{ "arrayConstructor", wc.getInstance() },
			{ "discard", wd.getInstance() },
			{ "distinctOrderedFunction", we.getInstance() },
			{ "documentInstr", wf.getInstance() },
			{ "documentSorter", wg.getInstance() },
			{ "elementCreator", wh.getInstance() },
			{ "exists", wi.getInstance() },
			{ "xPath31Functions_empty", wj.getInstance() },
			{ "xPath31Functions_exists", wk.getInstance() },
			{ "forEach", wl.getInstance() },
			{ "forEachGroup", wm.getInstance() },
			{ "forLoopFunction", wn.getInstance() },
			{ "forEachThread", wo.getInstance() },
			{ "formatDate", wp.getInstance() },
			{ "formatDecimal", wq.getInstance() },
			{ "formatInteger", wr.getInstance() },
			{ "formatNumber", ws.getInstance() },
			{ "formatTime", wt.getInstance() },
			{ "functionCall", wu.getInstance() },
			{ "generalComparison", wv.getInstance() },
			{ "generalComparison20", ww.getInstance() },
			{ "generatePrefixFunction", wx.getInstance() },
			{ "globalParameters", wy.getInstance() },
			{ "mapConstructor", wz.getInstance() },
			{ "immutableArrayFunction", xa.getInstance() },
			{ "immutableMapFunction", xb.getInstance() },
			{ "intersect", xd.getInstance() },
			{ "xf", xf.getInstance() },
		};

		/// <summary>
		/// Loads a saved element through the loader registered for its name. An element whose
		/// name has no loader is refused with an ArgumentException.
		/// </summary>
		public Expression loadElement(NodeInfo element)
		{
			ExpressionLoader loader;
			if (!loaders.TryGetValue(element.Name, out loader))
			{
				throw new System.ArgumentException("No loader for saved element '" + element.Name + "'");
			}
			return loader.loadFrom(this, element);
		}
	}
}
