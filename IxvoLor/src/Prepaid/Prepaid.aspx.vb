' Lists prepaid cards with PayTypeID 9 and their balances in DataGrid1, either all cards or member
' cards filtered by the search boxes, with a total row at the end. Page_Load opens the connection
' and resets panel visibility on every request, and Page_Unload closes the connection.
' btnShow_Click lists everything when RadioButton1 is checked and otherwise enables the search
' boxes, while btnSubmit1_Click runs the filtered query that ChkData builds. These handlers and
' pageDataGrid1 all pass their SQL to myBindData, which sums the balances, turns each one into a
' popup link and binds the grid.
Imports System.Data
Imports Microsoft.Data.Odbc
Imports SYNClass.ClassWeb
Imports POSMySQL.POSControl.CDBUtil
Imports System.Web.UI.WebControls
Namespace Prepaid
Public Class Prepaid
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

    Dim oConn As New OdbcConnection
    Dim oMyConn As New POSMySQL.POSControl.CDBUtil
    Dim mDateStart As Date = Nothing
    Dim mDateEnd As Date = Nothing
    ''' <summary>
    ''' Holds the SQL built during this request; ASP.NET creates a new page instance per request, so
    ''' the value does not survive postbacks, and paging therefore rebuilds the query.
    ''' </summary>
    Dim mString As String
    Dim getUsr As New SYNClass.ClassWeb
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        oConn = oMyConn.EstablishConnection
        ' This runs on postbacks too, so Panel1 stays hidden unless a click or paging handler
        ' later in the same request shows it.
        Panel1.Visible = False
        Panel2.Visible = True
        Panel3.Visible = False

        Dim mStrColor As String = GlobalParam.AdminBGColor
        If mStrColor <> "" Then
            mStrColor = "&H" & Mid(mStrColor, 2)
            DataGrid1.HeaderStyle.BackColor = System.Drawing.Color.FromArgb(CInt(mStrColor))
        End If
    End Sub

    Private Sub Page_Unload(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Unload
        ' Closes the connection from Page_Load after all event handlers of the request have used
        ' it.
        If Not oConn Is Nothing Then oConn.Close()
    End Sub

    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        If RadioButton1.Checked = True Then
            DisableTextBox()
            Panel1.Visible = True
            ' The first half of the UNION returns cards joined to their member record and excludes
            ' MemberID 0.
            mString = "Select CardID, PayTypeID, CardNo, FORMAT(CurrentAmountMoney,2) as CurrentAmountMoney, " & _
                      "DATE_FORMAT(ExpireDate,'%d %b %Y')as ExpireDate, pf.MemberID, " & _
                      " CONCAT(m.MemberFirstName, ' ', m.MemberLastName) as FirstName, m.MemberTelephone, m.MemberMobile, " & _
                      " m.MemberCode From PrepaidCardInfo pf, Members m " & _
                      "Where pf.Deleted = 0 AND pf.MemberID = m.MemberID AND pf.MemberID <> 0 " & _
                      "AND PayTypeID = 9 "
            mString += " UNION "
            ' The second half returns cards with MemberID zero or below and fills the member
            ' columns with placeholders, so both selects yield the same ten columns; the ORDER BY
            ' sorts the combined result.
            mString += "Select CardID, PayTypeID, CardNo, FORMAT(CurrentAmountMoney,2) as CurrentAmountMoney, '' as ExpireDate, " & _
                       "MemberID, " & _
                       " CONCAT('NoMember', ' ', ' ') as FirstName, 'xxx' as MemberTelephone," & _
                       "'xxx' as MemberMobile,'xxx' as MemberCode  From PrepaidCardInfo " & _
                       " Where Deleted = 0 AND MemberID <= 0 AND PayTypeID = 9 " & _
                       " Order by FirstName,  CardNo "
            myBindData(mString)

        Else
            ' Search mode only enables the boxes here; the query itself runs from
            ' btnSubmit1_Click.
            EnableTextBox()
        End If
    End Sub
    Sub myBindData(ByVal pStrSQL As String)
        Dim Dtb As DataTable
        Dim row As DataRow
        Dim C As Integer
        Dim dTotal As Double
        Try
            Dtb = SYNClass.ClassWeb.ListDataMember(pStrSQL, oConn)

            For C = 0 To Dtb.Rows.Count - 1


                ' The total is taken before the cell is overwritten, because afterwards it holds
                ' link HTML instead of a number; the FORMAT string is converted to Double
                ' implicitly.
                dTotal += Dtb.Rows(C)("CurrentAmountMoney")
                ' getAHrefPopUp wraps the shown amount in a link that opens CardDetail.aspx for
                ' this CardID and MemberCode in a 750 by 600 popup.
                Dtb.Rows(C)("CurrentAmountMoney") = getUsr.getAHrefPopUp(Dtb.Rows(C)("CurrentAmountMoney"), _
                                            "CardDetail.aspx?CardID=" & Dtb.Rows(C)("CardID") & "&MemberCode=" & Dtb.Rows(C)("MemberCode"), 750, 600)

            Next
            row = Dtb.NewRow
            row.Item("CardNo") = "<font color='#FF0000'>ยอดรวม</font>"
            ' Uses the current culture's "C" currency format, unlike the row amounts, which keep
            ' the database's FORMAT output.
            row.Item("CurrentAmountMoney") = dTotal.ToString("C")
            Dtb.Rows.Add(row)
            DataGrid1.DataSource = Dtb
            DataGrid1.DataBind()
        Catch ex As Exception
            DisplayAlert(ex.Message.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the member-only query and also shows Panel1; each non-empty box adds an ANDed prefix
    ''' match, so typing Som in txtByName appends And MemberFirstName Like 'Som%', and empty boxes
    ''' add nothing.
    ''' </summary>
    Function ChkData() As String

        Dim mString As String
        Dim Where As String

        Panel1.Visible = True


        mString = "Select CardID, PayTypeID, CardNo, FORMAT(CurrentAmountMoney,2) as CurrentAmountMoney, DATE_FORMAT(ExpireDate,'%d %b %Y')as ExpireDate, pf.MemberID, " & _
                      "  CONCAT(MemberFirstName, ' ', MemberLastName) as FirstName, " & _
                      "m.MemberTelephone, m.MemberMobile, " & _
                      " m.MemberCode From PrepaidCardInfo pf, Members m " & _
                      "Where pf.Deleted = 0 AND pf.MemberID = m.MemberID AND pf.MemberID <> 0 " & _
                      "AND PayTypeID = 9 "
        If txtByName.Text <> "" Then

            Where = " And MemberFirstName Like '" & EscapeSql(txtByName.Text) & "%'"
            mString &= Where
        End If
        If txtByLastName.Text <> "" Then

            Where = " And MemberLastName Like '" & EscapeSql(txtByLastName.Text) & "%'"
            mString &= Where

        End If
        If txtByPhone.Text <> "" Then

            Where = " And m.MemberTelephone Like '" & EscapeSql(txtByPhone.Text) & "%'"
            mString &= Where

        End If
        If txtByMoBile.Text <> "" Then


            Where = " And  m.MemberMobile Like '" & EscapeSql(txtByMoBile.Text) & "%'"
            mString &= Where

        End If
        If txtByMemberCode.Text <> "" Then

            Where = " And m.MemberCode Like '" & EscapeSql(txtByMemberCode.Text) & "%'"
            mString &= Where

        End If
        If txtByCardNo.Text <> "" Then

            Where = " And pf.CardNo Like '" & EscapeSql(txtByCardNo.Text) & "%'"
            mString &= Where

        End If

        Return mString
    End Function
    ''' <summary>
    ''' Returns an empty string for Nothing; otherwise it doubles backslashes and then single quotes
    ''' before the value is placed between quotes.
    ''' </summary>
    Private Function EscapeSql(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function
    Sub DisableTextBox()
        txtByName.Enabled = False
        txtByLastName.Enabled = False
        txtByPhone.Enabled = False
        txtByMoBile.Enabled = False
        txtByMemberCode.Enabled = False
        txtByCardNo.Enabled = False
        btnSubmit1.Enabled = False
    End Sub
    Sub EnableTextBox()
        txtByName.Enabled = True
        txtByLastName.Enabled = True
        txtByPhone.Enabled = True
        txtByMoBile.Enabled = True
        txtByMemberCode.Enabled = True
        txtByCardNo.Enabled = True

        btnSubmit1.Enabled = True
    End Sub
    Sub pageDataGrid1(ByVal source As Object, _
      ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs)

        ' The page index is set before rebinding, so DataBind shows the requested page of the
        ' freshly queried table.
        DataGrid1.CurrentPageIndex = e.NewPageIndex

        ' The radio button picks the query: search mode reruns ChkData with the current box
        ' contents, and any other mode rebuilds the full member and non-member UNION.
        If RadioButton2.Checked = True Then
            mString = ChkData()
            myBindData(mString)
        Else
            Panel1.Visible = True
            mString = "Select CardID, PayTypeID, CardNo, FORMAT(CurrentAmountMoney,2) as CurrentAmountMoney, " & _
                            "DATE_FORMAT(ExpireDate,'%d %b %Y')as ExpireDate, pf.MemberID, " & _
                            " CONCAT(m.MemberFirstName, ' ', m.MemberLastName) as FirstName, m.MemberTelephone, m.MemberMobile, " & _
                            " m.MemberCode From PrepaidCardInfo pf, Members m " & _
                            "Where pf.Deleted = 0 AND pf.MemberID = m.MemberID AND pf.MemberID <> 0 " & _
                            "AND PayTypeID = 9 "
            mString += " UNION "
            mString += "Select CardID, PayTypeID, CardNo, FORMAT(CurrentAmountMoney,2) as CurrentAmountMoney, '' as ExpireDate, " & _
                              "MemberID, " & _
                              " CONCAT('NoMember', ' ', ' ') as FirstName, 'xxx' as MemberTelephone," & _
                              "'xxx' as MemberMobile,'xxx' as MemberCode  From PrepaidCardInfo " & _
                              " Where Deleted = 0 AND MemberID <= 0 AND PayTypeID = 9 " & _
                              " Order by FirstName,  CardNo "
            myBindData(mString)
        End If
    End Sub
    Sub DisplayAlert(ByVal message As String)
        RegisterClientScriptBlock(Guid.NewGuid().ToString(), _
           "<script language=""JavaScript"">" & GetAlertScript(message) & "</script>")
    End Sub
    Function GetAlertScript(ByVal message As String) As String
        Return "alert('" & message.Replace("'", "\'") & "');"
    End Function
    ''' <summary>
    ''' Because this uses RegisterStartupScript, window.open runs once the page has loaded; url and
    ''' options go into double-quoted JavaScript strings exactly as given.
    ''' </summary>
    Sub DisplayPopup(ByVal url As String, ByVal options As String)
        RegisterStartupScript(Guid.NewGuid().ToString(), _
           "<script language=""JavaScript"">" & GetPopupScript(url, options) & "</script>")
    End Sub
    Function GetPopupScript(ByVal url As String, ByVal options As String) As String
        Return "var w = window.open(""" & url & """, null, """ & options & """);"
    End Function

    Private Sub btnSubmit1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit1.Click
        ' The search runs only in RadioButton2 mode, and in any other mode the click does nothing.
        If RadioButton2.Checked = True Then
            mString = ChkData()
            myBindData(mString)
        End If

    End Sub
End Class
End Namespace
