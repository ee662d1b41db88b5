Namespace SYNClass
''' <summary>
''' Helpers the report pages share: running a query into a table, SQL date literals, receipt and
''' document numbers, and pop-up links.
''' </summary>
Public Class ClassWeb

    ''' <summary>
    ''' Runs the query and returns its rows. The adapter opens a closed connection for the query and
    ''' closes it again, so the pages may pass a connection they have already closed.
    ''' </summary>
    Public Shared Function ListDataMember(ByVal pStrSQL As String, ByVal pConn As OdbcConnection) As DataTable
        Dim dt As New DataTable
        Dim da As New OdbcDataAdapter(pStrSQL, pConn)
        da.Fill(dt)
        Return dt
    End Function

    ''' <summary>
    ''' A complete SQL date literal, quotes included, for appending straight after a comparison:
    ''' 1 Apr 2024 gives '2024-04-01'.
    ''' </summary>
    Public Shared Function FormatDate(ByVal pDate As Date) As String
        Return "'" & pDate.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture) & "'"
    End Function

    ''' <summary>
    ''' A document number: the header, the last two digits of the year, the two-digit month, a
    ''' slash and the number in five digits. ("RC", 2567, 4, 12) gives RC6704/00012.
    ''' </summary>
    Public Shared Function GetReceiptHeader(ByVal pHeader As Object, ByVal pYear As Object, ByVal pMonth As Object, ByVal pNumber As Object) As String
        Return CStr(pHeader) & Right(CStr(pYear), 2) & Format(CInt(pMonth), "00") & "/" & Format(CLng(pNumber), "00000")
    End Function

    ''' <summary>
    ''' The receipt number of a sale: the receipt header, year, month and number that the sale's
    ''' OrderTransaction row holds, written as GetReceiptHeader writes a document number. A sale
    ''' that is not found gives "".
    ''' </summary>
    Public Shared Function GentCode(ByVal pTransactionID As Object, ByVal pComputerID As Object, ByVal pConn As OdbcConnection) As String
        Dim dt As New DataTable
        Dim cmd As New OdbcCommand("Select ReceiptHeader, ReceiptYear, ReceiptMonth, ReceiptNumber From OrderTransaction Where TransactionID = ? and ComputerID = ?", pConn)
        cmd.Parameters.AddWithValue("@TransactionID", pTransactionID)
        cmd.Parameters.AddWithValue("@ComputerID", pComputerID)
        Dim da As New OdbcDataAdapter(cmd)
        da.Fill(dt)
        If dt.Rows.Count = 0 Then
            Return ""
        End If
        Return GetReceiptHeader(dt.Rows(0)("ReceiptHeader"), dt.Rows(0)("ReceiptYear"), dt.Rows(0)("ReceiptMonth"), dt.Rows(0)("ReceiptNumber"))
    End Function

    ''' <summary>
    ''' A link showing pText that opens pUrl in a new pop-up window of the given size.
    ''' </summary>
    Public Function getAHrefPopUp(ByVal pText As String, ByVal pUrl As String, ByVal pWidth As Integer, ByVal pHeight As Integer) As String
        Return "<a href=""#"" onclick=""window.open('" & pUrl & "','popup','scrollbars=yes,resizable=yes,width=" & pWidth & ",height=" & pHeight & "');return false;"">" & pText & "</a>"
    End Function

End Class
End Namespace
