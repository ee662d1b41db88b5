' Shows the paid transactions for one credit-card type and bank as a grid, followed by a total
' row. Page_Load reads the card type and bank from the query string and an optional sale-date
' range from session. It builds one SQL string and runs it through ListDataMember on the
' connection opened at the start. It then fills a TransactionNo column per row with GentCode,
' appends the sum and binds DataGrid1. A failed query shows as a browser alert through
' DisplayAlert, and the heading labels are still set and the connection closed afterwards.
Imports Microsoft.Data.Odbc
Imports SYNClass.ClassWeb
Imports POSMySQL.POSControl.CDBUtil
Imports System.Web.UI.WebControls
Namespace Prepaid
Public Class BankDetail
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region
    Dim pCardType As String
    Dim pBankName As String
    Dim oConn As New OdbcConnection
    Dim oMyConn As New POSMySQL.POSControl.CDBUtil
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        Dim getUsr As New SYNClass.ClassWeb
        oConn = oMyConn.EstablishConnection
        Dim mString As String
        Dim Dtb As DataTable
        Dim C As Integer
        Dim Row As DataRow
        Dim mTotal As Double
        Dim mStrColor As String = GlobalParam.AdminBGColor
        If mStrColor <> "" Then
            ' The colour setting is treated as a hex string whose first character is replaced with
            ' the VB hex prefix, so "#FF0000" becomes "&HFF0000", which CInt reads as 16711680
            ' before FromArgb uses it.
            mStrColor = "&H" & Mid(mStrColor, 2)
            DataGrid1.HeaderStyle.BackColor = System.Drawing.Color.FromArgb(CInt(mStrColor))
        End If

        pCardType = Request.QueryString("CreditCardType")
        pBankName = Request.QueryString("BankName")
        Dim mDateStart As String = Session("txtSelectStart")
        Dim mDateEnd As String = Session("txtSelectEnd")
        Dim pStrOrder As String
        Dim pStrJoin As String

        ' Keeps PayTypeID 2 with TransactionStatusID 2 and matches card type and bank by name,
        ' with quotes and backslashes doubled by EscapeSql; pStrJoin supplies the conditions
        ' linking the four tables.
        pStrOrder = "Select DISTINCT pd.TransactionID,pd.ComputerID,bn.BankName,FORMAT(pd.Amount,2)as Amount " & _
                    "From PayDetail pd,BankName bn,CreditCardType cct,OrderTransaction ot " & _
                    "Where (pd.PayTypeID = 2 And ot.TransactionStatusID = 2) and cct.CreditCardType = '" & EscapeSql(pCardType) & _
                    "' and bn.BankName = '" & EscapeSql(pBankName) & "'"
        pStrJoin = " and pd.TransactionID = ot.TransactionID  and pd.ComputerID = ot.ComputerID and " & _
                   "pd.CreditCardType = cct.CCTypeID and pd.BankName = bn.BankNameID"


        ' Exactly one of these four branches matches, giving no date bound, only an upper bound,
        ' only a lower bound, or both; every filter is ANDed, so putting the dates before the join
        ' conditions changes nothing.
        If mDateStart = "" And mDateEnd = "" Then
            mString = pStrOrder & pStrJoin
        End If
        If mDateStart = "" And mDateEnd <> "" Then
            mString = pStrOrder & "and ot.saledate <=" & FormatDate(CDate(mDateEnd)) & pStrJoin
        End If
        If mDateStart <> "" And mDateEnd = "" Then
            mString = pStrOrder & "and ot.saledate >=" & FormatDate(CDate(mDateStart)) & pStrJoin
        End If
        If mDateStart <> "" And mDateEnd <> "" Then
            mString = pStrOrder & "and ot.saledate >=" & FormatDate(CDate(mDateStart)) & "and ot.saledate <=" & FormatDate(CDate(mDateEnd)) & pStrJoin
        End If
        Try
            Dtb = SYNClass.ClassWeb.ListDataMember(mString, oConn)
            Dtb.Columns.Add(New DataColumn("TransactionNo", Type.GetType("System.String")))

            For C = 0 To Dtb.Rows.Count - 1

                Dtb.Rows(C)("TransactionNo") = SYNClass.ClassWeb.GentCode(Dtb.Rows(C)("TransactionID"), Dtb.Rows(C)("ComputerID"), oConn)
                ' Amount arrives as a string from FORMAT, so it is converted to Double implicitly
                ' when added.
                mTotal += Dtb.Rows(C)("Amount")
            Next
            ' In the summary row only TransactionNo (a blue Thai total label in HTML) and Amount
            ' are set, and the other columns stay empty.
            Row = Dtb.NewRow
            Row.Item("TransactionNo") = "<font color='#0000FF'>รวม</font>"
            Row.Item("Amount") = mTotal
            Dtb.Rows.Add(Row)
            DataGrid1.DataSource = Dtb
            DataGrid1.DataBind()

        Catch ex As Exception
            DisplayAlert(ex.Message.ToString)
        End Try

        lblCard.Text = "ชนิดบัตร " & Server.HtmlEncode(pCardType)
        lblBankName.Text = "ธนาคาร " & Server.HtmlEncode(pBankName)
        oConn.Close()
    End Sub
    ''' <summary>
    ''' Nothing becomes an empty string; otherwise backslashes are doubled first and then single
    ''' quotes, so O'Neil becomes O''Neil inside the quoted literal.
    ''' </summary>
    Private Function EscapeSql(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function
    Sub DisplayAlert(ByVal message As String)
        RegisterClientScriptBlock(Guid.NewGuid().ToString(), _
           "<script language=""JavaScript"">" & GetAlertScript(message) & "</script>")
    End Sub
    Function GetAlertScript(ByVal message As String) As String
        ' Single quotes are backslash-escaped so the message stays inside the JavaScript string
        ' literal.
        Return "alert('" & message.Replace("'", "\'") & "');"
    End Function
End Class
End Namespace
