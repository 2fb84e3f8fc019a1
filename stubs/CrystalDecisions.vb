' Stand-in for the report engine (CrystalDecisions), a renderer that is not rebuilt here: the members
' that CrystalViewer.aspx calls. It lays nothing out: its export writes, as text with the format's
' content type and file extension, the title, each parameter with its value and the rows of the data.
Namespace CrystalDecisions.Shared

    ''' <summary>The formats the help desk exports in, with the engine's numbers.</summary>
    Public Enum ExportFormatType
        Excel = 4
        PortableDocFormat = 5
    End Enum

End Namespace

Namespace CrystalDecisions.CrystalReports.Engine

    Public Class ReportDocument

        Private data As DataSet
        Private ReadOnly parameters As New Dictionary(Of String, Object)

        ''' <summary>Takes the report's layout file, which must be there.</summary>
        Public Sub Load(ByVal fileName As String)
            If Not File.Exists(fileName) Then
                Throw New FileNotFoundException("The report file is missing.", fileName)
            End If
        End Sub

        Public Sub SetDataSource(ByVal dataSet As DataSet)
            data = dataSet
        End Sub

        Public Sub SetParameterValue(ByVal name As String, ByVal value As Object)
            parameters(name) = value
        End Sub

        Public Sub ExportToHttpResponse(ByVal format As CrystalDecisions.Shared.ExportFormatType, ByVal response As HttpResponse, ByVal asAttachment As Boolean, ByVal attachmentName As String)
            Dim excel As Boolean = format = CrystalDecisions.Shared.ExportFormatType.Excel
            response.Clear()
            response.ContentType = If(excel, "application/vnd.ms-excel", "application/pdf")
            If asAttachment Then
                response.AddHeader("Content-Disposition", "attachment; filename=""" & attachmentName & If(excel, ".xls", ".pdf") & """")
            End If
            response.Write(attachmentName & vbCrLf)
            For Each parameter As KeyValuePair(Of String, Object) In parameters
                response.Write(parameter.Key & ": " & Convert.ToString(parameter.Value) & vbCrLf)
            Next
            For Each table As DataTable In data.Tables
                For Each row As DataRow In table.Rows
                    response.Write(String.Join(vbTab, row.ItemArray) & vbCrLf)
                Next
            Next
        End Sub

    End Class

End Namespace
