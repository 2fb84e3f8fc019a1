Option Strict On
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP

    ''' <summary>
    ''' Master page class for HelpDesk.master: a server head, for the page title and the theme's
    ''' style sheet, and a server form around the CPH_HelpDesk placeholder.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class helpdesk_master
        Inherits System.Web.UI.MasterPage

        ''' <summary>
        ''' Sets the path the master is known by and registers CPH_HelpDesk as its only placeholder,
        ''' in lower case. Both must be in place before FrameworkInitialize builds the tree.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/HelpDesk.master"
            ' Content pages are matched to placeholders by lower-cased ID.
            Me.ContentPlaceHolders.Add("cph_helpdesk")
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhead() As HtmlHead
            ' The head is built with no children of its own. Anything it renders between its tags
            ' is added to it later, for the page title and the theme's style sheet.
            Dim head As New HtmlHead("head")
            head.ID = "head"
            Return head
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlCPH_HelpDesk() As ContentPlaceHolder
            Dim holder As New ContentPlaceHolder()
            ' Content controls take this ID as their name prefix, ctl00$CPH_HelpDesk$, which the
            ' tests' Browser posts to. Renaming it renames every input of the content page.
            holder.ID = "CPH_HelpDesk"
            ' The content page's template for this placeholder, if it has one, replaces the
            ' placeholder's own content.
            If Me.ContentTemplates IsNot Nothing Then
                ' When the content page gives no template for this placeholder, nothing adds any
                ' child to it, so it renders empty.
                Dim template As ITemplate = CType(Me.ContentTemplates("CPH_HelpDesk"), ITemplate)
                If template IsNot Nothing Then
                    ' Builds the content page's controls inside the holder while the master's tree
                    ' is still being put together.
                    Me.InstantiateInContentPlaceHolder(holder, template)
                End If
            End If
            Return holder
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlform1() As HtmlForm
            ' The form wraps only the placeholder, so every post-back control of a content page
            ' sits inside this one server form. The literals on either side keep the markup's line
            ' breaks and indentation.
            Dim form As New HtmlForm()
            form.ID = "form1"
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            parser.AddParsedSubObject(__BuildControlCPH_HelpDesk())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Return form
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As helpdesk_master)
            ' Children render in the order they are added here: the doctype and html literal, then
            ' the head, the body literal, the form and the closing literal.
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl("<!DOCTYPE html>" & vbCrLf & "<html>" & vbCrLf))
            parser.AddParsedSubObject(__BuildControlhead())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            parser.AddParsedSubObject(__BuildControlform1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' Building the placeholder reads ContentTemplates, so the content page's templates
            ' must already be set on the master when this runs.
            Me.__BuildControlTree(Me)
        End Sub

    End Class

End Namespace
