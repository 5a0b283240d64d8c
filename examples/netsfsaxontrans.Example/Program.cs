// Loads a few saved elements through PackageLoaderHE and prints which routine built each.
using System;
using net.sf.saxon.om;
using net.sf.saxon.trans;

namespace netsfsaxontrans.Example
{
    internal static class Program
    {
        private static void Main()
        {
            var reader = new PackageLoaderHE();
            string[] names = new[] { "arrayBlock", "generalComparison", "generalComparison20", "formatDate", "intersect" };
            foreach (string name in names)
            {
                var expression = reader.loadElement(new NodeInfo(name));
                Console.WriteLine(expression.Element.Name + " -> " + expression.Routine);
            }
        }
    }
}
