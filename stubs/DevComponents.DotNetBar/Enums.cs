// Stand-in for DotNetBar's enums: only the values the parts use.
namespace DevComponents.DotNetBar
{
    public enum eButtonColor { Flat, OrangeWithBackground, BlueWithBackground, Orange, Blue, Office2007WithBackground }
    public enum eDotNetBarStyle { Office2007, StyleManagerControlled }
    public enum eCornerType { Square, Rounded }
    public enum eStyleBorderType { None, Solid }
    public enum eColorSchemePart { None, PanelBorder, PanelText }
    public enum eStyleTextAlignment { Near, Center, Far }
}

namespace DevComponents.DotNetBar.Metro
{
    // Stand-in: the namespace is imported by 004; nothing in it is used.
    internal static class NamespaceMarker { }
}
