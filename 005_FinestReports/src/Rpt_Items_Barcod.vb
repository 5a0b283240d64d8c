''' <summary>
''' Declares a public class with no members, fields or behavior.
''' </summary>
Public Class Rpt_Items_Barcod

End Class
