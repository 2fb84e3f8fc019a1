Imports System.Data
Imports System.Web
Imports Pelravia.Bank.SessionHelper
Imports Pelravia.UserControls
Imports Pelravia.UserControls.PELRAVIAControls
Imports Pelravia.Framework
Imports Pelravia.AppReporting
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.ReportSource
Imports System.Collections.Generic
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Drawing
Imports CrystalDecisions.Web
Imports CrystalDecisions.Shared
Imports System.Threading.Thread

''' <summary>
''' Code-behind for a page where the user picks one of their accounts from a radio-button grid,
''' views its ledger for a date range, and can export that ledger as a Crystal report. The selected
''' account's ids are copied into hidden fields and ViewState, and the later service calls, grid
''' binding and report setup all read them from there.
''' </summary>
Public Class ShortLedger
    Inherits System.Web.UI.Page

    Protected WithEvents vldSummary As System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents uxaccountdetailsGV As System.Web.UI.WebControls.GridView
    Protected WithEvents uxAccountNumberlbl As System.Web.UI.WebControls.Label
    Protected WithEvents uxAccountTitle As System.Web.UI.WebControls.Label

    Protected WithEvents uxNameShortLedger As System.Web.UI.WebControls.Label
    Protected WithEvents uxAccountOpenDate As System.Web.UI.WebControls.Label
    Protected WithEvents uxLedgerNumber As System.Web.UI.WebControls.Label

    ''' <summary>
    ''' Date-picker controls whose Text values are passed unchanged to the ledger service and to the
    ''' report's FromDt and ToDt parameters.
    ''' </summary>
    Protected WithEvents uxFromDate As ASP.usercontrols_tssipldatepicker_ascx
    Protected WithEvents uxToDate As ASP.usercontrols_tssipldatepicker_ascx
    ''' <summary>
    ''' Its SelectedValue holds a Crystal ExportFormatType number; the PDF and Excel values make the
    ''' export button appear, and the value is passed on to the viewer page's format argument.
    ''' </summary>
    Protected WithEvents uxStatementExportFormat As System.Web.UI.WebControls.DropDownList
    Protected WithEvents Ui_Print1 As ASP.usercontrols_ui_print_ascx
    Protected WithEvents uxSubmit As System.Web.UI.WebControls.Button
    Protected WithEvents uxCancel As System.Web.UI.WebControls.Button
    Protected WithEvents uxExport As System.Web.UI.WebControls.Button
    Protected WithEvents uxShortLedgerGrid As System.Web.UI.WebControls.GridView
    ''' <summary>
    ''' Set by checked_changed from the checked grid row and read by LoadAccountDetails,
    ''' uxSubmit_Click and AccountStatementReport, so it must be filled before any of them runs.
    ''' </summary>
    Protected WithEvents uxAccountIdHidden As System.Web.UI.WebControls.HiddenField
    Protected WithEvents uxOrgElementIdHidden As System.Web.UI.WebControls.HiddenField

#Region "Page Events"

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            ' The account grid is bound only on the first request; on postbacks its rows and radio
            ' states come back from ViewState, which keeps the user's selection.
            If Not IsPostBack Then
                BindAccountGrid()
            End If
            ' Server-side caching only, and the response is kept out of the browser history, so a
            ' statement page is not shown again from the client cache.
            Response.Cache.SetCacheability(HttpCacheability.Server)
            Response.Cache.SetAllowResponseInBrowserHistory(False)
            ' Runs on every request, including postbacks, before any click handler. Because
            ' LoadAccountDetails clears the ledger grid and hides the export button, a submit or
            ' paging handler must run after this to show results again.
            Me.checked_changed()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

#End Region

