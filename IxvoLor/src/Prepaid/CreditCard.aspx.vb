' Builds a report of payment-detail rows joined to the bank, card-type and order-transaction
' tables, shown either one row per payment in DataGrid1 or as sums per card type and bank in
' DataGrid2. Page_Load connects on every request, fills the bank and card-type drop-downs on the
' first request only, and colours both grid headers. The Go button picks the mode, has ChkData or
' ChkData1 build SQL text from the drop-downs and the two date boxes, and passes it to myBindData,
' which runs it, appends a total row and binds the chosen grid. The calendar buttons and handlers
' only show or hide the calendar panels and copy picked dates into the date boxes.
Imports System.Threading
Imports System.Globalization


Imports POSMySQL.POSControl.CDBUtil
Imports Microsoft.Data.Odbc
Imports SYNClass.ClassWeb



Namespace Prepaid
Public Class CreditCard
    Inherits System.Web.UI.Page

#Region "Web Form Designer Generated Code"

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
    Dim DateSelectStart, DateSelectEnd As String
    ''' <summary>
    ''' Table last read by myBindData; it carries the appended total row, so it is not a pure query
    ''' result.
    ''' </summary>
    Dim dt As DataTable
    Dim mySelectData As Double
    Dim getUsr As SYNClass.ClassWeb
    Protected WithEvents DataGrid1 As System.Web.UI.WebControls.DataGrid
    Protected WithEvents btnGo As System.Web.UI.WebControls.Button
    Protected WithEvents Calendar2 As System.Web.UI.WebControls.Calendar
    Protected WithEvents Panel4 As System.Web.UI.WebControls.Panel
    Protected WithEvents btnEnd As System.Web.UI.WebControls.Button
    Protected WithEvents txtSelectEnd As System.Web.UI.WebControls.TextBox
    Protected WithEvents Calendar1 As System.Web.UI.WebControls.Calendar
    Protected WithEvents Panel3 As System.Web.UI.WebControls.Panel
    Protected WithEvents btnStart As System.Web.UI.WebControls.Button
    Protected WithEvents txtSelectStart As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label14 As System.Web.UI.WebControls.Label
    Protected WithEvents DropDownList3 As System.Web.UI.WebControls.DropDownList
    Protected WithEvents Label4 As System.Web.UI.WebControls.Label
    Protected WithEvents DropDownList1 As System.Web.UI.WebControls.DropDownList
    Protected WithEvents DropDownList2 As System.Web.UI.WebControls.DropDownList
    Protected WithEvents Panel5 As System.Web.UI.WebControls.Panel
    Protected WithEvents Panel6 As System.Web.UI.WebControls.Panel
    Protected WithEvents DataGrid2 As System.Web.UI.WebControls.DataGrid
    Protected WithEvents Panel1 As System.Web.UI.WebControls.Panel
    Protected WithEvents RadioButton1 As System.Web.UI.WebControls.RadioButton
    Protected WithEvents RadioButton2 As System.Web.UI.WebControls.RadioButton

    ''' <summary>
    ''' The empty connection created here is replaced on each request by the one Page_Load gets from
    ''' EstablishConnection, before any query runs.
    ''' </summary>
    Dim oConn As New OdbcConnection

    Dim oMyConn As New POSMySQL.POSControl.CDBUtil

    ''' <summary>
    ''' Runs on every request, postbacks included, so oConn is re-established each time; the list
    ''' filling is limited to the first request so that postbacks do not append the same names
    ''' again.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        oConn = oMyConn.EstablishConnection()
        If IsPostBack = False Then
            ' The two calendar panels start hidden; btnStart and btnEnd reveal them and the
            ' calendar selection handlers hide them again.
            Panel1.Visible = True
            Panel3.Visible = False
            Panel4.Visible = False
            ' DISTINCT keeps each bank name once; the same names feed DropDownList1, which filters
            ' the detail query in ChkData, and DropDownList2, which filters the grouped query in
            ' ChkData1.
            Dim mySQL As String = "Select DISTINCT bankname from bankname"
            Dim myDataSet As DataTable = ListDataMember(mySQL, oConn)
            For i As Integer = 0 To myDataSet.Rows.Count - 1
                ' Add appends after whatever items the list already holds, so earlier entries keep
                ' their positions.
                DropDownList1.Items.Add(myDataSet.Rows(i)("bankname"))
                DropDownList2.Items.Add(myDataSet.Rows(i)("bankname"))

            Next

            ' Card-type names go to DropDownList3, which both ChkData and ChkData1 read.
            mySQL = "Select DISTINCT CreditCardType from CreditCardType"
            myDataSet = SYNClass.ClassWeb.ListDataMember(mySQL, oConn)
            For i As Integer = 0 To myDataSet.Rows.Count - 1
                DropDownList3.Items.Add(myDataSet.Rows(i)("CreditCardType"))
            Next


        End If
        Dim sBGColorAdmin As String

        sBGColorAdmin = GlobalParam.AdminBGColor

        ' An empty setting leaves the grid header colours untouched.
        If sBGColorAdmin <> "" Then
            ' Mid drops the first character and the "&H" prefix makes CInt read the rest as
            ' hexadecimal: "#336699" becomes "&H336699", which converts to 3368601 for
            ' FromArgb(Int32).
            sBGColorAdmin = "&H" + Mid(sBGColorAdmin, 2)

            DataGrid1.HeaderStyle.BackColor = System.Drawing.Color.FromArgb(CInt(sBGColorAdmin))
            DataGrid2.HeaderStyle.BackColor = System.Drawing.Color.FromArgb(CInt(sBGColorAdmin))
        End If

        oConn.Close()

    End Sub


    ''' <summary>
    ''' Runs the SQL text in pString against oConn, appends one row holding the sum of every
    ''' returned Amount, and binds the table to pDataGrid. Detail and grouped queries both come
    ''' through here, so each must return columns named CreditCardType, bankname and Amount. Any
    ''' exception, including a failing query, becomes a browser alert instead of propagating to the
    ''' page.
    ''' </summary>
    Public Sub myBindData(ByVal pString As String, ByVal pDataGrid As System.Web.UI.WebControls.DataGrid)
        Dim i As Integer

        Try

            dt = SYNClass.ClassWeb.ListDataMember(pString, oConn)

            ViewState("mySelectData") = mySelectData

            Dim drow As DataRow

            Dim mysum As Double

            ' US culture is set on the request thread before summing, so Amount text from MySQL
            ' FORMAT (comma thousands, dot decimals) converts to Double under those rules and "C"
            ' yields a dollar-style total: "1,200.00" and "35.50" give 1235.5, shown as
            ' "$1,235.50". The culture stays set for the rest of this request.
            Thread.CurrentThread.CurrentCulture = New CultureInfo("en-us")
            ' With no rows the loop is skipped and the total row still appears, holding "$0.00".
            For i = 0 To dt.Rows.Count - 1
                mysum = mySum + dt.Rows(i)("Amount")
            Next

            ' The total row gets the Thai label under CreditCardType, a single space as bank name
            ' and the formatted sum; in the detail query its other columns, such as CreditCardNo,
            ' stay empty.
            drow = dt.NewRow()
            drow("CreditCardType") = "ยอดรวม"

            drow("bankname") = " "
            drow("Amount") = mysum.ToString("C")

            ' Added after the query rows, so it shows last; when DataGrid1 pages it sits on
            ' whichever page holds the final row.
            dt.Rows.Add(drow)

            pDataGrid.DataSource = dt
            pDataGrid.DataBind()

            oConn.Close()

        Catch otherEx As Exception
            DisplayAlert(otherEx.Message.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' The Date goes into the start box through the default Date-to-String conversion; ChkData and
    ''' ChkData1 later read that text back with IsDate and CDate.
    ''' </summary>
    Private Sub Calendar1_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Calendar1.SelectionChanged


        txtSelectStart.Text = Calendar1.SelectedDate()

        Panel3.Visible = False

    End Sub

    ''' <summary>
    ''' Same as Calendar1_SelectionChanged but for the end box and the end-date panel.
    ''' </summary>
    Private Sub Calendar2_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Calendar2.SelectionChanged
        txtSelectEnd.Text = Calendar2.SelectedDate()

        Panel4.Visible = False


    End Sub

    ''' <summary>
    ''' Page-change handler for DataGrid1, not attached with Handles in this class. A DataGrid does
    ''' not keep its DataSource across postbacks, so the detail query is rebuilt from the current
    ''' control values and bound again at the new page index.
    ''' </summary>
    Public Sub pageDataGrid(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs)
        DataGrid1.CurrentPageIndex = e.NewPageIndex
        Dim myStr As String = ChkData()
        myBindData(myStr, DataGrid1)
    End Sub

    ''' <summary>
    ''' A fresh Guid key on each call means several alerts in one request are all registered rather
    ''' than later ones being dropped as duplicate keys.
    ''' </summary>
    Public Sub DisplayAlert(ByVal message As String)
        RegisterClientScriptBlock(Guid.NewGuid.ToString(), "<script language=""JavaScript"">" + GetAlertScript(message) + "</script>")
    End Sub
    ''' <summary>
    ''' Single quotes are escaped because the message sits inside a single-quoted JavaScript
    ''' literal: "can't" becomes alert('can\'t');.
    ''' </summary>
    Public Function GetAlertScript(ByVal message As String) As String
        Return "alert('" + message.Replace("'", "\'") + "');"
    End Function
    ''' <summary>
    ''' Registered as a startup script, which ASP.NET emits at the end of the form, so the window
    ''' opens after the page elements exist.
    ''' </summary>
    Public Sub DisplayPopup(ByVal url As String, ByVal options As String)
        RegisterStartupScript(Guid.NewGuid.ToString(), "<script language=""JavaScript"">" + GetPopupScript(url, options) + "</script>")
    End Sub
    ''' <summary>
    ''' url and options are placed between double quotes in the window.open call, and the opened
    ''' window is kept in the script variable w.
    ''' </summary>
    Public Function GetPopupScript(ByVal url As String, ByVal options As String) As String
        Return "var w = window.open(""" + url + """, null, """ + options + """);"
    End Function
    ''' <summary>
    ''' Both grids go back to page 0 because a new filter may return fewer pages than the current
    ''' index.
    ''' </summary>
    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click


        DataGrid1.CurrentPageIndex = 0
        DataGrid2.CurrentPageIndex = 0
        Session("txtSelectStart") = txtSelectStart.Text
        Session("txtSelectEnd") = txtSelectEnd.Text

        ' Grouped mode runs only when DropDownList2 is enabled (see SelectBank2) and off the
        ' prompt text. Example: DropDownList2 enabled on a bank name gives ChkData1 and DataGrid2;
        ' DropDownList2 on the prompt, or disabled after SelectBank1, gives ChkData and DataGrid1.
        If Not (DropDownList2.SelectedItem.Text.ToString = "กรุณาเลือก") And (DropDownList2.Enabled = True) Then
            Panel6.Visible = True
            Panel5.Visible = False
            Dim myStr1 As String = ChkData1()

            ' Nothing comes back when a typed date fails IsDate or when ChkData1 finds nothing
            ' chosen; "xxx" is ChkData's no-selection result. The alert is already registered in
            ' each of these cases, so the handler just stops without querying.
            If myStr1 Is Nothing OrElse myStr1 = "xxx" Then Exit Sub

            myBindData(myStr1, DataGrid2)
        Else
            Panel5.Visible = True
            Panel6.Visible = False

            Dim myStr1 As String = ChkData()

            If myStr1 Is Nothing OrElse myStr1 = "xxx" Then Exit Sub

            myBindData(myStr1, DataGrid1)
        End If

    End Sub



    ''' <summary>
    ''' Builds the per-payment query from DropDownList3 (card type), DropDownList1 (bank) and the
    ''' two date boxes. "All" and the prompt text both add no filter for that list. With no dates
    ''' and both lists on the prompt it alerts and returns "xxx"; with a date that fails IsDate it
    ''' alerts and returns Nothing.
    ''' </summary>
    Public Function ChkData() As String
        Dim sqlstr As String
        ' The tables are joined in the WHERE clause, so the join conditions live in Where3;
        ' PaytypeID = 2 and TransactionStatusID = 2 limit every variant. Amount comes back as text
        ' with two decimals, which myBindData converts back to sum.
        sqlstr = " select DATE_FORMAT(ot.saledate,'%d %b %Y') as saledate,pd.CreditCardNo, " _
                & "CONCAT(pd.ExpireMonth,'-',pd.ExpireYear) as ccExpire," _
                & " cct.CreditCardType,bn.bankname,FORMAT(pd.Amount,2) as Amount, " _
                & "  pd.PayDetailID, pd.TransactionID, pd.ComputerID  from PayDetail pd,BankName bn,CreditCardType cct,OrderTransaction ot " _
       & " where(pd.PaytypeID = 2 And ot.TransactionStatusID = 2) "

        Dim Where1, Where2, Where3 As String
        ' Backslashes are doubled and single quotes doubled so the selected text stays inside the
        ' single-quoted MySQL literal: A\B'C becomes A\\B''C.
        Where1 = " and cct.CreditCardType='" + DropDownList3.SelectedItem.Text.ToString().Replace("\", "\\").Replace("'", "''") + "'"
        Where2 = " and bn.bankname = '" + DropDownList1.SelectedItem.Text.ToString().Replace("\", "\\").Replace("'", "''") + "'"

        ' Where3 holds the join conditions and ends with Order By, so it has to be appended last
        ' in every combination; the other pieces are "and" conditions whose order does not matter.
        Where3 = " and pd.CreditCardType = cct.CCTypeID" _
          & " and pd.BankName = bn.BankNameID " _
           & " and pd.TransactionID = ot.TransactionID " _
          & " and pd.ComputerID = ot.ComputerID" _
          & " Order By ot.saledate"

        Dim WhereTotal, WhereTotal1, WhereTotal2 As String

        ' With both date boxes empty each branch below exits the function, so the date section
        ' further down only sees cases where at least one box has text. Example: card type "All"
        ' and a named bank give sqlstr + Where2 + Where3; a named card type with bank "All" gives
        ' sqlstr + Where1 + Where3.
        If txtSelectStart.Text = "" And txtSelectEnd.Text = "" Then
            If DropDownList3.SelectedItem.Text.ToString = "กรุณาเลือก" And DropDownList1.SelectedItem.Text.ToString = "กรุณาเลือก" Then
                DisplayAlert("ยังไม่มีการเลือกข้อมูล")
                ChkData = "xxx"
                Exit Function
            Else
                If Not DropDownList3.SelectedItem.Text.ToString = "กรุณาเลือก" Then
                    If DropDownList3.SelectedItem.Text.ToString = "All" Then
                        If Not (DropDownList1.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList1.SelectedItem.Text.ToString = "All") Then
                            ChkData = sqlstr + Where2 + Where3
                            Exit Function
                        Else
                            ChkData = sqlstr + Where3
                            Exit Function
                        End If
                    Else
                        If Not (DropDownList1.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList1.SelectedItem.Text.ToString = "All") Then
                            ChkData = sqlstr + Where2 + Where1 + Where3
                            Exit Function
                        Else
                            ChkData = sqlstr + Where1 + Where3
                            Exit Function
                        End If
                    End If
                Else
                    If Not (DropDownList1.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList1.SelectedItem.Text.ToString = "All") Then
                        ChkData = sqlstr + Where2 + Where3
                        Exit Function
                    Else
                        ChkData = sqlstr + Where3
                        Exit Function
                    End If
                End If

            End If
        End If


        ' Not binds more loosely than "=" and more tightly than And, so this is true only when
        ' both boxes hold text.
        If Not txtSelectStart.Text = "" And Not txtSelectEnd.Text = "" Then
            ' IsDate is checked before CDate so CDate never gets text it cannot parse; a failure
            ' leaves ChkData as Nothing.
            If Not IsDate(txtSelectStart.Text) Then
                DisplayAlert("ป้อนวันที่ผิด")
            Else
                If Not IsDate(txtSelectEnd.Text) Then
                    DisplayAlert("ป้อนวันที่ผิด")
                Else
                    ' FormatDate renders the date into SQL text appended right after ">=" with no
                    ' quoting added here; with both bounds the range includes both end dates.
                    Dim WhereTotalStart As String = " and ot.saledate >=" + FormatDate(CDate(txtSelectStart.Text))
                    WhereTotal2 = " and ot.saledate <=" + FormatDate(CDate(txtSelectEnd.Text))
                    If Not DropDownList3.SelectedItem.Text.ToString() = "กรุณาเลือก" Then
                        If DropDownList3.SelectedItem.Text.ToString() = "All" Then
                            If Not (DropDownList1.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList1.SelectedItem.Text.ToString = "All") Then
                                ChkData = sqlstr + Where2 + WhereTotalStart + WhereTotal2 + Where3
                            Else
                                ChkData = sqlstr + WhereTotalStart + WhereTotal2 + Where3
                            End If
                        Else
                            If Not (DropDownList1.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList1.SelectedItem.Text.ToString = "All") Then
                                ChkData = sqlstr + WhereTotalStart + WhereTotal2 + Where2 + Where1 + Where3
                            Else
                                ChkData = sqlstr + WhereTotalStart + WhereTotal2 + Where1 + Where3
                            End If
                        End If
                    Else
                        If Not (DropDownList1.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList1.SelectedItem.Text.ToString = "All") Then
                            ChkData = sqlstr + WhereTotalStart + WhereTotal2 + Where2 + Where3
                        Else
                            ChkData = sqlstr + WhereTotalStart + WhereTotal2 + Where3
                        End If
                    End If
                End If
            End If
        Else
            ' Only the start box has text, so just the lower bound is added.
            If Not txtSelectStart.Text = "" Then
                If Not IsDate(txtSelectStart.Text) Then
                    DisplayAlert("ป้อนวันที่ผิด")
                Else
                    Dim WhereTotalStart As String = " and ot.saledate >=" + FormatDate(CDate(txtSelectStart.Text))
                    If Not DropDownList3.SelectedItem.Text.ToString() = "กรุณาเลือก" Then
                        If DropDownList3.SelectedItem.Text.ToString() = "All" Then
                            If Not (DropDownList1.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList1.SelectedItem.Text.ToString = "All") Then
                                ChkData = sqlstr + WhereTotalStart + Where2 + Where3
                            Else
                                ChkData = sqlstr + WhereTotalStart + Where3
                            End If
                        Else
                            If Not (DropDownList1.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList1.SelectedItem.Text.ToString = "All") Then
                                ChkData = sqlstr + WhereTotalStart + Where2 + Where1 + Where3
                            Else
                                ChkData = sqlstr + WhereTotalStart + Where1 + Where3
                            End If
                        End If
                    Else
                        If Not (DropDownList1.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList1.SelectedItem.Text.ToString = "All") Then
                            ChkData = sqlstr + WhereTotalStart + Where2 + Where3
                        Else
                            ChkData = sqlstr + WhereTotalStart + Where3
                        End If
                    End If
                End If
            Else
                ' Only the end box has text, so just the upper bound is added.
                If Not txtSelectEnd.Text = "" Then
                    If Not IsDate(txtSelectEnd.Text) Then
                        DisplayAlert("ป้อนวันที่ผิด")
                    Else
                        WhereTotal2 = " and ot.saledate <=" + FormatDate(CDate(txtSelectEnd.Text))
                        If Not DropDownList3.SelectedItem.Text.ToString() = "กรุณาเลือก" Then
                            If DropDownList3.SelectedItem.Text.ToString() = "All" Then
                                If Not (DropDownList1.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList1.SelectedItem.Text.ToString = "All") Then
                                    ChkData = sqlstr + WhereTotal2 + Where2 + Where3
                                Else
                                    ChkData = sqlstr + WhereTotal2 + Where3
                                End If
                            Else
                                If Not (DropDownList1.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList1.SelectedItem.Text.ToString = "All") Then
                                    ChkData = sqlstr + WhereTotal2 + Where2 + Where1 + Where3
                                Else
                                    ChkData = sqlstr + WhereTotal2 + Where1 + Where3
                                End If
                            End If
                        Else
                            If Not (DropDownList1.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList1.SelectedItem.Text.ToString = "All") Then
                                ChkData = sqlstr + WhereTotal2 + Where2 + Where3
                            Else
                                ChkData = sqlstr + WhereTotal2 + Where3
                            End If
                        End If
                    End If
                Else
                    WhereTotal1 = ""
                    If Not DropDownList3.SelectedItem.Text.ToString() = "กรุณาเลือก" Then
                        If DropDownList3.SelectedItem.Text.ToString() = "All" Then
                            If Not (DropDownList1.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList1.SelectedItem.Text.ToString = "All") Then
                                ChkData = sqlstr + WhereTotal2 + Where2 + Where3
                            Else
                                ChkData = sqlstr + WhereTotal2 + Where3
                            End If
                        Else
                            If Not (DropDownList1.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList1.SelectedItem.Text.ToString = "All") Then
                                ChkData = sqlstr + WhereTotal2 + Where2 + Where1 + Where3
                            Else
                                ChkData = sqlstr + WhereTotal2 + Where1 + Where3
                            End If
                        End If
                    Else
                        If Not (DropDownList1.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList1.SelectedItem.Text.ToString = "All") Then
                            ChkData = sqlstr + WhereTotal2 + Where2 + Where3
                        Else
                            ChkData = sqlstr + WhereTotal2 + Where3
                        End If
                    End If

                End If

        End If
        End If
        Return ChkData
    End Function

    ''' <summary>
    ''' Same selection rules as ChkData, but the bank comes from DropDownList2 and Amount is summed
    ''' per card type and bank pair, listed by bank name descending. With no dates and both lists on
    ''' the prompt it alerts and returns Nothing rather than "xxx"; btnGo treats both results alike.
    ''' </summary>
    Public Function ChkData1() As String
        Dim sqlstr As String
        ' FORMAT(SUM(...),2) returns each group total as text; myBindData then adds these group
        ' totals into its own total row.
        sqlstr = "Select cct.CreditCardType,bn.bankname,FORMAT(SUM(pd.Amount),2) as Amount " _
         & " from PayDetail pd,BankName bn,CreditCardType cct,OrderTransaction ot " _
       & " where(pd.PaytypeID = 2 And ot.TransactionStatusID = 2)"

        Dim Where1, Where2, Where3 As String
        Where1 = " and cct.CreditCardType='" + DropDownList3.SelectedItem.Text.ToString().Replace("\", "\\").Replace("'", "''") + "'"
        Where2 = " and bn.bankname = '" + DropDownList2.SelectedItem.Text.ToString().Replace("\", "\\").Replace("'", "''") + "'"

        ' Where3 carries the joins plus Group By and Order By, so it has to stay the last piece of
        ' every combination.
        Where3 = "and  pd.CreditCardType = cct.CCTypeID and pd.BankName = bn.BankNameID and pd.TransactionID = ot.TransactionID " _
         & " and pd.ComputerID = ot.ComputerID Group By cct.CreditCardType,bn.bankname Order By bn.bankname Desc"

        Dim WhereTotal, WhereTotal1, WhereTotal2 As String

        If txtSelectStart.Text = "" And txtSelectEnd.Text = "" Then
            If DropDownList3.SelectedItem.Text.ToString = "กรุณาเลือก" And DropDownList2.SelectedItem.Text.ToString = "กรุณาเลือก" Then
                DisplayAlert("ยังไม่มีการเลือกข้อมูล")
                Exit Function
            Else
                If Not DropDownList3.SelectedItem.Text.ToString = "กรุณาเลือก" Then
                    If DropDownList3.SelectedItem.Text.ToString = "All" Then
                        If Not (DropDownList2.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList2.SelectedItem.Text.ToString = "All") Then

                            ChkData1 = sqlstr + Where2 + Where3
                            Exit Function
                        Else
                            ChkData1 = sqlstr + Where3
                            Exit Function
                        End If
                    Else
                        If Not (DropDownList2.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList2.SelectedItem.Text.ToString = "All") Then

                            ChkData1 = sqlstr + Where2 + Where1 + Where3
                            Exit Function
                        Else
                            ChkData1 = sqlstr + Where1 + Where3
                            Exit Function
                        End If
                    End If
                Else
                    If Not (DropDownList2.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList2.SelectedItem.Text.ToString = "All") Then
                        ChkData1 = sqlstr + Where2 + Where3
                        Exit Function
                    Else
                        ChkData1 = sqlstr + Where3


                        Exit Function
                    End If
                End If

            End If
        End If


        ' Date handling matches ChkData: both dates are checked with IsDate before CDate, and a
        ' failing one leaves the result as Nothing.
        If Not txtSelectStart.Text = "" And Not txtSelectEnd.Text = "" Then
            If Not IsDate(txtSelectStart.Text) Then
                DisplayAlert("ป้อนวันที่ผิด")
            Else
                If Not IsDate(txtSelectEnd.Text) Then
                    DisplayAlert("ป้อนวันที่ผิด")
                Else
                    Dim WhereTotalStart As String = " and ot.saledate >=" + FormatDate(CDate(txtSelectStart.Text))
                    WhereTotal2 = " and ot.saledate <=" + FormatDate(CDate(txtSelectEnd.Text))
                    If Not DropDownList3.SelectedItem.Text.ToString() = "กรุณาเลือก" Then
                        If DropDownList3.SelectedItem.Text.ToString() = "All" Then
                            If Not (DropDownList2.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList2.SelectedItem.Text.ToString = "All") Then
                                ChkData1 = sqlstr + Where2 + WhereTotalStart + WhereTotal2 + Where3
                            Else
                                ChkData1 = sqlstr + WhereTotalStart + WhereTotal2 + Where3
                            End If
                        Else
                            If Not (DropDownList2.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList2.SelectedItem.Text.ToString = "All") Then
                                ChkData1 = sqlstr + WhereTotalStart + WhereTotal2 + Where2 + Where1 + Where3
                            Else
                                ChkData1 = sqlstr + WhereTotalStart + WhereTotal2 + Where1 + Where3
                            End If

                        End If
                    Else
                        If Not (DropDownList2.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList2.SelectedItem.Text.ToString = "All") Then
                            ChkData1 = sqlstr + WhereTotalStart + WhereTotal2 + Where2 + Where3
                        Else
                            ChkData1 = sqlstr + WhereTotalStart + WhereTotal2 + Where3
                        End If

                    End If
                End If
            End If
        Else
            ' Only the start box has text, so just the lower bound is added to the grouped query.
            If Not txtSelectStart.Text = "" Then
                If Not IsDate(txtSelectStart.Text) Then
                    DisplayAlert("ป้อนวันที่ผิด")
                Else
                    Dim WhereTotalStart As String = " and ot.saledate >=" + FormatDate(CDate(txtSelectStart.Text))
                    If Not DropDownList3.SelectedItem.Text.ToString() = "กรุณาเลือก" Then
                        If DropDownList3.SelectedItem.Text.ToString() = "All" Then
                            If Not (DropDownList2.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList2.SelectedItem.Text.ToString = "All") Then
                                ChkData1 = sqlstr + WhereTotalStart + Where2 + Where3
                            Else
                                ChkData1 = sqlstr + WhereTotalStart + Where3
                            End If
                        Else
                            If Not (DropDownList2.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList2.SelectedItem.Text.ToString = "All") Then
                                ChkData1 = sqlstr + WhereTotalStart + Where2 + Where1 + Where3
                            Else
                                ChkData1 = sqlstr + WhereTotalStart + Where1 + Where3
                            End If

                        End If
                    Else
                        If Not (DropDownList2.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList2.SelectedItem.Text.ToString = "All") Then
                            ChkData1 = sqlstr + WhereTotalStart + Where2 + Where3
                        Else
                            ChkData1 = sqlstr + WhereTotalStart + Where3
                        End If

                    End If
                End If
            Else
                ' Only the end box has text, so just the upper bound is added to the grouped
                ' query.
                If Not txtSelectEnd.Text = "" Then
                    If Not IsDate(txtSelectEnd.Text) Then
                        DisplayAlert("ป้อนวันที่ผิด")
                    Else
                        WhereTotal2 = " and ot.saledate <=" + FormatDate(CDate(txtSelectEnd.Text))
                        If Not DropDownList3.SelectedItem.Text.ToString() = "กรุณาเลือก" Then
                            If DropDownList3.SelectedItem.Text.ToString() = "All" Then
                                If Not (DropDownList2.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList2.SelectedItem.Text.ToString = "All") Then
                                    ChkData1 = sqlstr + WhereTotal2 + Where2 + Where3
                                Else
                                    ChkData1 = sqlstr + WhereTotal2 + Where3
                                End If
                            Else
                                If Not (DropDownList2.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList2.SelectedItem.Text.ToString = "All") Then
                                    ChkData1 = sqlstr + WhereTotal2 + Where2 + Where1 + Where3
                                Else
                                    ChkData1 = sqlstr + WhereTotal2 + Where1 + Where3
                                End If

                            End If
                        Else
                            If Not (DropDownList2.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList2.SelectedItem.Text.ToString = "All") Then
                                ChkData1 = sqlstr + WhereTotal2 + Where2 + Where3
                            Else
                                ChkData1 = sqlstr + WhereTotal2 + Where3
                            End If

                        End If
                    End If
                Else
                    WhereTotal1 = ""
                    If Not DropDownList3.SelectedItem.Text.ToString() = "กรุณาเลือก" Then
                        If DropDownList3.SelectedItem.Text.ToString() = "All" Then
                            If Not (DropDownList2.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList2.SelectedItem.Text.ToString = "All") Then
                                ChkData1 = sqlstr + WhereTotal2 + Where2 + Where3
                            Else
                                ChkData1 = sqlstr + WhereTotal2 + Where3
                            End If
                        Else
                            If Not (DropDownList2.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList2.SelectedItem.Text.ToString = "All") Then
                                ChkData1 = sqlstr + WhereTotal2 + Where2 + Where1 + Where3
                            Else
                                ChkData1 = sqlstr + WhereTotal2 + Where1 + Where3
                            End If
                        End If
                    Else
                        If Not (DropDownList2.SelectedItem.Text.ToString = "กรุณาเลือก" Or DropDownList2.SelectedItem.Text.ToString = "All") Then
                            ChkData1 = sqlstr + WhereTotal2 + Where2 + Where3
                        Else
                            ChkData1 = sqlstr + WhereTotal2 + Where3
                        End If

                    End If

                End If

            End If
        End If

        Return ChkData1
    End Function

    ''' <summary>
    ''' Reveals the start-date calendar panel; Calendar1_SelectionChanged hides it again once a date
    ''' is picked.
    ''' </summary>
    Private Sub btnStart_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        Panel3.Visible = True
        ViewState("DateSelectEnd") = txtSelectStart.Text
        ViewState("DateSelectStart") = txtSelectStart.Text
    End Sub

    ''' <summary>
    ''' Reveals the end-date calendar panel; Calendar2_SelectionChanged hides it after a pick.
    ''' </summary>
    Private Sub btnEnd_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        Panel4.Visible = True
    End Sub

    ''' <summary>
    ''' Not attached with Handles here. Enabling only DropDownList1 makes btnGo take the detail
    ''' path, since btnGo requires DropDownList2.Enabled for grouped mode.
    ''' </summary>
    Public Sub SelectBank1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DropDownList2.Enabled = False
        DropDownList1.Enabled = True
    End Sub

    ''' <summary>
    ''' Enabling only DropDownList2 lets btnGo take the grouped path, provided an item other than
    ''' the prompt is selected in it.
    ''' </summary>
    Public Sub SelectBank2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DropDownList1.Enabled = False
        DropDownList2.Enabled = True
    End Sub

End Class
End Namespace
