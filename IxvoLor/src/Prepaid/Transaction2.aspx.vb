' Shows one prepaid transaction's items and payments in a grid, reading TransactionID and
' ComputerID from the query string. Page_Load opens the shared ODBC connection through CDBUtil,
' tints the grid header from the admin colour and calls myBindData. myBindData queries item and
' payment rows and appends a summary row after the items for each of the two totals and for each
' payment type. It binds the result and then closes the connection, so the connection must be
' opened before every call. Errors surface as a browser alert through DisplayAlert and
' GetAlertScript.
Imports Microsoft.Data.Odbc
Imports System.Web.HttpServerUtility

Namespace Prepaid
Public Class Transaction2
    Inherits System.Web.UI.Page
    Protected WithEvents DataGrid1 As System.Web.UI.WebControls.DataGrid

    'REGION "Web Form Designer Generated Code"

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

    'END region

    Dim oConn As New OdbcConnection
    Dim oMyConn As New POSMySQL.POSControl.CDBUtil()

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        oConn = oMyConn.EstablishConnection()
        Dim sStr As String = GlobalParam.AdminBGColor
        If sStr <> "" Then
            ' Turns a "#RRGGBB" style value into a VB hex literal so CInt reads it as hexadecimal,
            ' e.g. "#336699" becomes "&H336699".
            sStr = "&H" & Mid(sStr, 2)
            DataGrid1.HeaderStyle.BackColor = System.Drawing.Color.FromArgb(CInt(sStr))
        End If
        myBindData()

    End Sub
    Public Sub myBindData()
        Dim DT1, DT2 As DataTable
        Dim oClsWe As New SYNClass.ClassWeb
        Dim i As Integer
        Dim dTRow As DataRow
        Dim sSql1, sSql2, SS1, SS2 As String

        Dim TotalSR, TotalRP As Double

        Dim lTransID, lCompID As Long
        ' A missing or non-numeric parameter leaves the ID at 0, so the queries then filter on 0.
        Long.TryParse(Request.QueryString("TransactionID"), lTransID)
        Long.TryParse(Request.QueryString("ComputerID"), lCompID)

        sSql1 = "select DISTINCT pd.ProductName,FORMAT(ot.SalePrice,2) as SalePrice, FORMAT(od.Amount,0) as Amount,TotalRetailPrice" & _
        " from orderdetail od,OrderDiscountDetail ot,Products pd,PayDetail pt" & _
        " where od.productsettype <> -1 and (od.transactionid = " & lTransID & " And od.ComputerID = " & lCompID & ")" & _
        " and od.TransactionID = ot.TransactionID and od.ComputerID = ot.ComputerID" & _
        " and od.ProductID = pd.ProductID and  od.TransactionID = pt.TransactionID and od.ComputerID = pt.ComputerID" & _
        " and od.orderdetailid = ot.orderdetailid"


        sSql2 = "select DISTINCT py.PayType,FORMAT(pt.Amount,2)as Amount from PayDetail pt,PayType py  where(pt.transactionid = " & lTransID & " And pt.ComputerID = " & lCompID & ")" & _
                    " and pt.PayTypeID = py.TypeID"

        Try
            DT1 = SYNClass.ClassWeb.ListDataMember(sSql1, oConn)
            DT2 = SYNClass.ClassWeb.ListDataMember(sSql2, oConn)
            Label1.Text = SYNClass.ClassWeb.GentCode(Request.QueryString("TransactionID"), Request.QueryString("ComputerID"), oConn)

            ' Totals are summed from the queried rows before any summary rows are appended, so the
            ' added rows never count toward themselves.
            For i = 0 To DT1.Rows.Count - 1
                TotalSR += DT1.Rows(i)("SalePrice")
                TotalRP += DT1.Rows(i)("TotalRetailPrice")
            Next i

            dTRow = DT1.NewRow
            dTRow("ProductName") = "<font color='#FF0000'>ราคาจ่าย</font>"
            ' "C" formats with the current culture's currency symbol; the summary rows fill only
            ' ProductName and SalePrice.
            dTRow("SalePrice") = TotalSR.ToString("C")
            DT1.Rows.Add(dTRow)

            dTRow = DT1.NewRow
            dTRow("ProductName") = "<font color='#FF0000'>ราคาจริง</font>"
            dTRow("SalePrice") = TotalRP.ToString("C")
            DT1.Rows.Add(dTRow)

            ' Each payment type becomes its own blue row under the two red total rows, reusing the
            ' item table's columns.
            For i = 0 To DT2.Rows.Count - 1
                dTRow = DT1.NewRow
                dTRow("ProductName") = "<font color='#3300FF'>จ่ายด้วย " & DT2.Rows(i)("PayType") & "</font>"
                dTRow("SalePrice") = "<font color='#3300FF'>" & DT2.Rows(i)("Amount") & "</font>"
                DT1.Rows.Add(dTRow)

            Next i
            DataGrid1.DataSource = DT1
            DataGrid1.DataBind()
        Catch ex As Exception
            DisplayAlert(ex.Message.ToString)
        End Try
        ' Runs after success and after a caught error alike, since the Catch does not rethrow.
        oConn.Close()
    End Sub
    Public Sub DisplayAlert(ByVal message As String)
        ' A fresh GUID key lets several alerts register on one request without replacing each
        ' other.
        RegisterClientScriptBlock(System.Guid.NewGuid.ToString(), "<script language=""JavaScript"">" & GetAlertScript(message) & "</script>")
    End Sub
    Public Function GetAlertScript(ByVal message As String) As String

        ' Escaping single quotes keeps the message inside the single-quoted JavaScript string
        ' literal.
        Return "alert('" + message.Replace("'", "\'") + "');"
    End Function
    ''' <summary>
    ''' Paging sets the new index and then re-runs both queries, because the table is rebuilt on
    ''' every bind.
    ''' </summary>
    Public Sub pageDataBind(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs)
        DataGrid1.CurrentPageIndex = e.NewPageIndex
        myBindData()
    End Sub
End Class
End Namespace
