' Shows one prepaid card's owner details and transaction history in a paged grid. Page_Load opens
' the ODBC connection, colours the grid header and calls myBindData, which picks a member or
' non-member query from the query string, fills the labels from the first row, adds HTML display
' columns to every row, appends a balance row and binds the grid. pageDataGrid changes the page
' and rebinds through the same method. Page_Unload closes the connection that Page_Load opened.
' Errors are shown through DisplayAlert as a client-side alert.
Imports Microsoft.Data.Odbc
Imports POSMySQL.POSControl.CDBUtil
Imports System.Web.UI.WebControls
Imports System.Globalization
Namespace Prepaid
Public Class CardDetail2
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents DataGrid1 As System.Web.UI.WebControls.DataGrid
    Protected WithEvents lblPageCount As System.Web.UI.WebControls.Label
    Protected WithEvents RecordCount As System.Web.UI.WebControls.Label

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region
    Protected WithEvents Label6 As System.Web.UI.WebControls.Label
    Protected WithEvents Label4 As System.Web.UI.WebControls.Label
    Protected WithEvents Label5 As System.Web.UI.WebControls.Label
    Protected WithEvents Label3 As System.Web.UI.WebControls.Label
    Dim oConn As New OdbcConnection
    Dim oMyConn As New POSMySQL.POSControl.CDBUtil
    Dim mDateStart As New System.DateTime
    Dim mDateEnd As New System.DateTime
    Dim mStrDateStart As String
    Dim mStrDateEnd As String
    Dim dt1 As DataTable
    Dim runningSum As Single = 0
    Protected WithEvents lblName As System.Web.UI.WebControls.Label
    Protected WithEvents Label8 As System.Web.UI.WebControls.Label
    Protected WithEvents lblCardID As System.Web.UI.WebControls.Label
    Protected WithEvents Label7 As System.Web.UI.WebControls.Label
    Protected WithEvents lblAddress As System.Web.UI.WebControls.Label
    Protected WithEvents lblExpireDateTime As System.Web.UI.WebControls.Label
    Protected WithEvents lblTel As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' ResultCount and RcdCount both hold the number of history rows, counted before the balance
    ''' row is appended.
    ''' </summary>
    Dim ResultCount As Integer
    Dim RcdCount As Integer
