Option Strict On
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.HtmlControls

Namespace ASP

    ''' <summary>
    ''' User control class for ui_Print.ascx: a Print button that prints the grid named by
    ''' GridToPrint. It shows while data is bound to it.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class usercontrols_ui_print_ascx
        Inherits System.Web.UI.UserControl

        Protected WithEvents uxPrint As HtmlInputButton

        ''' <summary>The data of the grid to print; Nothing when the grid is empty.</summary>
        Public Property DataSource() As Object

        ''' <summary>The ID of the grid, in the same naming container as this control.</summary>
        Public Property GridToPrint() As String

        Protected Overrides Sub OnDataBinding(ByVal e As System.EventArgs)
            MyBase.OnDataBinding(e)
            uxPrint.Visible = DataSource IsNot Nothing
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As System.EventArgs)
            MyBase.OnPreRender(e)
            Dim grid As Control = NamingContainer.FindControl(GridToPrint)
            ' Opens the grid's markup alone in a new window and prints it there.
            uxPrint.Attributes("onclick") = "var w = window.open('', '_blank'); w.document.write(document.getElementById('" & grid.ClientID & "').outerHTML); w.document.close(); w.print();"
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControluxPrint() As HtmlInputButton
            Dim btn As New HtmlInputButton()
            uxPrint = btn
            btn.ID = "uxPrint"
            btn.Value = "Print"
            btn.Attributes("class") = "btn btn-default"
            ' Hidden until data is bound.
            btn.Visible = False
            Return btn
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As usercontrols_ui_print_ascx)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(__BuildControluxPrint())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.__BuildControlTree(Me)
        End Sub

    End Class

End Namespace
