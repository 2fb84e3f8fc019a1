Option Strict On
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace ASP

    ''' <summary>
    ''' User control class for the date picker: one text box that holds the date as text.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class usercontrols_tssipldatepicker_ascx
        Inherits System.Web.UI.UserControl

        ''' <summary>
        ''' This is set only while the tree is built. Text and AutoPostBack read it directly, so
        ''' using them before FrameworkInitialize throws NullReferenceException.
        ''' </summary>
        Protected WithEvents uxDate As TextBox

        ''' <summary>
        ''' The date is passed through as raw text with no parsing or checking. The input posts as
        ''' the picker's ID plus "$uxDate", for example uxFromDate$uxDate.
        ''' </summary>
        Public Property Text() As String
            Get
                Return uxDate.Text
            End Get
            Set(ByVal value As String)
                uxDate.Text = value
            End Set
        End Property

        ''' <summary>
        ''' When this is true, changing the text posts the page back.
        ''' </summary>
        Public Property AutoPostBack() As Boolean
            Get
                Return uxDate.AutoPostBack
            End Get
            Set(ByVal value As Boolean)
                uxDate.AutoPostBack = value
            End Set
        End Property

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControluxDate() As TextBox
            Dim box As New TextBox()
            ' The field is assigned before anything else, so the properties work as soon as this
            ' function returns.
            uxDate = box
            box.TemplateControl = Me
            box.ID = "uxDate"
            box.CssClass = "form-control"
            Return box
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As usercontrols_tssipldatepicker_ascx)
            Dim parser As IParserAccessor = __ctrl
            ' The text box is the control's only child, so the control renders nothing but that
            ' input.
            parser.AddParsedSubObject(__BuildControluxDate())
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.__BuildControlTree(Me)
        End Sub

    End Class

End Namespace
