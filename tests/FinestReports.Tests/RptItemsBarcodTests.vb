''' <summary>
''' The test fills the barcode label report's four text boxes and checks three of the texts among
''' its band controls. It then exports the page to a PNG and decodes that image as Code 128,
''' expecting the item's barcode back.
''' </summary>
Public Class RptItemsBarcodTests
    ' The host's job: a label made from the four texts prints them, and its barcode reads back as the item's barcode.
    <Fact>
    Public Sub Label_CarriesTheTexts_AndItsBarcodeReadsBack()
        Dim rpt As New Finest_Reports.Rpt_Items_Barcod
        rpt.Txt_Comp_Name.Text = "Test Company"
        rpt.Txt_Item_name.Text = "Green tea 500 g"
        rpt.Txt_Barcod.Text = "6281000123456"
        rpt.Txt_Pric.Text = "12.50"
        ' Texts are gathered across all bands, so the check does not depend on which band holds
        ' each box.
        Dim printed = rpt.Bands.SelectMany(Function(b) b.Controls).Select(Function(c) c.Text).ToList()
        Assert.Contains("Test Company", printed)
        Assert.Contains("Green tea 500 g", printed)
        Assert.Contains("12.50", printed)

        Dim path = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "label-" & Guid.NewGuid().ToString("N") & ".png")
        rpt.ExportToImage(path)
        Try
            Using page As New System.Drawing.Bitmap(path)
                Dim reader As New ZXing.BarcodeReader()
                ' Restricting ZXing to Code 128 stops it matching another symbology. Decode
                ' returns Nothing when it finds no barcode, hence NotNull comes first.
                reader.Options.PossibleFormats = {ZXing.BarcodeFormat.CODE_128}
                Dim result = reader.Decode(page)
                Assert.NotNull(result)
                Assert.Equal("6281000123456", result.Text)
            End Using
        Finally
            System.IO.File.Delete(path)
        End Try
    End Sub
End Class
