''' <summary>
''' Shows the report that SessionHelper.ReportAttributes describes, in the format of the query
''' string (4 Excel, 5 PDF); with exportOption=Export, as an attachment named after its title.
''' </summary>
Public Class CrystalViewer
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs)
        With Pelravia.Bank.SessionHelper.ReportAttributes
            .ReportSource.Load(.ReportPath)
            .ReportSource.SetDataSource(.DataSet)
            For Each parameter As KeyValuePair(Of String, Object) In .ReportParameter
                .ReportSource.SetParameterValue(parameter.Key, parameter.Value)
            Next
            .ReportSource.ExportToHttpResponse(CInt(Request("format")), Response, Request("exportOption") = "Export", .ReportTitle)
        End With
    End Sub

End Class
