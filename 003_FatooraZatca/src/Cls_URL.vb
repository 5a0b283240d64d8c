''' <summary>
''' Holds lookup tables of ZATCA e-invoicing gateway endpoint URLs, one dictionary per kind of
''' request, each keyed 1, 2 and 3 for the developer-portal, simulation and core environments. The
''' constructor fills all five through Fill_Type_Conection, so a caller picks a URL by indexing a
''' table with an environment code. A code other than 1, 2 or 3 makes the Dictionary indexer throw
''' KeyNotFoundException.
''' </summary>
Public Class Cls_URL
    Public Type_Conection As Dictionary(Of Integer, String)
    Public Type_Conection_reporting As Dictionary(Of Integer, String)
    Public Type_Conection_csids As Dictionary(Of Integer, String)
    Public Type_compliance As Dictionary(Of Integer, String)
    Public Type_compliance_invoice As Dictionary(Of Integer, String)

    Public Sub New()
        Type_Conection = New Dictionary(Of Integer, String)
        Type_Conection_reporting = New Dictionary(Of Integer, String)
        Type_Conection_csids = New Dictionary(Of Integer, String)
        Type_compliance = New Dictionary(Of Integer, String)
        Type_compliance_invoice = New Dictionary(Of Integer, String)
        ' The empty dictionaries created above are replaced inside this call, so once New returns
        ' every public table already holds its three entries.
        Fill_Type_Conection()
    End Sub
    ''' <summary>
    ''' Each table is recreated before its Add calls, so calling this again rebuilds the tables
    ''' instead of throwing ArgumentException for keys that Dictionary.Add finds already present.
    ''' </summary>
    Public Sub Fill_Type_Conection()
        Type_Conection = New Dictionary(Of Integer, String)
        Type_Conection.Add(1, "https://gw-fatoora.zatca.gov.sa/e-invoicing/developer-portal/compliance/invoices")
        Type_Conection.Add(2, "https://gw-fatoora.zatca.gov.sa/e-invoicing/simulation/invoices/clearance/single")
        Type_Conection.Add(3, "https://gw-fatoora.zatca.gov.sa/e-invoicing/core/invoices/clearance/single")

        Type_Conection_reporting = New Dictionary(Of Integer, String)
        ' Key 1 here, like key 1 of Type_Conection, points at the developer-portal compliance
        ' invoices endpoint rather than a reporting or clearance path, so code 1 sends both kinds
        ' of invoice to the same compliance check.
        Type_Conection_reporting.Add(1, "https://gw-fatoora.zatca.gov.sa/e-invoicing/developer-portal/compliance/invoices")
        Type_Conection_reporting.Add(2, "https://gw-fatoora.zatca.gov.sa/e-invoicing/simulation/invoices/reporting/single")
        Type_Conection_reporting.Add(3, "https://gw-fatoora.zatca.gov.sa/e-invoicing/core/invoices/reporting/single")


        Type_Conection_csids = New Dictionary(Of Integer, String)
        Type_Conection_csids.Add(1, "https://gw-fatoora.zatca.gov.sa/e-invoicing/developer-portal/production/csids")
        Type_Conection_csids.Add(2, "https://gw-fatoora.zatca.gov.sa/e-invoicing/simulation/production/csids")
        Type_Conection_csids.Add(3, "https://gw-fatoora.zatca.gov.sa/e-invoicing/core/production/csids")

        Type_compliance = New Dictionary(Of Integer, String)
        Type_compliance.Add(1, "https://gw-fatoora.zatca.gov.sa/e-invoicing/developer-portal/compliance")
        Type_compliance.Add(2, "https://gw-fatoora.zatca.gov.sa/e-invoicing/simulation/compliance")
        Type_compliance.Add(3, "https://gw-fatoora.zatca.gov.sa/e-invoicing/core/compliance ")

        Type_compliance_invoice = New Dictionary(Of Integer, String)
        Type_compliance_invoice.Add(1, "https://gw-fatoora.zatca.gov.sa/e-invoicing/developer-portal/compliance/invoices")
        Type_compliance_invoice.Add(2, "https://gw-fatoora.zatca.gov.sa/e-invoicing/simulation/compliance/invoices")
        Type_compliance_invoice.Add(3, "https://gw-fatoora.zatca.gov.sa/e-invoicing/core/compliance/invoices")
    End Sub
End Class

''' <summary>
''' Carries one invoice line's item, quantity, price, discount and tax values; it computes nothing
''' itself, so whatever fills it must keep the amounts consistent with each other.
''' </summary>
Public Class Cls_Invo_Xml_D
    Public Property Counter As Integer
    Public Property ItemNo As String
    Public Property ItemName As String
    Public Property Quantity As Decimal
    Public Property UnitPrice As Decimal
    Public Property Total_UnitPrice As Decimal
    Public Property PoundDiscount As Decimal
    Public Property PoundDiscount_one As Decimal
    Public Property TaxableAmount As Decimal
    Public Property TaxRate As Decimal
    Public Property TaxAmount As Decimal
    Public Property TotalAmountWithTax As Decimal
    ''' <summary>
    ''' Unlike the other members this is a public field, not a property, so code that enumerates
    ''' properties through reflection or data binding does not see it.
    ''' </summary>
    Public Vat_Types_Symbol As String

End Class