#Region " PageDataGrid "

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        oConn = oMyConn.EstablishConnection
        Dim rcol As String
        rcol = GlobalParam.AdminBGColor

        If rcol <> "" Then
            ' Mid drops the leading '#', so "#507093" becomes "&H507093", which FromArgb's integer
            ' conversion reads as hex with bytes 0x50, 0x70, 0x93 for red, green and blue.
            rcol = "&H" & Mid(rcol, 2)
            DataGrid1.HeaderStyle.BackColor = System.Drawing.Color.FromArgb(rcol)
        End If
        ' Runs on every request, including postbacks, so the grid is always rebuilt from the
        ' database.
        myBindData()
    End Sub

    Private Sub Page_Unload(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Unload
        If Not oConn Is Nothing Then
            oConn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Both query branches alias the same column names, so the label and row code below works on
    ''' either result without checking which branch ran.
    ''' </summary>
    Public Sub myBindData()

        Dim iRec As Integer
        Dim mStrSQL As String
        Dim oData As DataTable
        Dim objClass As New SYNClass.ClassWeb

        Dim pCardID, pCustID As String

        pCardID = Request.QueryString("CardID")
        pCustID = Request.QueryString("MemberCode")
        ' Val keeps only the leading number, so "12abc" becomes "12" and a missing CardID becomes
        ' "0", which keeps the concatenated card condition numeric.
        pCardID = CStr(Val(pCardID))

        ' The value "xxx" selects the non-member query, which matches cards with MemberID <= 0 and
        ' returns blank address and phone columns and 'Non Member' as the name.
        If pCustID <> "xxx" Then


            mStrSQL = "Select DISTINCT CardNo,CONCAT(m.MemberFirstName,m.MemberLastName) as memberName, " & _
                      " m.MemberAddress1 ,  m.MemberAddress2 ,m.MemberCity,provincename,memberzipcode," & _
                    " memberTelephone, memberMobile, " & _
                      " CurrentAmountMoney,amount," & _
                    "DATE_FORMAT(HistoryDateTime,'%d %b %Y')as HistoryDateTime," & _
                    "Transactionid," & _
                    "DATE_FORMAT(ExpireDate,'%d %b %Y')as ExpireDate," & _
                    "Computerid, " & _
                    " ph.Staffid,CONCAT(st.StaffFirstName, ' ', st.StaffLastName) as StaffName, " & _
                    " CONCAT(m.MemberFirstName,' ',m.MemberLastName) as mName " & _
                    "From PrepaidCardInfo pf, Members m, PrepaidCardHistory ph, " & _
                    "Staffs st, Provinces pr   Where(pf.Deleted = 0 And pf.PayTypeID = 9 And " & _
                    "pf.MemberID <> 0)  and pr.LangID = 2 and pf.CardID = " & pCardID & _
                    " and m.MemberProvince = pr.provinceid  AND pf.MemberID = m.MemberID  " & _
                    " and pf.CardID = ph.CardID  and pf.PayTypeID = ph.PayTypeID " & _
                    " and ph.Staffid = st.Staffid"
        Else
                mStrSQL = "Select DISTINCT CardNo,CurrentAmountMoney,amount,HistoryDateTime,Transactionid, '' as ExpireDate,Computerid, " & _
                    " ph.Staffid, ''as  MemberAddress1 ,'' as   MemberAddress2 ,'' as MemberCity,'' as provincename,'' as memberzipcode," & _
                " '' as memberTelephone, '' as memberMobile, " & _
                    " '' as StaffName,'Non Member' as mName  From PrepaidCardInfo pf, PrepaidCardHistory ph, " & _
                    "Staffs st Where(pf.Deleted = 0 And pf.PayTypeID = 9 And " & _
                    "pf.MemberID <= 0) and pf.CardID = " & pCardID & _
                    " and pf.CardID = ph.CardID  and pf.PayTypeID = ph.PayTypeID " & _
                    " and ph.Staffid = st.Staffid"

        End If


        Try
            oData = objClass.ListDataMember(mStrSQL, oConn)
            iRec = oData.Rows.Count
            ' With no matching rows the page writes a script that closes its own window and binds
            ' nothing.
            If iRec = 0 Then
                Response.Write("<script>setTimeout('self.close()',0);</script>")
                Exit Sub
            End If


            If IsDBNull(oData.Rows(0)("mName")) = True Then
                lblName.Text = ""
            Else
                lblName.Text = HtmlText(oData.Rows(0)("mName"))
            End If

            ' A null first address line leaves lblAddress unchanged. Otherwise all five address
            ' parts are encoded and joined with line breaks.
            If IsDBNull(oData.Rows(0)("MemberAddress1")) = True Then
                oData.Rows(0)("MemberAddress1") = ""
            Else
                lblAddress.Text = (HtmlText(oData.Rows(0)("MemberAddress1")) & " " & HtmlText(oData.Rows(0)("MemberAddress2")) & "<br>" & HtmlText(oData.Rows(0)("MemberCity")) & " " & HtmlText(oData.Rows(0)("provincename")) & "<br>" & HtmlText(oData.Rows(0)("memberzipcode")))
            End If
            ' Only a database null shows "No Expire". The non-member query returns '' here, so
            ' that branch shows an empty label.
            If IsDBNull(oData.Rows(0)("ExpireDate")) = True Then
                lblExpireDateTime.Text = "No Expire"
            Else
                lblExpireDateTime.Text = HtmlText(oData.Rows(0)("ExpireDate"))
            End If
            lblCardID.Text = HtmlText(oData.Rows(0)("CardNo"))
            ' Without a mobile number only the telephone is shown. Otherwise it shows
            ' "telephone/mobile".
            If IsDBNull(oData.Rows(0)("memberMobile")) = True Then
                lblTel.Text = HtmlText(oData.Rows(0)("memberTelephone"))
            Else
                lblTel.Text = (HtmlText(oData.Rows(0)("memberTelephone")) & "/" & HtmlText(oData.Rows(0)("memberMobile")))
            End If
            Dim myValue As String
            Dim myCur As Double

            ' These string columns hold ready-made HTML for the grid, so the numeric source
            ' columns are left untouched.
            oData.Columns.Add(New DataColumn("Transactionid1", GetType(System.String)))
            oData.Columns.Add(New DataColumn("Amount1", GetType(System.String)))

            ' Sets en-US for the rest of the request, so "C" formats 150 as "$150.00" and the date
            ' on the balance row uses English month names.
            Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("en-us")
            For iRec = 0 To oData.Rows.Count - 1
                ' Or is bitwise here, so the result is 0 only when both ids are 0. Transactionid 5
                ' with Computerid 0 gives 5 and takes the link branch. Rows with both ids 0 are
                ' shown in red with the fixed label.
                If (oData.Rows(iRec)("Transactionid") Or oData.Rows(iRec)("Computerid")) = 0 Then
                    oData.Rows(iRec)("Transactionid1") = "<font color='#FF0000'>เติมเงิน</font>"
                    myCur = oData.Rows(iRec)("Amount")
                    oData.Rows(iRec)("Amount1") = "<font color='#FF0000'>" & myCur.ToString("C") & "</font>"
                Else
                ' The code returned by GentCode becomes the link text. The link opens
                ' OrderDetail.aspx with both ids in its query string.
                myValue = objClass.GentCode(oData.Rows(iRec)("Transactionid"), oData.Rows(iRec)("Computerid"), oConn)
                oData.Rows(iRec)("Transactionid1") = "<a href='#' onClick=MM_openBrWindow(" & "'OrderDetail.aspx?TransactionID=" & oData.Rows(iRec)("Transactionid") & "&Computerid=" & oData.Rows(iRec)("Computerid") & "','OrderDetail','scrollbars=yes,width=400,height=350')> " & myValue & "</a>"
                myCur = oData.Rows(iRec)("Amount")
                oData.Rows(iRec)("Amount1") = myCur.ToString("C")
                End If
        Next
        RcdCount = oData.Rows.Count.ToString
        ' On a paging postback, Page_Load binds once with the old index. pageDataGrid then sets
        ' the new index and binds again.
        If Not Page.IsPostBack Then
            DataGrid1.CurrentPageIndex = 0
        End If

        ResultCount = RcdCount
        RecordCount.Text = "<b><font color=red>" & RcdCount & "</font> records found"
        Dim cBalance As Double
        ' The balance comes from CurrentAmountMoney on the first row and is shown in an extra row
        ' stamped with today's date. That row is added after the count, so the record total
        ' excludes it.
        cBalance = oData.Rows(0)("CurrentAmountMoney")
        Dim objRowr As DataRow
        objRowr = oData.NewRow()
        objRowr("Transactionid1") = "ยอดคงเหลือ ณ วันที่"
        objRowr("HistoryDateTime") = Format(Now, "dd MMM yyyy")
        objRowr("Amount1") = cBalance.ToString("C")
        oData.Rows.Add(objRowr)
        DataGrid1.DataSource = oData
        DataGrid1.DataBind()

    Catch Ex As Exception
            ' Any failure in loading, formatting or binding ends up here and becomes a browser
            ' alert. Labels already set keep their values.
            DisplayAlert(Ex.Message.ToString)
            Exit Sub
        End Try


    End Sub

    Public Sub pageDataGrid(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs)
        DataGrid1.CurrentPageIndex = e.NewPageIndex
        myBindData()
    End Sub



    ''' <summary>
    ''' Returns "" for Nothing or DBNull. Any other value is converted to a string and HTML-encoded
    ''' before it goes into a label.
    ''' </summary>
    Private Function HtmlText(ByVal value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then
            Return ""
        End If
        Return Server.HtmlEncode(CStr(value))
    End Function

    Public Sub DisplayAlert(ByVal message As String)
        ' A new GUID key per call keeps each alert from sharing a key with an earlier block,
        ' because a block whose key is already registered is not added again.
        Dim uniqueId As String = System.Guid.NewGuid.ToString()
        RegisterClientScriptBlock(uniqueId, "<script language=""JavaScript"">" & GetAlertScript(message) & "</script>")
    End Sub

    Public Function GetAlertScript(ByVal message As String) As String
        ' Escaping single quotes keeps the message inside the JavaScript string literal, so
        ' "can't" becomes can\'t.
        Return "alert('" & message.Replace("'", "\'") & "');"
    End Function


    Public Sub DisplayPopup(ByVal url As String, ByVal options As String)
        Dim uniqueId As String = System.Guid.NewGuid.ToString()
        RegisterStartupScript(uniqueId, "<script language=""JavaScript"">" & GetPopupScript(url, options) & "</script>")
    End Sub

    Public Function GetPopupScript(ByVal url As String, ByVal options As String) As String
        ' The url and options go into double-quoted JavaScript literals, and the opened window is
        ' kept in w.
        Return "var w = window.open(""" & url & """, null, """ & options & """);"
    End Function
#End Region

End Class
End Namespace
