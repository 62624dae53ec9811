Public Class auditTrailDetails
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass
End Class
