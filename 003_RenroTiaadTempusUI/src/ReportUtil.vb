' Pushes values into the parameter fields of a Crystal Reports ReportDocument. It can set a single
' value, or a list with one discrete value per job that holds that job's OID, so a report can take
' a multi-value job parameter. Any exception raised while building or applying the values is
' caught and discarded, so callers get no signal that a parameter was not set.
Option Compare Text

Imports CrystalDecisions
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Windows.Forms
Imports RenroTia.adTempus.Client

Public Module ReportUtil

  Sub AddSimpleReportParameter(ByVal rpt As ReportDocument, ByVal parmName As String, ByVal val As Object)
    Dim pvs As New ParameterValues
    Dim dv As New ParameterDiscreteValue

    Try
      dv.Value = val
      pvs.Add(dv)

      ' ApplyCurrentValues sets pvs, with its single discrete value, as the named field's current
      ' values.
      rpt.DataDefinition.ParameterFields(parmName).ApplyCurrentValues(pvs)

    Catch ex As Exception
    End Try

  End Sub

  Sub AddSelectedJobsReportParameter _
         (ByVal rpt As ReportDocument, _
          ByVal parameterName As String, _
          ByVal jobs As List(Of adTempus.Client.IJob))

    Dim job As adTempus.Client.IJob
    Dim pvs As New ParameterValues
    Dim dv As ParameterDiscreteValue

    Try
      ' An empty jobs list applies an empty value set. A null list makes For Each throw, and that
      ' exception is swallowed below.
      For Each job In jobs
        dv = New ParameterDiscreteValue
        dv.Value = job.OID
        pvs.Add(dv)
      Next

      rpt.DataDefinition.ParameterFields(parameterName).ApplyCurrentValues(pvs)

    Catch ex As Exception

    End Try
  End Sub
End Module
