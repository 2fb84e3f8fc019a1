' Builds the control tree and markup for a ledger page with several parts: a paged grid of a
' customer's accounts, account header labels, a date range, an export format list, print and
' action buttons, and a second paged grid of ledger entries. FrameworkInitialize calls
' __BuildControlTree, which registers __BuildControlContent1 as the content template for the
' master page's placeholder. That method creates each control through its own builder method and
' adds the controls in a fixed order. __RenderContent1 then writes static HTML between those
' controls and picks each one by its position in the container, so the add order and the render
' indices must stay in step. Shared fields hold a string resource and a file dependency list that
' the first instance loads and later instances reuse.
Option Strict On
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace ASP

    ''' <summary>
    ''' Page class that takes its behaviour and control fields from ShortLedger and adds only
    ''' construction and rendering; IRequiresSessionState gives each request read-write access to
    ''' session state.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class shortledger_aspx
        Inherits Global.ShortLedger
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Set by the first constructor call and shared by every instance in the application
        ''' domain; once True, later constructors skip the resource read and the dependency setup.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Resource block read on first construction; FrameworkInitialize points each instance at
        ''' it so that WriteUTF8ResourceString can copy slices of it while rendering.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped form of the dependency path array built in the constructor, attached to every
        ''' instance in FrameworkInitialize.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            ' Set before anything that resolves app-relative paths runs, such as the master page
            ' and user control paths set up later.
            Me.AppRelativeVirtualPath = "~/ShortLedger.aspx"
            ' Only the first instance reads the resource and wraps the dependency list; the flag
            ' is set last, after both shared fields have been filled.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' VB array bounds give the upper index, so Dim dependencies(11) has twelve slots,
                ' indices 0 through 11, one for each path assigned below.
                Dim dependencies(11) As String
                dependencies(0) = "~/UserControls/VerticalMenu.ascx"
                dependencies(1) = "~/HelpDesk.master"
                dependencies(2) = "~/UserControls/HorizontalMenu.ascx"
                dependencies(3) = "~/ShortLedger.aspx.vb"
                dependencies(4) = "~/UserControls/HorizontalMenu.ascx.vb"
                dependencies(5) = "~/UserControls/VerticalMenu.ascx.vb"
                dependencies(6) = "~/UserControls/PELRAVIADatePicker.ascx.vb"
                dependencies(7) = "~/UserControls/ui_Print.ascx.vb"
                dependencies(8) = "~/UserControls/ui_Print.ascx"
                dependencies(9) = "~/ShortLedger.aspx"
                dependencies(10) = "~/UserControls/PelraviaDatePicker.ascx"
                dependencies(11) = "~/HelpDesk.master.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is measured in seconds, so 30,000,000 allows a request to run for
            ' roughly 347 days; this line runs on every construction, not only the first.
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off name-based wiring of handlers such as Page_Load, so events
        ''' reach code only through the AddHandler calls in this class or through Handles clauses in
        ''' the base class.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Creates the validation summary and stores it in the inherited vldSummary field so that
        ''' base class code can reach the same instance.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlvldSummary() As ValidationSummary
            Dim summary As New ValidationSummary()
            vldSummary = summary
            summary.TemplateControl = Me
            summary.ApplyStyleSheetSkin(Me)
            summary.ID = "vldSummary"
            summary.DisplayMode = ValidationSummaryDisplayMode.BulletList
            ' With ShowMessageBox on and ShowSummary off, validation errors appear only in a
            ' browser alert under the header text, and nothing is written inline on the page.
            summary.ShowMessageBox = True
            summary.ShowSummary = False
            summary.HeaderText = "Please refer following error(s)."
            Return summary
        End Function

        ''' <summary>
        ''' Builds the selection radio that goes into each account row; it posts back when checked
        ''' and also runs the RadioCheck script in the browser.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As RadioButton
            Dim radio As New RadioButton()
            radio.TemplateControl = Me
            radio.ApplyStyleSheetSkin(Me)
            radio.ID = "uxselectrdo"
            radio.AutoPostBack = True
            ' SetAttribute writes onclick directly into the rendered tag; RadioCheck is defined by
            ' the script that __RenderContent1 emits ahead of the account grid.
            CType(radio, IAttributeAccessor).SetAttribute("onclick", "RadioCheck(this);")
            Return radio
        End Function

        ''' <summary>
        ''' Builds the per-row hidden field that carries the account id of the row being bound.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As HiddenField
            Dim hidden As New HiddenField()
            hidden.TemplateControl = Me
            hidden.ID = "hidgridaccountId"
            ' The value is filled only when the row is data bound; on a postback without
            ' rebinding, it is restored from the posted form.
            AddHandler hidden.DataBinding, AddressOf Me.__DataBinding__control6
            Return hidden
        End Function

        Public Sub __DataBinding__control6(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim dataItemContainer As IDataItemContainer
            Dim target As HiddenField = CType(sender, HiddenField)
            dataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            ' Me.Eval reads from the data item at the top of the page's binding stack, which is
            ' the row being bound. A Nothing or DBNull value converts to an empty string, and a
            ' data item with no AccountId member makes Eval throw.
            target.Value = System.Convert.ToString(Me.Eval("AccountId"), System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Same pattern as the account id field, for OrgElementId. Its ID repeats that of the
        ''' page-level hidden field without clashing, because each grid row is its own naming
        ''' container.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As HiddenField
            Dim hidden As New HiddenField()
            hidden.TemplateControl = Me
            hidden.ID = "uxOrgElementIdHidden"
            AddHandler hidden.DataBinding, AddressOf Me.__DataBinding__control7
            Return hidden
        End Function

        Public Sub __DataBinding__control7(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim dataItemContainer As IDataItemContainer
            Dim target As HiddenField = CType(sender, HiddenField)
            dataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            ' Fills the row's field from OrgElementId with the same null and culture handling as
            ' the account id binding above.
            target.Value = System.Convert.ToString(Me.Eval("OrgElementId"), System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Item template for the first account column, run once per row so that each row gets its
        ''' own radio and hidden fields. The whitespace literals also take child positions: literal
        ''' 0, radio 1, literal 2, account id 3, literal 4, org element id 5, literal 6. Lookups by
        ''' ID are unaffected by these positions, but lookups by index are not.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control4(ByVal __ctrl As Control)
            Dim selectRadio As RadioButton
            Dim accountIdField, orgElementIdField As HiddenField
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            selectRadio = __BuildControl__control5()
            parser.AddParsedSubObject(selectRadio)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            accountIdField = __BuildControl__control6()
            parser.AddParsedSubObject(accountIdField)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            orgElementIdField = __BuildControl__control7()
            parser.AddParsedSubObject(orgElementIdField)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        End Sub

        ''' <summary>
        ''' Header style for the select column: centred, with the shared header class.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control8(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.CssClass = ".selnora-th"
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As TemplateField
            Dim field As New TemplateField()
            ' The second argument is Nothing, so the template has no extract-values method and the
            ' column binds one way only.
            field.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control4), Nothing)
            __BuildControl__control8(field.HeaderStyle)
            Return field
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control10(ByVal __ctrl As TableItemStyle)
            __ctrl.CssClass = ".selnora-th"
            __ctrl.HorizontalAlign = HorizontalAlign.Left
        End Sub

        ''' <summary>
        ''' Item style for the account number column, left aligned with a one-pixel border; the type
        ''' and branch columns use the same settings through their own builder methods.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control11(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Left
            __ctrl.BorderWidth = New Unit(1.0R, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Account number column bound to FullAccountNumber; the data source must expose that exact
        ''' name or binding throws.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As BoundField
            Dim field As New BoundField()
            field.HeaderText = "Account Number"
            field.DataField = "FullAccountNumber"
            __BuildControl__control10(field.HeaderStyle)
            __BuildControl__control11(field.ItemStyle)
            Return field
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control13(ByVal __ctrl As TableItemStyle)
            __ctrl.CssClass = ".selnora-th"
            __ctrl.HorizontalAlign = HorizontalAlign.Left
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control14(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Left
            __ctrl.BorderWidth = New Unit(1.0R, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Account type column bound to AccountType and styled the same way as the account number
        ''' column.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As BoundField
            Dim field As New BoundField()
            field.HeaderText = "Account Type"
            field.DataField = "AccountType"
            __BuildControl__control13(field.HeaderStyle)
            __BuildControl__control14(field.ItemStyle)
            Return field
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control16(ByVal __ctrl As TableItemStyle)
            __ctrl.CssClass = ".selnora-th"
            __ctrl.HorizontalAlign = HorizontalAlign.Left
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control17(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Left
            __ctrl.BorderWidth = New Unit(1.0R, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Branch column bound to BranchName, with the same header and item styling as the other
        ''' bound account columns.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As BoundField
            Dim field As New BoundField()
            field.HeaderText = "Branch Name"
            field.DataField = "BranchName"
            __BuildControl__control16(field.HeaderStyle)
            __BuildControl__control17(field.ItemStyle)
            Return field
        End Function

        ''' <summary>
        ''' Builds the link that reveals a row's balance.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As LinkButton
            Dim link As New LinkButton()
            link.TemplateControl = Me
            link.ApplyStyleSheetSkin(Me)
            link.ID = "uxShowBalance"
            CType(link, IAttributeAccessor).SetAttribute("AutoPostBack", "true")
            link.Text = "Show Balance"
            ' The command name Edit makes a click bubble up to the grid as its built-in edit
            ' command, and CausesValidation False lets the click skip the page validators.
            link.CommandName = "Edit"
            link.CausesValidation = False
            Return link
        End Function

        ''' <summary>
        ''' Per-row hidden field filled from the row's Balance when the row is bound.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As HiddenField
            Dim hidden As New HiddenField()
            hidden.TemplateControl = Me
            hidden.ID = "hdBalance"
            AddHandler hidden.DataBinding, AddressOf Me.__DataBinding__control21
            Return hidden
        End Function

        Public Sub __DataBinding__control21(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim dataItemContainer As IDataItemContainer
            Dim target As HiddenField = CType(sender, HiddenField)
            dataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            ' Converts with the current culture, so the decimal separator follows the request:
            ' 1234.5 becomes "1234.5" under a culture that uses a point and "1234,5" under one
            ' that uses a comma.
            target.Value = System.Convert.ToString(Me.Eval("Balance"), System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Builds the hide link; it starts invisible, so a freshly bound row offers only Show
        ''' Balance.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As LinkButton
            Dim link As New LinkButton()
            link.TemplateControl = Me
            link.ApplyStyleSheetSkin(Me)
            link.ID = "uxHideBalance"
            CType(link, IAttributeAccessor).SetAttribute("AutoPostBack", "true")
            link.Text = "Hide Balance"
            ' Shares the Edit command name with the show link, so both reach the grid as the same
            ' command.
            link.CommandName = "Edit"
            link.Visible = False
            link.CausesValidation = False
            Return link
        End Function

        ''' <summary>
        ''' Item template for the balance column, run once per row. The show link, balance field and
        ''' hide link sit at child positions 1, 3 and 5, with whitespace literals at 0, 2, 4 and 6.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control19(ByVal __ctrl As Control)
            Dim showBalanceLink As LinkButton
            Dim balanceField As HiddenField
            Dim hideBalanceLink As LinkButton
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            showBalanceLink = __BuildControl__control20()
            parser.AddParsedSubObject(showBalanceLink)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            balanceField = __BuildControl__control21()
            parser.AddParsedSubObject(balanceField)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            hideBalanceLink = __BuildControl__control22()
            parser.AddParsedSubObject(hideBalanceLink)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control23(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Left
            __ctrl.CssClass = ".selnora-th"
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As TemplateField
            Dim field As New TemplateField()
            ' Rows of this column are built by __BuildControl__control19; with no extract-values
            ' method, the template binds one way only.
            field.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control19), Nothing)
            field.HeaderText = "Balance"
            __BuildControl__control23(field.HeaderStyle)
            Return field
        End Function

        ''' <summary>
        ''' Adds the five account columns in display order: select, account number, type, branch and
        ''' balance. Anything that addresses these columns by index depends on this order.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control2(ByVal __ctrl As DataControlFieldCollection)
            Dim selectField As TemplateField = __BuildControl__control3()
            __ctrl.Add(selectField)
            Dim accountNumberField As BoundField = __BuildControl__control9()
            __ctrl.Add(accountNumberField)
            Dim accountTypeField As BoundField = __BuildControl__control12()
            __ctrl.Add(accountTypeField)
            Dim branchNameField As BoundField = __BuildControl__control15()
            __ctrl.Add(branchNameField)
            Dim balanceField As TemplateField = __BuildControl__control18()
            __ctrl.Add(balanceField)
        End Sub

        ''' <summary>
        ''' Builds the account grid and stores it in the inherited uxaccountdetailsGV field; the
        ''' RadioCheck script finds this grid through its ClientID.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControluxaccountdetailsGV() As GridView
            Dim grid As New GridView()
            uxaccountdetailsGV = grid
            grid.TemplateControl = Me
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "uxaccountdetailsGV"
            grid.Width = New Unit(100.0R, UnitType.Percentage)
            ' Columns come only from the list added below, not from the fields of the data source.
            grid.AutoGenerateColumns = False
            ' Five rows a page: twelve accounts show as pages of 5, 5 and 2.
            grid.PageSize = 5
            grid.AllowPaging = True
            __BuildControl__control2(grid.Columns)
            ' With paging on, a page change raises PageIndexChanging. No data source control is
            ' set on this grid, so the base class handler named here is what applies the new index
            ' and rebinds.
            AddHandler grid.PageIndexChanging, AddressOf Me.uxaccountdetailsGV_Pageindexchanging
            Return grid
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControluxAccountNumberlbl() As Label
            Dim lbl As New Label()
            ' Stores the label in the inherited field; base class code fills in the text, and the
            ' label is bold.
            uxAccountNumberlbl = lbl
            lbl.TemplateControl = Me
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "uxAccountNumberlbl"
            lbl.Font.Bold = True
            Return lbl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControluxAccountTitle() As Label
            Dim lbl As New Label()
            ' Account title label, stored in its inherited field so that base class code can set
            ' its text.
            uxAccountTitle = lbl
            lbl.TemplateControl = Me
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "uxAccountTitle"
            Return lbl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControluxNameShortLedger() As Label
            Dim lbl As New Label()
            ' Bold name label, stored in its inherited field.
            uxNameShortLedger = lbl
            lbl.TemplateControl = Me
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "uxNameShortLedger"
            lbl.Font.Bold = True
            Return lbl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControluxAccountOpenDate() As Label
            Dim lbl As New Label()
            uxAccountOpenDate = lbl
            lbl.TemplateControl = Me
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "uxAccountOpenDate"
            ' Fixed width of 156 pixels, so the open date cell does not resize with its text.
            lbl.Width = New Unit(156.0R, UnitType.Pixel)
            Return lbl
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControluxLedgerNumber() As Label
            Dim lbl As New Label()
            uxLedgerNumber = lbl
            lbl.TemplateControl = Me
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "uxLedgerNumber"
            ' Fixed width of 151 pixels for the ledger number cell.
            lbl.Width = New Unit(151.0R, UnitType.Pixel)
            Return lbl
        End Function

        ''' <summary>
        ''' Builds the start date picker in code. InitializeAsUserControl must run to tie it to the
        ''' page before it joins the tree. Text starts empty and changes to it do not post back.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControluxFromDate() As usercontrols_tssipldatepicker_ascx
            Dim picker As New usercontrols_tssipldatepicker_ascx()
            uxFromDate = picker
            picker.InitializeAsUserControl(Me.Page)
            picker.ID = "uxFromDate"
            picker.AutoPostBack = False
            picker.Text = ""
            Return picker
        End Function

        ''' <summary>
        ''' End date picker, set up the same way as the start picker: empty text and no postback on
        ''' change.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControluxToDate() As usercontrols_tssipldatepicker_ascx
            Dim picker As New usercontrols_tssipldatepicker_ascx()
            uxToDate = picker
            picker.InitializeAsUserControl(Me.Page)
            picker.ID = "uxToDate"
            picker.AutoPostBack = False
            picker.Text = ""
            Return picker
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As ListItem
            Dim item As New ListItem()
            ' The Value strings are what the list's selected value returns to code, and Text is
            ' what users see.
            item.Value = "0"
            item.Text = "Display On Screen"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As ListItem
            Dim item As New ListItem()
            item.Value = "4"
            item.Text = "Save as Excel Format"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As ListItem
            Dim item As New ListItem()
            item.Value = "5"
            item.Text = "Save as PDF Format"
            Return item
        End Function

        ''' <summary>
        ''' Adds the three export choices in order; with no other choice made, a DropDownList
        ''' selects index 0, so Display On Screen is the default.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control24(ByVal __ctrl As ListItemCollection)
            Dim screenItem As ListItem = __BuildControl__control25()
            __ctrl.Add(screenItem)
            Dim excelItem As ListItem = __BuildControl__control26()
            __ctrl.Add(excelItem)
            Dim pdfItem As ListItem = __BuildControl__control27()
            __ctrl.Add(pdfItem)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControluxStatementExportFormat() As DropDownList
            Dim list As New DropDownList()
            uxStatementExportFormat = list
            list.TemplateControl = Me
            list.ApplyStyleSheetSkin(Me)
            list.ID = "uxStatementExportFormat"
            list.CssClass = "form-control"
            ' AutoPostBack posts the form as soon as the choice changes, before Display is
            ' pressed.
            list.AutoPostBack = True
            __BuildControl__control24(list.Items)
            Return list
        End Function

        ''' <summary>
        ''' Builds the print user control.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlUi_Print1() As usercontrols_ui_print_ascx
            Dim printer As New usercontrols_ui_print_ascx()
            Ui_Print1 = printer
            printer.InitializeAsUserControl(Me.Page)
            printer.ID = "Ui_Print1"
            ' Names the ledger grid by its ID string, so renaming uxShortLedgerGrid also needs
            ' this value changed.
            printer.GridToPrint = "uxShortLedgerGrid"
            Return printer
        End Function

        ''' <summary>
        ''' Display button; CausesValidation keeps its default, so page validation runs and any
        ''' errors appear in the summary alert.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControluxSubmit() As Button
            Dim btn As New Button()
            uxSubmit = btn
            btn.TemplateControl = Me
            btn.ApplyStyleSheetSkin(Me)
            btn.ID = "uxSubmit"
            btn.CssClass = "btn btn-default"
            btn.Text = "Display"
            Return btn
        End Function

        ''' <summary>
        ''' Cancel button; it also keeps the default CausesValidation, so validators run when it is
        ''' clicked.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControluxCancel() As Button
            Dim btn As New Button()
            uxCancel = btn
            btn.TemplateControl = Me
            btn.ApplyStyleSheetSkin(Me)
            btn.ID = "uxCancel"
            btn.CssClass = "btn btn-default"
            btn.Text = "Cancel"
            Return btn
        End Function

        ''' <summary>
        ''' Export button, created hidden and with no text; it renders only after code sets Visible
        ''' to True.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControluxExport() As Button
            Dim btn As New Button()
            uxExport = btn
            btn.TemplateControl = Me
            btn.ApplyStyleSheetSkin(Me)
            btn.ID = "uxExport"
            btn.Visible = False
            btn.CssClass = "btn btn-default"
            Return btn
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control30(ByVal __ctrl As TableItemStyle)
            ' Header class only; alignment for this column is set on the item style.
            __ctrl.CssClass = ".selnora-th"
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control31(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.BorderWidth = New Unit(1.0R, UnitType.Pixel)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As BoundField
            Dim field As New BoundField()
            ' Bound to the field named "Tr Date", space included, which must match the data
            ' source's column name exactly.
            field.DataField = "Tr Date"
            field.DataFormatString = "{0:dd-MMM-yyyy}"
            field.HeaderText = "Tr Date"
            ' HtmlEncode False lets the format string apply to the date value itself; with
            ' encoding on, the value is turned into text first and the date pattern has no effect.
            ' The pattern gives a two-digit day, the culture's abbreviated month name and a
            ' four-digit year, joined by hyphens.
            field.HtmlEncode = False
            __BuildControl__control30(field.HeaderStyle)
            __BuildControl__control31(field.ItemStyle)
            Return field
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control33(ByVal __ctrl As TableItemStyle)
            __ctrl.CssClass = ".selnora-th"
            __ctrl.HorizontalAlign = HorizontalAlign.Center
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control34(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Left
            __ctrl.BorderWidth = New Unit(1.0R, UnitType.Pixel)
        End Sub

        ''' <summary>
        ''' Narration column, with left-aligned item text and a centred header.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As BoundField
            Dim field As New BoundField()
            field.DataField = "Narration"
            field.HeaderText = "Narration"
            __BuildControl__control33(field.HeaderStyle)
            __BuildControl__control34(field.ItemStyle)
            Return field
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control36(ByVal __ctrl As TableItemStyle)
            __ctrl.CssClass = ".selnora-th"
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control37(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.BorderWidth = New Unit(1.0R, UnitType.Pixel)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control35() As BoundField
            Dim field As New BoundField()
            ' Reads the Deposit field and shows it under the title Credit.
            field.DataField = "Deposit"
            field.HeaderText = "Credit"
            field.ItemStyle.HorizontalAlign = HorizontalAlign.Right
            __BuildControl__control36(field.HeaderStyle)
            __BuildControl__control37(field.ItemStyle)
            Return field
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control39(ByVal __ctrl As TableItemStyle)
            __ctrl.CssClass = ".selnora-th"
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control40(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.BorderWidth = New Unit(1.0R, UnitType.Pixel)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control38() As BoundField
            Dim field As New BoundField()
            ' Reads the Withdrawal field and shows it under the title Debit.
            field.DataField = "Withdrawal"
            field.HeaderText = "Debit"
            field.ItemStyle.HorizontalAlign = HorizontalAlign.Right
            __BuildControl__control39(field.HeaderStyle)
            __BuildControl__control40(field.ItemStyle)
            Return field
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control42(ByVal __ctrl As TableItemStyle)
            __ctrl.CssClass = ".selnora-th"
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control43(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.BorderWidth = New Unit(1.0R, UnitType.Pixel)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control41() As BoundField
            Dim field As New BoundField()
            ' Bound to "Closing Balance", space included.
            field.DataField = "Closing Balance"
            field.HeaderText = "Closing Balance"
            field.ItemStyle.HorizontalAlign = HorizontalAlign.Right
            __BuildControl__control42(field.HeaderStyle)
            __BuildControl__control43(field.ItemStyle)
            Return field
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control45(ByVal __ctrl As TableItemStyle)
            __ctrl.CssClass = ".selnora-th"
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control46(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.BorderWidth = New Unit(1.0R, UnitType.Pixel)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control44() As BoundField
            Dim field As New BoundField()
            ' Cheque number column bound to "Cheque No", space included.
            field.DataField = "Cheque No"
            field.HeaderText = "Cheque No"
            __BuildControl__control45(field.HeaderStyle)
            __BuildControl__control46(field.ItemStyle)
            Return field
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control48(ByVal __ctrl As TableItemStyle)
            __ctrl.CssClass = ".selnora-th"
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control49(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Center
            __ctrl.BorderWidth = New Unit(1.0R, UnitType.Pixel)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control47() As BoundField
            Dim field As New BoundField()
            field.DataField = "Cheque Date"
            ' Uses the same date pattern as the transaction date, with encoding turned off for the
            ' same reason.
            field.DataFormatString = "{0:dd-MMM-yyyy}"
            field.HeaderText = "Cheque Date"
            field.HtmlEncode = False
            __BuildControl__control48(field.HeaderStyle)
            __BuildControl__control49(field.ItemStyle)
            Return field
        End Function

        ''' <summary>
        ''' Adds the seven ledger columns in display order: date, narration, credit, debit, closing
        ''' balance, cheque number and cheque date.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control28(ByVal __ctrl As DataControlFieldCollection)
            Dim trDateField As BoundField = __BuildControl__control29()
            __ctrl.Add(trDateField)
            Dim narrationField As BoundField = __BuildControl__control32()
            __ctrl.Add(narrationField)
            Dim creditField As BoundField = __BuildControl__control35()
            __ctrl.Add(creditField)
            Dim debitField As BoundField = __BuildControl__control38()
            __ctrl.Add(debitField)
            Dim closingBalanceField As BoundField = __BuildControl__control41()
            __ctrl.Add(closingBalanceField)
            Dim chequeNoField As BoundField = __BuildControl__control44()
            __ctrl.Add(chequeNoField)
            Dim chequeDateField As BoundField = __BuildControl__control47()
            __ctrl.Add(chequeDateField)
        End Sub

        ''' <summary>
        ''' Builds the ledger grid; the print control looks this grid up by the ID set here.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControluxShortLedgerGrid() As GridView
            Dim grid As New GridView()
            uxShortLedgerGrid = grid
            grid.TemplateControl = Me
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "uxShortLedgerGrid"
            grid.AutoGenerateColumns = False
            ' Ten rows a page: 23 entries show as pages of 10, 10 and 3.
            grid.PageSize = 10
            grid.AllowPaging = True
            grid.Width = New Unit(100.0R, UnitType.Percentage)
            ' Adds a style attribute to the rendered table that lets its content scroll vertically
            ' when it overflows.
            CType(grid, IAttributeAccessor).SetAttribute("Style", "overflow-y: auto")
            __BuildControl__control28(grid.Columns)
            Return grid
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControluxAccountIdHidden() As HiddenField
            Dim hidden As New HiddenField()
            uxAccountIdHidden = hidden
            hidden.TemplateControl = Me
            hidden.ID = "uxAccountIdHidden"
            ' Starts at "0", so code that reads it before any account is chosen gets zero rather
            ' than an empty string.
            hidden.Value = "0"
            Return hidden
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControluxOrgElementIdHidden() As HiddenField
            Dim hidden As New HiddenField()
            uxOrgElementIdHidden = hidden
            hidden.TemplateControl = Me
            hidden.ID = "uxOrgElementIdHidden"
            ' Also starts at "0"; it is separate from the row-level field with the same ID because
            ' it sits outside the grid's rows.
            hidden.Value = "0"
            Return hidden
        End Function

        ''' <summary>
        ''' Content template builder for the master page's placeholder. It adds 17 controls with no
        ''' literals between them, so each control's index in the container is its position here.
        ''' The order is: summary 0, account grid 1, the five labels 2 to 6, the date pickers 7 and
        ''' 8, the export list 9, the print control 10, the buttons 11 to 13, the ledger grid 14 and
        ''' the hidden fields 15 and 16.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlContent1(ByVal __ctrl As Control)
            Dim summary As ValidationSummary = __BuildControlvldSummary()
            Dim exportFormatList As DropDownList
            Dim printControl As usercontrols_ui_print_ascx
            Dim submitButton, cancelButton, exportButton As Button
            Dim ledgerGrid As GridView
            Dim accountIdField, orgElementIdField As HiddenField
            Dim accountGrid As GridView
            Dim accountNumberLabel, accountTitleLabel, nameLabel, openDateLabel, ledgerNumberLabel As Label
            Dim fromDatePicker, toDatePicker As usercontrols_tssipldatepicker_ascx
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(summary)
            accountGrid = __BuildControluxaccountdetailsGV()
            parser.AddParsedSubObject(accountGrid)
            accountNumberLabel = __BuildControluxAccountNumberlbl()
            parser.AddParsedSubObject(accountNumberLabel)
            accountTitleLabel = __BuildControluxAccountTitle()
            parser.AddParsedSubObject(accountTitleLabel)
            nameLabel = __BuildControluxNameShortLedger()
            parser.AddParsedSubObject(nameLabel)
            openDateLabel = __BuildControluxAccountOpenDate()
            parser.AddParsedSubObject(openDateLabel)
            ledgerNumberLabel = __BuildControluxLedgerNumber()
            parser.AddParsedSubObject(ledgerNumberLabel)
            fromDatePicker = __BuildControluxFromDate()
            parser.AddParsedSubObject(fromDatePicker)
            toDatePicker = __BuildControluxToDate()
            parser.AddParsedSubObject(toDatePicker)
            exportFormatList = __BuildControluxStatementExportFormat()
            parser.AddParsedSubObject(exportFormatList)
            printControl = __BuildControlUi_Print1()
            parser.AddParsedSubObject(printControl)
            submitButton = __BuildControluxSubmit()
            parser.AddParsedSubObject(submitButton)
            cancelButton = __BuildControluxCancel()
            parser.AddParsedSubObject(cancelButton)
            exportButton = __BuildControluxExport()
            parser.AddParsedSubObject(exportButton)
            ledgerGrid = __BuildControluxShortLedgerGrid()
            parser.AddParsedSubObject(ledgerGrid)
            accountIdField = __BuildControluxAccountIdHidden()
            parser.AddParsedSubObject(accountIdField)
            orgElementIdField = __BuildControluxOrgElementIdHidden()
            parser.AddParsedSubObject(orgElementIdField)
            ' Replaces default child rendering with __RenderContent1, which writes markup around
            ' the children by index; a control added above but not rendered there would not appear
            ' in the output.
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__RenderContent1))
        End Sub

        ''' <summary>
        ''' Writes the placeholder's HTML in this order: an inline script, the summary and account
        ''' grid, a table of labels, pickers and buttons, and finally the ledger grid and hidden
        ''' fields.
        ''' </summary>
        Private Sub __RenderContent1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            __w.Write(vbCrLf & vbCrLf & "    <script type=""text/javascript"">" & vbCrLf & "        function RadioCheck(rb) {" & vbCrLf & "            var gv = document.getElementById(""")
            ' Writes the grid's runtime ClientID inside the script, so RadioCheck looks the grid
            ' up by its actual rendered id even when the master page changes it.
            __w.Write(uxaccountdetailsGV.ClientID)
            ' Copies a slice of the shared resource, given as a start offset and a length. Each
            ' slice starts where the previous one ended: 0 plus 443 gives 443, and 443 plus 404
            ' gives 847.
            Me.WriteUTF8ResourceString(__w, 0, 443, True)
            ' Index 0 is the validation summary, added first in __BuildControlContent1.
            parameterContainer.Controls(0).RenderControl(__w)
            __w.Write(vbCrLf & vbCrLf & "    <fieldset>" & vbCrLf & "        <legend>Account Details</legend>" & vbCrLf & "        <table cellpadding=""0"" cellspacing=""0"" width=""100%"">" & vbCrLf & "            <tr>" & vbCrLf & "                ")
            ' Index 1 is the account grid.
            parameterContainer.Controls(1).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 443, 404, True)
            ' Index 2 is the account number label.
            parameterContainer.Controls(2).RenderControl(__w)
            __w.Write(vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & vbCrLf & "                <tr class=""bg1"">" & vbCrLf & "                    <td class=""bold"">Account Title:" & vbCrLf & "                    </td>" & vbCrLf & "                    <td colspan=""3"">" & vbCrLf & "                        ")
            ' Index 3 is the account title label.
            parameterContainer.Controls(3).RenderControl(__w)
            __w.Write(vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & "                <tr class=""bg2"">" & vbCrLf & "                    <td class=""bold"">Name:" & vbCrLf & "                    </td>" & vbCrLf & "                    <td colspan=""3"">" & vbCrLf & "                        ")
            ' Index 4 is the name label.
            parameterContainer.Controls(4).RenderControl(__w)
            __w.Write(vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & "                <tr class=""bg1"">" & vbCrLf & "                    <td class=""bold"">Account Open Date:" & vbCrLf & "                    </td>" & vbCrLf & "                    <td>" & vbCrLf & "                        ")
            ' Index 5 is the open date label; the ledger number label at index 6 shares its table
            ' row.
            parameterContainer.Controls(5).RenderControl(__w)
            __w.Write(vbCrLf & "                    </td>" & vbCrLf & "                    <td class=""bold"">Ledger Number:" & vbCrLf & "                    </td>" & vbCrLf & "                    <td>" & vbCrLf & "                        ")
            parameterContainer.Controls(6).RenderControl(__w)
            __w.Write(vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & "                <tr class=""bg2"">" & vbCrLf & "                    <td class=""bold"">From Date:" & vbCrLf & "                    </td>" & vbCrLf & "                    <td>" & vbCrLf & "                        ")
            ' Indices 7 and 8 are the from and to date pickers, which share one row.
            parameterContainer.Controls(7).RenderControl(__w)
            __w.Write(vbCrLf & "                    </td>" & vbCrLf & "                    <td class=""bold"">To Date:" & vbCrLf & "                    </td>" & vbCrLf & "                    <td>" & vbCrLf & "                        ")
            parameterContainer.Controls(8).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 847, 280, True)
            ' Index 9 is the export format list and index 10 is the print control.
            parameterContainer.Controls(9).RenderControl(__w)
            __w.Write(vbCrLf & "                    </td>" & vbCrLf & "                    <td>" & vbCrLf & "                        ")
            parameterContainer.Controls(10).RenderControl(__w)
            __w.Write(vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & vbCrLf & "                <tr>" & vbCrLf & "                    <td></td>" & vbCrLf & "                    <td></td>" & vbCrLf & "                    <td></td>" & vbCrLf & "                    <td style=""text-align: right;"">" & vbCrLf & "                        ")
            ' Indices 11 to 13 are the Display, Cancel and Export buttons, placed together in one
            ' right-aligned cell.
            parameterContainer.Controls(11).RenderControl(__w)
            __w.Write(vbCrLf & "                        ")
            parameterContainer.Controls(12).RenderControl(__w)
            __w.Write(vbCrLf & vbCrLf & "                         ")
            parameterContainer.Controls(13).RenderControl(__w)
            __w.Write(vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & "            </table>" & vbCrLf & "        </div>" & vbCrLf & "    </fieldset>" & vbCrLf & vbCrLf & "    <div >" & vbCrLf & "        ")
            ' Index 14 is the ledger grid; the hidden fields at 15 and 16 render after it.
            parameterContainer.Controls(14).RenderControl(__w)
            __w.Write(vbCrLf & "        ")
            parameterContainer.Controls(15).RenderControl(__w)
            __w.Write(vbCrLf & "        ")
            parameterContainer.Controls(16).RenderControl(__w)
            __w.Write(vbCrLf & "       " & vbCrLf & "    </div>" & vbCrLf & "    <div>" & vbCrLf & "        " & vbCrLf & "    </div>" & vbCrLf & vbCrLf)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As shortledger_aspx)
            ' The master page and theme are set here, before PreInit ends, because the framework
            ' rejects changes to them after that point.
            __ctrl.MasterPageFile = "~/HelpDesk.master"
            __ctrl.Title = "Ledger"
            __ctrl.Theme = "bank_theme1"
            ' Culture is set up before any content controls are built.
            Me.InitializeCulture()
            ' Content goes into the master's placeholder with ID CPH_HelpDesk; if the master has
            ' no placeholder with that ID, the page fails when it loads.
            Me.AddContentTemplate("CPH_HelpDesk", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent1)))
            Dim parser As IParserAccessor = __ctrl
            ' The only direct child is a newline literal; on a page with a master page, top-level
            ' content outside the content template is limited to whitespace like this.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' Points the page at the shared resource before the tree is built and before
            ' rendering, since WriteUTF8ResourceString reads from it.
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            ' Registers the listed markup and source files as this page's dependencies.
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' Turns on request validation, so reading form, query string or cookie values throws
            ' when they contain markup-like input.
            Me.Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 186279995
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            ' Passes straight to the base handler, which runs the full page life cycle.
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
