/*
 * Checks that PackageLoaderHE.loadElement picks a load routine by the element's name, records that
 * routine's name and the element on the expression it returns, and throws ArgumentException for a
 * name it doesn't know.
 */
using System;
using net.sf.saxon.om;
using net.sf.saxon.trans;
using Xunit;

namespace netsfsaxontrans.Tests
{
    public class PackageLoaderHETests
    {
        [Fact]
        public void EachLoaderFamilyReachesItsOwnRoutine()
        {
            var reader = new PackageLoaderHE();
            // Expected routine names are written out in full because the case after load varies:
            // copyOf gives loadCopyOf, but intersect gives loadintersect.
            string[,] cases =
            {
                { "componentWrapper", "loadComponentWrapper" },
                { "arrayBlock", "loadArrayBlock" },
                { "copyOf", "loadCopyOf" },
                { "conditionalInstruction", "loadconditionalInstruction" },
                { "comparison", "loadComparison" },
                { "generalComparison", "loadGeneralComparison" },
                { "generalComparison20", "loadGeneralComparison20" },
                { "exists", "loadExists" },
                { "xPath31Functions_empty", "loadXPath31Functions_empty" },
                { "xPath31Functions_exists", "loadXPath31Functions_exists" },
                { "documentSorter", "loadDocumentSorter" },
                { "forEachThread", "loadforEachThread" },
                { "formatInteger", "loadFormatInteger" },
                { "immutableMapFunction", "loadImmutableMapFunction" },
                { "intersect", "loadintersect" },
                { "xf", "loadxf" },
            };
            // GetLength(0) counts the rows, sixteen name pairs here.
            for (int i = 0; i < cases.GetLength(0); i++)
            {
                var element = new NodeInfo(cases[i, 0]);
                var expression = reader.loadElement(element);
                Assert.Equal(cases[i, 1], expression.Routine);
                // Same checks identity, so the expression must keep the very NodeInfo passed in,
                // not a copy of it.
                Assert.Same(element, expression.Element);
            }
        }

        [Fact]
        public void AnUnknownElementNameIsRefused()
        {
            Assert.Throws<ArgumentException>(() => new PackageLoaderHE().loadElement(new NodeInfo("noSuchElement")));
        }
    }
}