#Region "GridEvents"

    ''' <summary>
    ''' Fills the header labels for the selected account from the service, then finds its display
    ''' number in the session account list, and resets the ledger grid and export button. Errors are
    ''' rethrown to the caller, which shows the message.
    ''' </summary>
    Private Sub LoadAccountDetails()
        Try

            Dim dsAccount As DataSet
            Dim proxyClient As New MelleLio.WsHelpDesk.Proxy.ClientClient
            dsAccount = proxyClient.GetAccountDetails(CInt(uxOrgElementIdHidden.Value), uxAccountIdHidden.Value)
            proxyClient.Close()
            ' With no row returned, the title, open date, ledger number and name labels keep their
            ' previous values.
            If dsAccount.Tables(0).Rows.Count > 0 Then
                Dim dr As DataRow = dsAccount.Tables(0).Rows(0)

                uxAccountTitle.Text = dr("HeadName").ToString()
                ' A DBNull date gives an empty string here, so the CDate conversion only runs when
                ' a value is present.
                If String.IsNullOrEmpty(dr("AccountOpenDate").ToString()) = False Then

                    uxAccountOpenDate.Text = CDate(dr("AccountOpenDate")).ToString("dd-MMM-yyyy")
                End If
                If String.IsNullOrEmpty(dr("LedgerNumber").ToString()) = False Then
                    uxLedgerNumber.Text = dr("LedgerNumber").ToString()
                End If

                uxNameShortLedger.Text = dr("ClientName").ToString()
            End If
            ' Requires the session to hold the account list under this key with an "account"
            ' table; the loop stops at the first row whose id matches the hidden field.
            Dim dsDetails As DataSet = Session("HelpDesk_AccountList")
            For Each drAccount As DataRow In dsDetails.Tables("account").Rows

                If CInt(drAccount("accountid")) = uxAccountIdHidden.Value Then

                    uxAccountNumberlbl.Text = drAccount("AccountNumberWithHead")

                    Exit For
                End If


            Next

            uxShortLedgerGrid.DataSource = Nothing

            uxShortLedgerGrid.DataBind()
            uxExport.Visible = False
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "grid"
    ''' <summary>
    ''' Copies whatever the ledger grid was bound to into the print control, so printing always
    ''' matches the grid, including the empty state after a reset.
    ''' </summary>
    Protected Sub uxShortLedgerGrid_DataBound(ByVal sender As Object, ByVal e As System.EventArgs) Handles uxShortLedgerGrid.DataBound
        Ui_Print1.DataSource = uxShortLedgerGrid.DataSource
        Ui_Print1.DataBind()
    End Sub
#End Region

#Region "Commom Events Of Submit and Cancel"

    ''' <summary>
    ''' Loads the ledger for the selected account and date range, stores it for export and paging,
    ''' and shows the export button only for a PDF or Excel choice.
    ''' </summary>
    Protected Sub uxSubmit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxSubmit.Click


        Dim shortledgProxy As New MelleLio.WsHelpDesk.Proxy.ClientClient
        Dim dsLedger As DataSet
        Try
            uxShortLedgerGrid.DataSource = Nothing
            uxShortLedgerGrid.DataBind()

            Dim ds As DataSet = DirectCast(Session("HelpDesk_AccountList"), DataSet)

            ' Filters the session account list down to the selected account and keeps that table
            ' in ViewState, because the report later reads BranchName, CustomerName, HeadName and
            ' FullAccountNumber from its first row.
            Dim dv As New DataView(ds.Tables("Account"), String.Format("AccountID={0}", Me.ViewState("AccountId")), "", DataViewRowState.CurrentRows)
            Dim dt As DataTable = dv.ToTable()
            Me.ViewState("dtAccDetails") = dt
            dsLedger = shortledgProxy.GetLedger(CInt(uxOrgElementIdHidden.Value), CInt(uxAccountIdHidden.Value), uxFromDate.Text, uxToDate.Text)
            shortledgProxy.Close()

            ' Only a result with no tables at all counts as "no record"; a first table with zero
            ' rows is still bound and shows an empty grid.
            If (dsLedger.Tables.Count.Equals(0)) = False Then
                Me.ViewState("Ledger") = dsLedger
                Select Case uxStatementExportFormat.SelectedValue
                    Case ExportFormatType.PortableDocFormat
                        uxExport.Text = "Save as PDF"
                        uxExport.Visible = True
                    Case ExportFormatType.Excel
                        uxExport.Text = "Save as Excel"
                        uxExport.Visible = True
                    Case Else
                        uxExport.Visible = False
                End Select

                uxShortLedgerGrid.DataSource = dsLedger.Tables(0)
                uxShortLedgerGrid.DataBind()
            Else
                MessageBox.Show("Record does not exists.")
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Exports only after a successful submit has stored a ledger, using that stored ledger
    ''' together with the current dates and format choice.
    ''' </summary>
    Protected Sub uxExport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxExport.Click
        If Me.ViewState("Ledger") IsNot Nothing Then
            AccountStatementReport(DirectCast(ViewState("dtAccDetails"), DataTable), DirectCast(ViewState("Ledger"), DataSet), CInt(uxStatementExportFormat.SelectedValue), "Export")
        End If
    End Sub


    Private Sub clearall()
    End Sub
#End Region

#Region "Grid Account Number with check boxes"

    ''' <summary>
    ''' Rebinding the account grid checks the first row's radio button again, so changing page
    ''' selects the first account of the new page and reloads its details.
    ''' </summary>
    Protected Sub uxaccountdetailsGV_Pageindexchanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs)
        uxaccountdetailsGV.PageIndex = e.NewPageIndex
        BindAccountGrid()
        Me.checked_changed()
    End Sub

    ''' <summary>
    ''' Needs at least one account row: the first row's radio button is checked so that
    ''' checked_changed always has a selection after a fresh bind, and an empty table makes Rows(0)
    ''' throw.
    ''' </summary>
    Sub BindAccountGrid()
        Dim proxyAuth As New MelleLio.WsHelpDesk.Proxy.AuthenticationClient
        Dim ds As DataSet = proxyAuth.GetHdAccountsAndMenus(Pelravia.Bank.SessionHelper.User.UserId, CInt(Session("ParentLoginId")))
        proxyAuth.Close()
        uxaccountdetailsGV.DataSource = ds.Tables("Account")
        uxaccountdetailsGV.DataBind()
        Dim rdoButton As RadioButton = CType(uxaccountdetailsGV.Rows(0).Cells(0).FindControl("uxselectrdo"), RadioButton)
        rdoButton.Checked = True
    End Sub

    ''' <summary>
    ''' Rebinds from the ledger DataSet kept in ViewState, because the Page_Load pass has already
    ''' cleared the grid's data source on this postback.
    ''' </summary>
    Protected Sub uxShortLedgerGrid_PageIndexChanging(ByVal sender As Object, ByVal e As GridViewPageEventArgs) Handles uxShortLedgerGrid.PageIndexChanging
        uxShortLedgerGrid.PageIndex = e.NewPageIndex
        uxShortLedgerGrid.DataSource = ViewState("Ledger")
        uxShortLedgerGrid.DataBind()
        uxExport.Visible = uxStatementExportFormat.SelectedValue = ExportFormatType.Excel Or uxStatementExportFormat.SelectedValue = ExportFormatType.PortableDocFormat
    End Sub

    ''' <summary>
    ''' Scans every account row and, for each checked radio button, copies its account and org
    ''' element ids into the page-level hidden fields and ViewState and reloads the header. With
    ''' more than one checked row, the last one wins.
    ''' </summary>
    Public Sub checked_changed()
        clearall()
        Dim accountIdField As HiddenField
        Dim i As Integer
        Dim rdoButton As RadioButton
        Dim orgElementIdField As HiddenField
        For i = 0 To uxaccountdetailsGV.Rows.Count - 1
            rdoButton = CType(uxaccountdetailsGV.Rows(i).Cells(0).FindControl("uxselectrdo"), RadioButton)
            accountIdField = CType(uxaccountdetailsGV.Rows(i).Cells(0).FindControl("hidgridaccountId"), HiddenField)
            orgElementIdField = CType(uxaccountdetailsGV.Rows(i).Cells(0).FindControl("uxOrgElementIdHidden"), HiddenField)
            If rdoButton.Checked Then

                uxAccountIdHidden.Value = accountIdField.Value
                uxOrgElementIdHidden.Value = orgElementIdField.Value
                ViewState("AccountId") = accountIdField.Value


                LoadAccountDetails()
            End If
        Next
    End Sub
#End Region

#Region " Crystal Reports"
    ''' <summary>
    ''' Fills the shared report attributes with the data set, the .rpt path and all parameters, then
    ''' redirects to the viewer page with the export format and option in the query string.
    ''' </summary>
    Private Sub AccountStatementReport(ByVal dtAccDetails As DataTable, ByVal dataSourceLedgerReport As DataSet, ByVal exportFormat As Integer, Optional ByVal exportOption As String = "")
        Dim dsAddress As DataSet
        Dim openingBalance As String
        Dim closingBalance As String

        With Pelravia.Bank.SessionHelper.ReportAttributes
            Try
                Dim proxyClient As New MelleLio.WsHelpDesk.Proxy.ClientClient

                dsAddress = proxyClient.GetClientAddress(CInt(uxOrgElementIdHidden.Value), Me.ViewState("AccountId"))
                proxyClient.Close()

                .ReportParameter.Clear()
                .ReportSource = New ReportDocument()
                .ReportId = Request("reportid")
                .ReportTitle = "Ledger Report"
                ' Expects dtAccDetails to hold at least one row, as stored by uxSubmit_Click for
                ' the current account.
                .ReportBranchName = dtAccDetails.Rows(0)("BranchName")
                .DataSet = dataSourceLedgerReport

                .ReportPath = .App_Path & "ShortLedgerV1.rpt"

                .ReportParameter.Add("FromDt", uxFromDate.Text)
                .ReportParameter.Add("ToDt", uxToDate.Text)
                .ReportParameter.Add("@Name", dtAccDetails.Rows(0)("CustomerName"))
                .ReportParameter.Add("@Head", dtAccDetails.Rows(0)("HeadName"))
                .ReportParameter.Add("@AccNo", dtAccDetails.Rows(0)("FullAccountNumber"))
                .ReportParameter.Add("IsLoanStatement", False)

                ' The ledger data set must carry a summary row in table 1 and an uncleared-amount
                ' row in table 3; missing tables or rows throw and the message is shown.
                .ReportParameter.Add("ClosingBalance", dataSourceLedgerReport.Tables(1).Rows(0)("Balance"))
                .ReportParameter.Add("UnathorizeDebit", dataSourceLedgerReport.Tables(1).Rows(0)("UnPassedDb"))
                .ReportParameter.Add("UnauthorizeCredit", dataSourceLedgerReport.Tables(1).Rows(0)("UnPassedCr"))
                .ReportParameter.Add("AvailableBalance", dataSourceLedgerReport.Tables(1).Rows(0)("WithdrawableAmount"))

                .ReportParameter.Add("UnclearedAmount", dataSourceLedgerReport.Tables(3).Rows(0)("UnclearedOutAmt"))

                ' When the address lookup returns a row, each of its five fields is added, with an
                ' empty string for a blank value; when it returns no row, none of these parameters
                ' are added.
                If Not dsAddress Is Nothing Then
                    If dsAddress.Tables(0).Rows.Count > 0 Then
                        If Not String.IsNullOrEmpty(dsAddress.Tables(0).Rows(0)("Address").ToString()) Then
                            .ReportParameter.Add("@Address", dsAddress.Tables(0).Rows(0)("Address").ToString())
                        Else
                            .ReportParameter.Add("@Address", String.Empty)
                        End If
                        If Not String.IsNullOrEmpty(dsAddress.Tables(0).Rows(0)("TelephoneNumber").ToString()) Then
                            .ReportParameter.Add("@telno", dsAddress.Tables(0).Rows(0)("TelephoneNumber").ToString())
                        Else
                            .ReportParameter.Add("@telno", String.Empty)
                        End If
                        If Not String.IsNullOrEmpty(dsAddress.Tables(0).Rows(0)("accountStatusCode").ToString()) Then
                            .ReportParameter.Add("AccountStatus", dsAddress.Tables(0).Rows(0)("accountStatusCode").ToString())
                        Else
                            .ReportParameter.Add("AccountStatus", String.Empty)

                        End If
                        If Not String.IsNullOrEmpty(dsAddress.Tables(0).Rows(0)("CurrencyCode").ToString()) Then
                            .ReportParameter.Add("CurrCode", dsAddress.Tables(0).Rows(0)("CurrencyCode").ToString())
                        Else
                            .ReportParameter.Add("CurrCode", String.Empty)

                        End If

                        If Not String.IsNullOrEmpty(dsAddress.Tables(0).Rows(0)("CurrencyDescription").ToString()) Then
                            .ReportParameter.Add("CurrDesc", dsAddress.Tables(0).Rows(0)("CurrencyDescription").ToString())
                        Else
                            .ReportParameter.Add("CurrDesc", String.Empty)

                        End If
                    End If
                End If

                ' The opening balance comes from the "Closing Balance" column of the first ledger
                ' row, as "amount Cr" or "amount Dr". For example "1234.5 Dr" splits into "1234.5"
                ' and "Dr", and FormatNumber gives "1,234.50 Dr" under a culture with comma
                ' grouping. A blank value falls back to zero marked Cr.
                If dataSourceLedgerReport.Tables(0).Rows(0)("Closing Balance").ToString() <> "" Then
                    Dim openingBalanceText As String = dataSourceLedgerReport.Tables(0).Rows(0)("Closing Balance").ToString()

                    Dim openingBalanceParts() As String = openingBalanceText.Split(" ")
                    Dim amount As String = openingBalanceParts(0)
                    Dim creditOrDebit As String = openingBalanceParts(1)
                    openingBalance = FormatNumber(amount) + " " + creditOrDebit

                Else
                    openingBalance = FormatNumber("0.00") + " Cr"

                End If


                ' Same parsing as the opening balance, but applied to the last ledger row, so it
                ' needs the first table to have at least one row.
                If dataSourceLedgerReport.Tables(0).Rows(dataSourceLedgerReport.Tables(0).Rows.Count - 1)("Closing Balance").ToString() <> "" Then
                    Dim closingBalanceText As String = dataSourceLedgerReport.Tables(0).Rows(dataSourceLedgerReport.Tables(0).Rows.Count - 1)("Closing Balance").ToString()
                    Dim closingBalanceParts() As String = closingBalanceText.Split(" ")
                    Dim amount As String = closingBalanceParts(0)
                    Dim creditOrDebit As String = closingBalanceParts(1)
                    closingBalance = FormatNumber(amount) + " " + creditOrDebit

                Else
                    closingBalance = FormatNumber("0.00") + " Cr"

                End If


                .ReportParameter.Add("OpeningBal", openingBalance)
                .ReportParameter.Add("ClosingBal", closingBalance)


                Response.Redirect(String.Format("CrystalViewer.aspx?format={0}&exportOption={1}", exportFormat.ToString(), exportOption))

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End With
    End Sub

#End Region
    ''' <summary>
    ''' Puts the form back to its default state: a ten-day range ending today, the first export
    ''' format, and no export button. The grids and stored ledger are left as they are.
    ''' </summary>
    Protected Sub uxCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles uxCancel.Click
        clearall()
        uxExport.Visible = False
        uxFromDate.Text = CStr(Now.Date.AddDays(-10))
        uxToDate.Text = CStr(Now.Date)
        uxStatementExportFormat.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The row editing event is used as a show/hide toggle for a row's balance, and EditIndex is
    ''' never changed, so the row stays out of edit mode. For example, a hidden balance of "-250.5"
    ''' shows as "250.50 Dr ". Only values above zero get Cr, so zero shows as Dr.
    ''' </summary>
    Private Sub uxaccountdetailsGV_RowEditing(sender As Object, e As System.Web.UI.WebControls.GridViewEditEventArgs) Handles uxaccountdetailsGV.RowEditing
        If CType(uxaccountdetailsGV.Rows(e.NewEditIndex).FindControl("uxShowBalance"), LinkButton).Text = "Show Balance" Then
            Dim decimalValue = CType(uxaccountdetailsGV.Rows(e.NewEditIndex).FindControl("hdBalance"), HiddenField).Value
            CType(uxaccountdetailsGV.Rows(e.NewEditIndex).FindControl("uxShowBalance"), LinkButton).Text = Math.Abs(CDec(decimalValue)).ToString("F2") + IIf(decimalValue > 0, " Cr ", " Dr ")
            CType(uxaccountdetailsGV.Rows(e.NewEditIndex).FindControl("uxShowBalance"), LinkButton).ForeColor = Color.Navy
            CType(uxaccountdetailsGV.Rows(e.NewEditIndex).FindControl("uxHideBalance"), LinkButton).Visible = True
        Else
            ' The hide link was clicked, so the text goes back to the prompt and the hide link is
            ' hidden again.
            CType(uxaccountdetailsGV.Rows(e.NewEditIndex).FindControl("uxHideBalance"), LinkButton).Visible = False
            CType(uxaccountdetailsGV.Rows(e.NewEditIndex).FindControl("uxShowBalance"), LinkButton).Text = "Show Balance"
        End If
    End Sub

End Class
