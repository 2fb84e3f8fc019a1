Namespace Pelravia.Framework

    ''' <summary>Messages for the user, shown by the browser.</summary>
    Public Class MessageBox

        ''' <summary>Has the page that is being processed alert the text when it loads.</summary>
        Public Shared Sub Show(ByVal text As String)
            Dim page As Page = HttpContext.Current.Handler
            page.ClientScript.RegisterStartupScript(GetType(MessageBox), "MessageBox", "alert(" & HttpUtility.JavaScriptStringEncode(text, True) & ");", True)
        End Sub

    End Class

End Namespace
