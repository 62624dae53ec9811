Public Class invoice_3
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class
