' Stand-in for the help desk web service's client (MelleLio.WsHelpDesk.Proxy): the service can't be
' had here. It holds the members the Ledger page calls and answers them from the accounts and entries
' in HelpDeskData.xml, which is built into the assembly.
Namespace MelleLio.WsHelpDesk.Proxy

    Public Class AuthenticationClient

        ''' <summary>The user's accounts, as table "Account", each with its balance.</summary>
        Public Function GetHdAccountsAndMenus(ByVal userId As Integer, ByVal parentLoginId As Integer) As DataSet
            Dim accounts As DataTable = HelpDeskData.Accounts(Function(account) CInt(account("UserId")) = userId)
            accounts.Columns.Add("Balance", GetType(Decimal))
            For Each account As DataRow In accounts.Rows
                account("Balance") = New ClientClient().GetLedger(CInt(account("OrgElementId")), CInt(account("AccountId")), "0001-01-01", "9999-12-31").Tables(1).Rows(0)("Balance")
            Next
            Dim result As New DataSet()
            result.Tables.Add(accounts)
            Return result
        End Function

        Public Sub Close()
        End Sub

    End Class

    Public Class ClientClient

        Public Function GetAccountDetails(ByVal orgElementId As Integer, ByVal accountId As Integer) As DataSet
            Return HelpDeskData.Account(orgElementId, accountId, "HeadName", "AccountOpenDate", "LedgerNumber", "ClientName")
        End Function

        Public Function GetClientAddress(ByVal orgElementId As Integer, ByVal accountId As Integer) As DataSet
            Return HelpDeskData.Account(orgElementId, accountId, "Address", "TelephoneNumber", "accountStatusCode", "CurrencyCode", "CurrencyDescription")
        End Function

        ''' <summary>
        ''' The account's ledger from fromDate to toDate: table 0 the posted entries after an opening
        ''' balance row, each with the closing balance as "amount Cr" or "amount Dr"; table 1 the
        ''' balance, the entries not yet passed and what may be withdrawn; table 2 the cheques issued
        ''' and not yet cleared, table 3 their total. No tables when a date is missing or not a date,
        ''' or fromDate is after toDate.
        ''' </summary>
        Public Function GetLedger(ByVal orgElementId As Integer, ByVal accountId As Integer, ByVal fromDate As String, ByVal toDate As String) As DataSet
            Dim ledger As New DataSet()
            Dim first, last As Date
            If Not Date.TryParse(fromDate, first) OrElse Not Date.TryParse(toDate, last) OrElse first > last Then
                Return ledger
            End If
            Dim entries As DataTable = ledger.Tables.Add("Ledger")
            entries.Columns.Add("Tr Date", GetType(Date))
            entries.Columns.Add("Narration")
            entries.Columns.Add("Deposit", GetType(Decimal))
            entries.Columns.Add("Withdrawal", GetType(Decimal))
            entries.Columns.Add("Closing Balance")
            entries.Columns.Add("Cheque No")
            entries.Columns.Add("Cheque Date", GetType(Date))
            Dim summary As DataTable = ledger.Tables.Add("Balance")
            summary.Columns.Add("Balance", GetType(Decimal))
            summary.Columns.Add("UnPassedDb", GetType(Decimal))
            summary.Columns.Add("UnPassedCr", GetType(Decimal))
            summary.Columns.Add("WithdrawableAmount", GetType(Decimal))
            Dim cheques As DataTable = ledger.Tables.Add("Uncleared")
            cheques.Columns.Add("Cheque No")
            cheques.Columns.Add("Amount", GetType(Decimal))
            ledger.Tables.Add("UnclearedTotal").Columns.Add("UnclearedOutAmt", GetType(Decimal))
            Dim openingRow As DataRow = entries.Rows.Add(first.Date, "Opening Balance")
            Dim opening, balance, unPassedDb, unPassedCr, unclearedOut As Decimal
            ' The entries stand in date order, so balance is the closing balance of each one.
            For Each entry As DataRow In HelpDeskData.Entries.Rows
                If CInt(entry("AccountId")) <> accountId Then Continue For
                Dim amount As Decimal = Decimal.Parse(entry("Amount"), Globalization.CultureInfo.InvariantCulture)
                Dim day As Date = Date.Parse(entry("TrDate"), Globalization.CultureInfo.InvariantCulture)
                Select Case entry("Status").ToString()
                    Case "U"
                        If amount < 0 Then unPassedDb -= amount Else unPassedCr += amount
                    Case "C"
                        unclearedOut -= amount
                        cheques.Rows.Add(entry("ChequeNo"), -amount)
                    Case Else
                        balance += amount
                        If day < first.Date Then
                            opening = balance
                        ElseIf day <= last.Date Then
                            entries.Rows.Add(day, entry("Narration"), If(amount > 0, CObj(amount), DBNull.Value), If(amount < 0, CObj(-amount), DBNull.Value), CrDr(balance), entry("ChequeNo"), If(IsDBNull(entry("ChequeDate")), DBNull.Value, CObj(Date.Parse(entry("ChequeDate"), Globalization.CultureInfo.InvariantCulture))))
                        End If
                End Select
            Next
            openingRow("Closing Balance") = CrDr(opening)
            summary.Rows.Add(balance, unPassedDb, unPassedCr, balance - unPassedDb - unclearedOut)
            ledger.Tables(3).Rows.Add(unclearedOut)
            Return ledger
        End Function

        Public Sub Close()
        End Sub

        Private Shared Function CrDr(ByVal amount As Decimal) As String
            Return Math.Abs(amount).ToString("0.00", Globalization.CultureInfo.InvariantCulture) & If(amount < 0, " Dr", " Cr")
        End Function

    End Class

    ''' <summary>The accounts and entries of HelpDeskData.xml.</summary>
    Friend Module HelpDeskData

        Private ReadOnly Data As DataSet = Load()

        Friend ReadOnly Property Entries() As DataTable
            Get
                Return Data.Tables("Entry")
            End Get
        End Property

        ''' <summary>A copy of the accounts that match.</summary>
        Friend Function Accounts(ByVal match As Func(Of DataRow, Boolean)) As DataTable
            Dim result As DataTable = Data.Tables("Account").Clone()
            For Each account As DataRow In Data.Tables("Account").Rows
                If match(account) Then result.ImportRow(account)
            Next
            Return result
        End Function

        ''' <summary>The given columns of the account, in table 0; no row when it isn't there.</summary>
        Friend Function Account(ByVal orgElementId As Integer, ByVal accountId As Integer, ByVal ParamArray columns() As String) As DataSet
            Dim result As New DataSet()
            result.Tables.Add(New DataView(Accounts(Function(row) CInt(row("OrgElementId")) = orgElementId AndAlso CInt(row("AccountId")) = accountId)).ToTable(False, columns))
            Return result
        End Function

        Private Function Load() As DataSet
            Dim result As New DataSet()
            Using stream As IO.Stream = GetType(HelpDeskData).Assembly.GetManifestResourceStream("HelpDeskData.xml")
                result.ReadXml(stream)
            End Using
            result.Tables("Account").Columns.Add("ClientName", GetType(String), "CustomerName")
            Return result
        End Function

    End Module

End Namespace
