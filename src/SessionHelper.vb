Namespace Pelravia.Bank

    ''' <summary>
    ''' The signed-in user and the report to show, kept in the session so that every page of the
    ''' help desk, CrystalViewer.aspx after a redirect among them, finds them.
    ''' </summary>
    Public Class SessionHelper

        Public Shared Property User() As HelpDeskUser
            Get
                Return HttpContext.Current.Session("SessionHelper.User")
            End Get
            Set(ByVal value As HelpDeskUser)
                HttpContext.Current.Session("SessionHelper.User") = value
            End Set
        End Property

        Public Shared ReadOnly Property ReportAttributes() As ReportAttributeSet
            Get
                Dim session = HttpContext.Current.Session
                If session("SessionHelper.ReportAttributes") Is Nothing Then
                    session("SessionHelper.ReportAttributes") = New ReportAttributeSet()
                End If
                Return session("SessionHelper.ReportAttributes")
            End Get
        End Property

    End Class

    Public Class HelpDeskUser
        Public Property UserId() As Integer
    End Class

    ''' <summary>What CrystalViewer.aspx needs to show or export a report.</summary>
    Public Class ReportAttributeSet
        Public ReadOnly Property ReportParameter() As New Dictionary(Of String, Object)
        Public Property ReportSource() As ReportDocument
        Public Property ReportId() As String
        Public Property ReportTitle() As String
        Public Property ReportBranchName() As String
        Public Property DataSet() As DataSet
        Public Property ReportPath() As String

        ''' <summary>The folder of the report files, ending in a separator.</summary>
        Public ReadOnly Property App_Path() As String
            Get
                Return Path.Combine(HttpRuntime.AppDomainAppPath, "Reports") & Path.DirectorySeparatorChar
            End Get
        End Property
    End Class

End Namespace
