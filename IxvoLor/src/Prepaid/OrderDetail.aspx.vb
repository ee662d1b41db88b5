Imports Microsoft.Data.Odbc
Imports POSMySQL.POSControl.CDBUtil
Imports System.Web.UI
Imports System.Web.UI.WebControls
Namespace Prepaid
''' <summary>
''' Receipt pop-up opened from the card page with TransactionID and ComputerID in the query string.
''' </summary>
Public Class OrderDetail11
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents DataGrid1 As System.Web.UI.WebControls.DataGrid
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Dim oConn As New OdbcConnection
    Dim oMyConn As New POSMySQL.POSControl.CDBUtil
    Dim mDateStart As New System.DateTime
    Dim mDateEnd As New System.DateTime
    Dim mStrDateStart As String
    Dim mStrDateEnd As String
    Dim dt1 As DataTable
    Dim runningSum As Single = 0
    Dim mTotal As Integer
#Region " PageDataGrid "

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        oConn = oMyConn.EstablishConnection
        Dim rcol As String
        rcol = GlobalParam.AdminBGColor

        If rcol <> "" Then
            rcol = "&H" & Mid(rcol, 2)
            ' Header and footer get the same hex colour. The header converts explicitly and the
            ' footer relies on implicit conversion.
            DataGrid1.HeaderStyle.BackColor = System.Drawing.Color.FromArgb(CInt(rcol))
            DataGrid1.FooterStyle.BackColor = System.Drawing.Color.FromArgb(rcol)
        End If
        myBindData()
    End Sub

    Private Sub Page_Unload(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Unload
        If Not oConn Is Nothing Then oConn.Dispose()
    End Sub

    Public Sub myBindData()

        Dim mStrSQL As String
        Dim oData As DataTable
        Dim objClass As New SYNClass.ClassWeb
        Dim pTrans, pwdid As String

        pTrans = Request.QueryString("TransactionID")
        pwdid = Request.QueryString("ComputerID")
        ' A missing or non-numeric parameter becomes "0" before it is placed in the SQL.
        pTrans = CStr(Val(pTrans))
        pwdid = CStr(Val(pwdid))
    
        Label1.Text = "Receipt No: " & objClass.GentCode(pTrans, pwdid, oConn)
        ' The first SELECT lists item lines with their discount detail. The second adds the
        ' bill-level other discount, negated so it reduces the total, with amount '0' so it adds
        ' nothing to the quantity. DISTINCT in the second SELECT keeps the discount to one row even
        ' though every qualifying order line produces it.
        mStrSQL = "select DISTINCT od.OrderDetailID, pd.productname, FORMAT(od.amount,0) as amount, FORMAT(odis.SalePrice,2)as  SalePrice, DATE_FORMAT(ph.HistoryDateTime,'%d %b %Y')as HistoryDateTime" & _
    " from orderdetail od, prepaidcardhistory ph,products pd,orderdiscountdetail odis where od.transactionid = " & pTrans & " And od.computerid = " & pwdid & " and od.transactionid = ph.transactionid And  od.computerid = ph.computerid " & _
    " and od.productid = pd.productid and   od.transactionid = odis.transactionid and od.computerid = odis.computerid and od.OrderDetailID = odis.OrderDetailID " & _
    "Union ALL select DISTINCT 0 as OrderDetailID, 'ส่วนลด ' as productname,'0' as amount ,FORMAT(-ot.otheramountdiscount,2) as otheramountdiscount,' ' as HistoryDateTime" & _
        " from orderdetail od, ordertransaction ot where od.transactionid = " & pTrans & " And od.computerid = " & pwdid & " and od.transactionid = ot.transactionid and od.computerid = ot.computerid  and od.productsettype <> -1"

        Try
            oData = objClass.ListDataMember(mStrSQL, oConn)
            ' An empty result makes Rows(0) throw, and the catch shows the message as an alert.
            Label2.Text = "Date " & oData.Rows(0)("HistoryDateTime")
            DataGrid1.DataSource = oData
            mTotal = 0
            runningSum = 0
            DataGrid1.DataBind()

        Catch Ex As Exception
            DisplayAlert(Ex.Message.ToString)
            Exit Sub
        End Try


    End Sub

    Public Sub pageDataGrid(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs)
        DataGrid1.CurrentPageIndex = e.NewPageIndex
        myBindData()
    End Sub

    ''' <summary>
    ''' Totals are gathered as each row binds. The footer binds after all items, so it sees the
    ''' complete sums. For items of 100.00 and 50.00 with a -20.00 discount, the footer shows
    ''' 130.00.
    ''' </summary>
    Public Sub KeepRunningSum(ByVal sender As Object, ByVal e As DataGridItemEventArgs)
        ' add to running sum only when binding regular rows (Item or AlternatingItem)
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            mTotal = CInt(mTotal + Convert.ToSingle(DataBinder.Eval(e.Item.DataItem, "amount")))
            runningSum += Convert.ToSingle(DataBinder.Eval(e.Item.DataItem, "SalePrice"))
            ' output running sum when footer is bound
        ElseIf e.Item.ItemType = ListItemType.Footer Then
            CType(e.Item, TableRow).Cells(1).Text = "<b>Total:</b> " & mTotal
            ' {0:c} uses the thread's current culture for the currency format.
            CType(e.Item, TableRow).Cells(2).Text = "<b>Total:</b> " & String.Format("{0:c}", runningSum)
        End If
    End Sub

    Public Sub DisplayAlert(ByVal message As String)
        Dim uniqueId As String = System.Guid.NewGuid.ToString()
        RegisterClientScriptBlock(uniqueId, "<script language=""JavaScript"">" & GetAlertScript(message) & "</script>")
    End Sub

    Public Function GetAlertScript(ByVal message As String) As String
        Return "alert('" & message.Replace("'", "\'") & "');"
    End Function

   
#End Region

End Class
End Namespace
