' Example host for Finest_Reports: makes the item barcode label from its arguments, then saves it as an image or previews it.
' Usage: mono FinestReports.Example.exe <company> <item name> <barcode> <price> [label.png]
Module Program
    Sub Main(args As String())
        Dim rpt As New Finest_Reports.Rpt_Items_Barcod
        rpt.Txt_Comp_Name.Text = args(0)
        rpt.Txt_Item_name.Text = args(1)
        rpt.Txt_Barcod.Text = args(2)
        rpt.Txt_Pric.Text = args(3)
        If args.Length > 4 Then rpt.ExportToImage(args(4)) Else rpt.ShowPreviewDialog()
    End Sub
End Module
