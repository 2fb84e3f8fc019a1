' Stand-in for the options class of the data access component (AdDataAccessComponent), which can't
' be had here. The Ledger page only constructs it.
Namespace AdDataAccessComponent

    Public Class AdDataAccessOptions
    End Class

End Namespace
