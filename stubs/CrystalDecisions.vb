' Stands in for the Crystal Reports runtime (report engine, shared parameter types and the Windows
' Forms viewer). A report keeps its data table and the parameter values applied to it; the viewer
' shows both plainly instead of a report layout.
Imports System.Windows.Forms

Namespace CrystalDecisions.CrystalReports.Engine

    Public Class ReportDocument

        Public ReadOnly Property DataDefinition As New DataDefinition
        Public ReadOnly Property DataSource As DataTable

        Public Sub SetDataSource(ByVal dataTable As DataTable)
            _DataSource = dataTable
        End Sub

    End Class

    Public Class ReportClass
        Inherits ReportDocument
    End Class

    Public Class DataDefinition
        Public ReadOnly Property ParameterFields As New ParameterFieldDefinitions
    End Class

    ''' <summary>
    ''' A parameter is created when its name is first asked for, so reports need no definitions.
    ''' </summary>
    Public Class ParameterFieldDefinitions
        Inherits List(Of ParameterFieldDefinition)

        Default Public Overloads ReadOnly Property Item(ByVal name As String) As ParameterFieldDefinition
            Get
                Dim field As ParameterFieldDefinition = Find(Function(f) f.Name = name)
                If field Is Nothing Then
                    field = New ParameterFieldDefinition(name)
                    Add(field)
                End If
                Return field
            End Get
        End Property

    End Class

    Public Class ParameterFieldDefinition

        Public ReadOnly Property Name As String
        Public ReadOnly Property CurrentValues As New CrystalDecisions.Shared.ParameterValues

        Friend Sub New(ByVal name As String)
            _Name = name
        End Sub

        Public Sub ApplyCurrentValues(ByVal values As CrystalDecisions.Shared.ParameterValues)
            _CurrentValues = values
        End Sub

    End Class

End Namespace

Namespace CrystalDecisions.Shared

    Public MustInherit Class ParameterValue
    End Class

    Public Class ParameterDiscreteValue
        Inherits ParameterValue
        Public Property Value As Object
    End Class

    Public Class ParameterValues
        Inherits List(Of ParameterValue)
    End Class

End Namespace

Namespace CrystalDecisions.Windows.Forms

    ''' <summary>
    ''' Lists the report's parameter values (name = value) above the rows of its data table.
    ''' </summary>
    Public Class CrystalReportViewer
        Inherits UserControl

        Private ReadOnly parameters As New Label With {.Dock = DockStyle.Top, .AutoSize = True}
        Private ReadOnly grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True,
            .AllowUserToAddRows = False, .AllowUserToDeleteRows = False}
        Private report As CrystalDecisions.CrystalReports.Engine.ReportDocument

        Public Sub New()
            AddHandler grid.CellFormatting, AddressOf FormatAmount
            Controls.Add(grid)
            Controls.Add(parameters)
        End Sub

        ' Amounts show with two decimals, as a printed report would.
        Private Sub FormatAmount(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs)
            If TypeOf e.Value Is Double OrElse TypeOf e.Value Is Decimal Then
                e.Value = CDec(e.Value).ToString("N2")
                e.FormattingApplied = True
            End If
        End Sub

        Public Property ReportSource As Object
            Get
                Return report
            End Get
            Set(ByVal value As Object)
                report = value
                Dim lines As New List(Of String)
                For Each field As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinition In report.DataDefinition.ParameterFields
                    Dim values As New List(Of String)
                    For Each v As CrystalDecisions.Shared.ParameterDiscreteValue In field.CurrentValues
                        values.Add(CStr(v.Value))
                    Next
                    lines.Add(field.Name & " = " & String.Join(", ", values))
                Next
                parameters.Text = String.Join(Environment.NewLine, lines)
                grid.DataSource = report.DataSource
            End Set
        End Property

        ''' <summary>
        ''' The plain view has a single size.
        ''' </summary>
        Public Sub Zoom(ByVal zoomLevel As Integer)
        End Sub

    End Class

End Namespace
