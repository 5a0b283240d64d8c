<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Rpt_Items_Barcod
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Report Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Report Designer
    'It can be modified using the Report Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Code128Generator1 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
        Dim XrWatermark1 As DevExpress.XtraReports.UI.XRWatermark = New DevExpress.XtraReports.UI.XRWatermark()
        Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
        Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
        Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
        Me.Txt_Pric = New DevExpress.XtraReports.UI.XRLabel()
        Me.Txt_Item_name = New DevExpress.XtraReports.UI.XRLabel()
        Me.Txt_Comp_Name = New DevExpress.XtraReports.UI.XRLabel()
        Me.Txt_Barcod = New DevExpress.XtraReports.UI.XRBarCode()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'TopMargin
        '
        Me.TopMargin.Dpi = 254.0!
        Me.TopMargin.HeightF = 10.0!
        Me.TopMargin.Name = "TopMargin"
        '
        'BottomMargin
        '
        Me.BottomMargin.Dpi = 254.0!
        Me.BottomMargin.HeightF = 4.672712!
        Me.BottomMargin.Name = "BottomMargin"
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.Txt_Pric, Me.Txt_Item_name, Me.Txt_Comp_Name, Me.Txt_Barcod})
        Me.Detail.Dpi = 254.0!
        Me.Detail.HeightF = 215.4606!
        Me.Detail.HierarchyPrintOptions.Indent = 50.8!
        Me.Detail.Name = "Detail"
        '
        'Txt_Pric
        '
        Me.Txt_Pric.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.Txt_Pric.Dpi = 254.0!
        Me.Txt_Pric.Font = New DevExpress.Drawing.DXFont("Times New Roman", 9.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.Txt_Pric.LocationFloat = New DevExpress.Utils.PointFloat(3.229777E-05!, 161.7273!)
        Me.Txt_Pric.Multiline = True
        Me.Txt_Pric.Name = "Txt_Pric"
        Me.Txt_Pric.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.Txt_Pric.SizeF = New System.Drawing.SizeF(480.0!, 52.0!)
        Me.Txt_Pric.StylePriority.UseFont = False
        Me.Txt_Pric.StylePriority.UseTextAlignment = False
        Me.Txt_Pric.Text = "سعر الصنف"
        Me.Txt_Pric.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'Txt_Item_name
        '
        Me.Txt_Item_name.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.Txt_Item_name.Dpi = 254.0!
        Me.Txt_Item_name.Font = New DevExpress.Drawing.DXFont("Times New Roman", 9.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.Txt_Item_name.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 52.0!)
        Me.Txt_Item_name.Multiline = True
        Me.Txt_Item_name.Name = "Txt_Item_name"
        Me.Txt_Item_name.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.Txt_Item_name.SizeF = New System.Drawing.SizeF(480.0!, 52.0!)
        Me.Txt_Item_name.StylePriority.UseFont = False
        Me.Txt_Item_name.StylePriority.UseTextAlignment = False
        Me.Txt_Item_name.Text = "اسم الصنف"
        Me.Txt_Item_name.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'Txt_Comp_Name
        '
        Me.Txt_Comp_Name.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.Txt_Comp_Name.Dpi = 254.0!
        Me.Txt_Comp_Name.Font = New DevExpress.Drawing.DXFont("Times New Roman", 9.0!, DevExpress.Drawing.DXFontStyle.Bold)
        Me.Txt_Comp_Name.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
        Me.Txt_Comp_Name.Multiline = True
        Me.Txt_Comp_Name.Name = "Txt_Comp_Name"
        Me.Txt_Comp_Name.Padding = New DevExpress.XtraPrinting.PaddingInfo(5, 5, 0, 0, 254.0!)
        Me.Txt_Comp_Name.SizeF = New System.Drawing.SizeF(480.0!, 52.0!)
        Me.Txt_Comp_Name.StylePriority.UseFont = False
        Me.Txt_Comp_Name.StylePriority.UseTextAlignment = False
        Me.Txt_Comp_Name.Text = "اسم المؤسسة "
        Me.Txt_Comp_Name.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
        '
        'Txt_Barcod
        '
        Me.Txt_Barcod.AnchorHorizontal = DevExpress.XtraReports.UI.HorizontalAnchorStyles.Both
        Me.Txt_Barcod.AutoModule = True
        Me.Txt_Barcod.Dpi = 254.0!
        Me.Txt_Barcod.Font = New DevExpress.Drawing.DXFont("Arial", 8.0!)
        Me.Txt_Barcod.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 104.0!)
        Me.Txt_Barcod.Module = 5.08!
        Me.Txt_Barcod.Name = "Txt_Barcod"
        Me.Txt_Barcod.Padding = New DevExpress.XtraPrinting.PaddingInfo(26, 26, 0, 0, 254.0!)
        Me.Txt_Barcod.ShowText = False
        Me.Txt_Barcod.SizeF = New System.Drawing.SizeF(480.0!, 57.7273!)
        Me.Txt_Barcod.StylePriority.UseFont = False
        Me.Txt_Barcod.Symbology = Code128Generator1
        Me.Txt_Barcod.Text = "123456789123"
        '
        'Rpt_Items_Barcod
        '
        Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.TopMargin, Me.BottomMargin, Me.Detail})
        Me.Dpi = 254.0!
        Me.Font = New DevExpress.Drawing.DXFont("Arial", 9.75!)
        Me.Margins = New DevExpress.Drawing.DXMargins(0.0!, 0.0!, 10.0!, 4.672712!)
        Me.PageHeight = 249
        Me.PageWidth = 500
        Me.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.Custom
        Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.TenthsOfAMillimeter
        Me.SnapGridSize = 25.0!
        Me.Version = "24.2"
        XrWatermark1.Id = "Watermark1"
        Me.Watermarks.AddRange(New DevExpress.XtraPrinting.Drawing.Watermark() {XrWatermark1})
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Public WithEvents Txt_Barcod As DevExpress.XtraReports.UI.XRBarCode
    Public WithEvents Txt_Pric As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents Txt_Item_name As DevExpress.XtraReports.UI.XRLabel
    Public WithEvents Txt_Comp_Name As DevExpress.XtraReports.UI.XRLabel
End Class
