Public Class auditTrail
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class
