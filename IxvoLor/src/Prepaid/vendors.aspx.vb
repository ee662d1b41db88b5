' Builds a filtered report page of vendor documents and their referenced receipts, with totals,
' from the database through ODBC. On the first load, Page_Load fills the group, product-level and
' vendor drop-downs, in that order. Clicking OK runs mBindData, which asks ChkTextBox for the SQL
' text. ChkTextBox gets the drop-down filters from ChkData and adds the date range and join
' clauses. mBindData then runs a second lookup for each row, adds a total row and binds the result
' to the grid. The module-level dt and i are reused by several methods, so they hold whatever the
' last query or loop left in them.
Imports System.Drawing
Imports System.Data
Imports Microsoft.Data.Odbc
Imports POSMySQL.POSControl
Imports SYNClass.ClassWeb

Namespace Prepaid
Public Class Vendors
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Replaced on every request by the connection from EstablishConnection in Page_Load; each
    ''' binder passes it to ListDataMember.
    ''' </summary>
    Private oConn As New OdbcConnection
    Private oMyConn As New CDBUtil
    ''' <summary>
    ''' Scratch SQL text shared by the binders; each one overwrites it before use, so a later call
    ''' never sees an earlier query.
    ''' </summary>
    Private pStrSQL As String
    Private getUsr As New SYNClass.ClassWeb
    ''' <summary>
    ''' dt holds the current main result and dt1 the per-row document lookup in mBindData; they are
    ''' shared fields, not locals.
    ''' </summary>
    Dim dt, dt1 As DataTable
    ''' <summary>
    ''' Shared loop counter used by every binding loop, so those loops must not run inside one
    ''' another.
    ''' </summary>
    Dim i As Integer

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    ''' <summary>
    ''' Vendor group filter; its first item is "All", which disables the group condition.
    ''' </summary>
    Protected WithEvents DropDownList1 As System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' Vendor filter, refilled by SelectGroup whenever the group selection is applied.
    ''' </summary>
    Protected WithEvents DropDownList2 As System.Web.UI.WebControls.DropDownList
    Protected WithEvents Panel1 As System.Web.UI.WebControls.Panel
    Protected WithEvents DataGrid1 As System.Web.UI.WebControls.DataGrid
    ''' <summary>
    ''' Panel2 and Panel3 wrap the start and end calendars; they are shown by the select buttons and
    ''' hidden after a date is picked.
    ''' </summary>
    Protected WithEvents Panel2 As System.Web.UI.WebControls.Panel
    Protected WithEvents Panel3 As System.Web.UI.WebControls.Panel
    Protected WithEvents Calendar1 As System.Web.UI.WebControls.Calendar
    Protected WithEvents Calendar2 As System.Web.UI.WebControls.Calendar
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents Label3 As System.Web.UI.WebControls.Label
    Protected WithEvents Label4 As System.Web.UI.WebControls.Label
    Protected WithEvents btnSelectStart As System.Web.UI.WebControls.Button
    Protected WithEvents btnSelectEnd As System.Web.UI.WebControls.Button
    Protected WithEvents txtSelectStart As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtSelectEnd As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label5 As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Product level filter, limited to levels with IsInv = 1.
    ''' </summary>
    Protected WithEvents DropDownList3 As System.Web.UI.WebControls.DropDownList
    Protected WithEvents btnCancel As System.Web.UI.WebControls.Button
    Protected WithEvents btnOK As System.Web.UI.WebControls.Button

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Connects, colours the grid header and footer, and binds the filters only on the first
    ''' request, so postbacks keep the user's selections.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim str As String
        oConn = oMyConn.EstablishConnection
        ' AdminBGColor is treated as "#RRGGBB". The "#" is replaced with "&H" so VB converts the
        ' text to an Integer for FromArgb; for example "#FFCC00" becomes "&HFFCC00", which is
        ' 16763904.
        str = GlobalParam.AdminBGColor
        If str <> "" Then
            str = "&H" & Mid(str, 2)
            DataGrid1.HeaderStyle.BackColor = Color.FromArgb(str)
            DataGrid1.FooterStyle.BackColor = Color.FromArgb(str)
        End If

        If Not IsPostBack Then
            Panel2.Visible = False
            Panel3.Visible = False
            ' Groups must be bound before SelectGroup, which reads DropDownList1.SelectedItem; on
            ' first load that is "All", so every vendor is listed.
            mBindDataGroup()
            mBindProductLevel()
            SelectGroup()
        End If
        oConn.Close()
    End Sub
    ''' <summary>
    ''' Fills the group list from non-deleted groups. It appends after "All" without clearing first,
    ''' so a second call would duplicate the items.
    ''' </summary>
    Sub mBindDataGroup()
        pStrSQL = "Select VendorGroupName From VendorGroup" & " Where Deleted = 0"
        Try
            DropDownList1.Items.Add("All")
            dt = ListDataMember(pStrSQL, oConn)
            For i = 0 To dt.Rows.Count - 1
                DropDownList1.Items.Add(dt.Rows(i).Item("VendorGroupName"))

            Next
        Catch ex As Exception
            DisplayAlert(ex.Message.ToString)
        End Try
        oConn.Close()
    End Sub
    ''' <summary>
    ''' Rebuilds the vendor list for the chosen group, or for every non-deleted group when "All" is
    ''' selected, always with "All" as the first item.
    ''' </summary>
    Sub SelectGroup()
        DropDownList2.Items.Clear()
        DropDownList2.Items.Add("All")
        Dim pStrSQL1 As String
        pStrSQL1 = "Select vg.VendorGroupID,vd.VendorName From Vendors vd,VendorGroup vg" _
        & " Where vg.Deleted = 0 and vg.VendorGroupName" _
        & " = '" & SqlText(DropDownList1.SelectedItem.Text.ToString) & "'" _
        & " and vd.VendorGroupID = vg.VendorGroupID" & ";"
        Dim pStr1 As String
        pStr1 = "Select vg.VendorGroupID,vd.VendorName From Vendors vd,VendorGroup vg" _
        & " Where vg.Deleted = 0  and vd.VendorGroupID = vg.VendorGroupID;"
        ' Chooses between the group-filtered query and the unfiltered one; the group name is
        ' escaped with SqlText before it is embedded.
        If DropDownList1.SelectedItem.Text.ToString <> "All" Then
            pStrSQL = pStrSQL1
        Else
            pStrSQL = pStr1
        End If
        Try
            dt = ListDataMember(pStrSQL, oConn)
            For i = 0 To dt.Rows.Count - 1
                DropDownList2.Items.Add(dt.Rows(i).Item("VendorName"))
            Next
        Catch ex As Exception
            DisplayAlert(ex.Message.ToString)
        End Try
        oConn.Close()
    End Sub
    ''' <summary>
    ''' Uses the event-handler signature but has no Handles clause; it only delegates to
    ''' SelectGroup.
    ''' </summary>
    Sub mySelectGroup(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call SelectGroup()
    End Sub
    ''' <summary>
    ''' Clears before adding, unlike mBindDataGroup, so repeated calls leave a single "All" followed
    ''' by the levels.
    ''' </summary>
    Sub mBindProductLevel()
        pStrSQL = "Select ProductLevelName From ProductLevel " _
        & " Where IsInv = 1"
        Try
            dt = ListDataMember(pStrSQL, oConn)
            DropDownList3.Items.Clear()
            DropDownList3.Items.Add("All")
            For i = 0 To dt.Rows.Count - 1
                DropDownList3.Items.Add(dt.Rows(i).Item("ProductLevelName"))
            Next
        Catch ex As Exception
            DisplayAlert(ex.Message.ToString)
        End Try
    End Sub
    Private Sub btnSelectStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectStart.Click
        Panel2.Visible = True
    End Sub
    Private Sub btnSelectEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectEnd.Click
        Panel3.Visible = True
    End Sub
    Private Sub Calendar1_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Calendar1.SelectionChanged
        ' The selected date is converted to text in the current culture. ChkTextBox later checks
        ' it with IsDate.
        txtSelectStart.Text = Calendar1.SelectedDate
        Panel2.Visible = False
    End Sub
    Private Sub Calendar2_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Calendar2.SelectionChanged
        txtSelectEnd.Text = Calendar2.SelectedDate
        Panel3.Visible = False
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        mBindData()

    End Sub
    ''' <summary>
    ''' Runs the report query and fills a RecieptNo column for each row. The value is this
    ''' document's number, then "&lt;br&gt;", then the number of the document referenced by
    ''' DocumentIDRef. A total row is appended at the end.
    ''' </summary>
    Sub mBindData()
        ' "xxx" is the marker ChkTextBox returns for an unparsable date; here it shows an alert
        ' and stops. The second call rebuilds the same SQL text.
        If ChkTextBox() <> "xxx" Then
            pStrSQL = ChkTextBox()
        Else
            DisplayAlert("ป้อนวันที่ผิด")
            Exit Sub
        End If
        Dim dr As DataRow
        Dim pStrSQL1 As String
        Dim sum As Double
        Try
            dt = ListDataMember(pStrSQL, oConn)
            dt.Columns.Add(New DataColumn("RecieptNo", Type.GetType("System.String")))
            If dt.Rows.Count <> 0 Then
                ' YearSetting is read only from the first row, and that value decides the branch
                ' for every row.
                If dt.Rows(0).Item("YearSetting") = 1 Then
                    For i = 0 To dt.Rows.Count - 1
                        ' Price comes back from SQL FORMAT as text; VB converts it to Double when
                        ' adding it to sum.
                        sum = sum + dt.Rows(i).Item("Price")
                        pStrSQL1 = "Select dt.DocumentTypeHeader,doc.DocumentMonth" _
                        & ", doc.DocumentYear, doc.DocumentNumber," _
                        & " DATE_FORMAT(doc.DocumentDate,'%d %b %Y')as DocumentDate" _
                        & " From Document doc,DocumentType dt" _
                        & " Where(doc.DocumentTypeID = 1 And doc.DocumentID = " _
                        & dt.Rows(i).Item("DocumentIDRef") _
                        & " and dt.LangID = 1)" _
                        & " and doc.DocumentTypeID = dt.DocumentTypeID"
                        ' If the referenced document has no row, dt1.Rows(0) throws. The Catch
                        ' then shows the message and the grid is not rebound.
                        dt1 = ListDataMember(pStrSQL1, oConn)
                        ' Both years have 543 added in this branch, so a DocumentYear of 2005 is
                        ' shown as 2548.
                        dt.Rows(i).Item("RecieptNo") = GetReceiptHeader(dt.Rows(i).Item("DocumentTypeHeader"), _
                        dt.Rows(i).Item("DocumentYear") + 543, dt.Rows(i).Item("DocumentMonth") _
                        , dt.Rows(i).Item("DocumentNumber")) _
                        & "<br>" & GetReceiptHeader(dt1.Rows(0).Item("DocumentTypeHeader"), _
                         dt1.Rows(0).Item("DocumentYear") + 543, dt1.Rows(0).Item("DocumentMonth") _
                        , dt1.Rows(0).Item("DocumentNumber"))
                    Next
                Else
                    For i = 0 To dt.Rows.Count - 1
                        sum = sum + dt.Rows(i).Item("Price")
                        pStrSQL1 = "Select dt.DocumentTypeHeader,doc.DocumentMonth" _
                        & ", doc.DocumentYear, doc.DocumentNumber," _
                        & " DATE_FORMAT(doc.DocumentDate,'%d %b %Y')as DocumentDate" _
                        & " From Document doc,DocumentType dt" _
                        & " Where(doc.DocumentTypeID = 1 And doc.DocumentID = " _
                        & dt.Rows(i).Item("DocumentIDRef") _
                        & " and dt.LangID = 1)" _
                        & " and doc.DocumentTypeID = dt.DocumentTypeID"
                        dt1 = ListDataMember(pStrSQL1, oConn)
                        ' In this branch only the referenced document's year gets 543 added; the
                        ' row's own year is used as stored.
                        dt.Rows(i).Item("RecieptNo") = GetReceiptHeader(dt.Rows(i).Item("DocumentTypeHeader"), _
                        dt.Rows(i).Item("DocumentYear"), dt.Rows(i).Item("DocumentMonth") _
                        , dt.Rows(i).Item("DocumentNumber")) _
                        & "<br>" & GetReceiptHeader(dt1.Rows(0).Item("DocumentTypeHeader"), _
                         dt1.Rows(0).Item("DocumentYear") + 543, dt1.Rows(0).Item("DocumentMonth") _
                        , dt1.Rows(0).Item("DocumentNumber"))
                    Next

                End If
            End If
            ' The total row is added even when the query returned nothing, so the grid then shows
            ' a single row with a zero total. Only RecieptNo and Price are set.
            dr = dt.NewRow
            dr.Item("RecieptNo") = "<font color='#FF0000'>ยอดรวม</font>"
            ' The "C" format uses the current culture's currency symbol and decimals.
            dr.Item("Price") = (sum).ToString("C")
            dt.Rows.Add(dr)
            DataGrid1.DataSource = dt
            DataGrid1.DataBind()
        Catch ex As Exception
            DisplayAlert(ex.Message.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Returns the full report SQL, or "xxx" if an entered date fails IsDate. The four branches
    ''' cover every empty or filled state of the two text boxes.
    ''' </summary>
    Function ChkTextBox() As String

        Dim pStrSQL3 As String
        ' Join conditions and the GROUP BY are added after all filters, because ChkData's text
        ' ends inside the WHERE clause.
        pStrSQL3 = " and vd.VendorID = doc.VendorID and doc.ProductLevelID" _
        & " = pl.ProductLevelID and doc.DocumentID = dd.DocumentID" _
        & " and doc.DocumentTypeID = dt.DocumentTypeID" _
        & " and vd.VendorGroupId = vg.VendorGroupId" _
        & " Group By doc.DocumentDate"
        If txtSelectStart.Text = "" And txtSelectEnd.Text = "" Then
            ChkTextBox = ChkData() & pStrSQL3
        ElseIf txtSelectStart.Text <> "" And txtSelectEnd.Text = "" Then
            If IsDate(txtSelectStart.Text) Then
                ' FormatDate's result is spliced directly after the operator without added quotes.
                ' If only the start is given, the range is open-ended: DocumentDate >= start.
                ChkTextBox = ChkData() & " and doc.DocumentDate >=" _
            & FormatDate(txtSelectStart.Text) & pStrSQL3
            Else
                ChkTextBox = "xxx"
            End If
        ElseIf txtSelectStart.Text = "" And txtSelectEnd.Text <> "" Then
            If IsDate(txtSelectEnd.Text) Then
                ChkTextBox = ChkData() & " and doc.DocumentDate <=" _
            & FormatDate(txtSelectEnd.Text) & pStrSQL3
            Else
                ChkTextBox = "xxx"
            End If
        ElseIf txtSelectStart.Text <> "" And txtSelectEnd.Text <> "" Then
            ' Both dates must parse. If either one fails, the whole result is "xxx", even when the
            ' other date is valid.
            If IsDate(txtSelectStart.Text) And IsDate(txtSelectEnd.Text) Then
                ChkTextBox = ChkData() & " and doc.DocumentDate >=" _
            & FormatDate(txtSelectStart.Text) _
            & " and doc.DocumentDate <=" & FormatDate(txtSelectEnd.Text) _
            & pStrSQL3
            Else
                ChkTextBox = "xxx"
            End If
        End If

    End Function
    ''' <summary>
    ''' Builds the SELECT and WHERE text and adds an equality condition for each drop-down not set
    ''' to "All". The eight ElseIf branches cover all eight combinations of the three choices.
    ''' Conditions are added in the order vendor, product level, group.
    ''' </summary>
    Function ChkData() As String
        Dim pStrSQL1, pStrSQL2, pStrSQL3 As String
        pStrSQL1 = " and vd.VendorName" _
                & " = '" & SqlText(DropDownList2.SelectedItem.Text.ToString) & "'"
        pStrSQL3 = " and vg.VendorGroupName" _
                & " = '" & SqlText(DropDownList1.SelectedItem.Text.ToString) & "'"
        pStrSQL2 = " and pl.ProductLevelName" _
        & " = '" & SqlText(DropDownList3.SelectedItem.Text.ToString) & "'"
        Dim pStrSQL4 As String
        ' Fixed conditions: pl.IsInv = 1 and doc.DocumentTypeID = 2. The joins between the listed
        ' tables come later from ChkTextBox.
        pStrSQL4 = "Select DISTINCT vd.VendorID,vd.VendorName,dt.DocumentTypeHeader" _
                    & ",doc.DocumentMonth,doc.DocumentYear, doc.DocumentNumber," _
                    & "DATE_FORMAT(doc.DocumentDate,'%d %b %Y')as DocumentDate" _
                    & ", FORMAT(SUM(((dd.ProductAmount*dd.ProductPricePerUnit)-dd.ProductDiscount)),2) as Price" _
                    & ", pt.YearSetting,doc.DocumentIDRef" _
                    & " From ProductLevel pl,Document doc,ProductLevel pd,Vendors vd," _
                    & "DocDetail dd, DocumentType dt,Property pt,VendorGroup vg" _
                    & " Where pl.IsInv = 1 and doc.DocumentTypeID = 2"
        If DropDownList1.SelectedItem.Text.ToString = "All" And DropDownList2.SelectedItem.Text.ToString = "All" And DropDownList3.SelectedItem.Text.ToString = "All" Then
            ChkData = pStrSQL4
        ElseIf DropDownList1.SelectedItem.Text.ToString = "All" And DropDownList2.SelectedItem.Text.ToString <> "All" And DropDownList3.SelectedItem.Text.ToString = "All" Then
            ChkData = pStrSQL4 & pStrSQL1
        ElseIf DropDownList1.SelectedItem.Text.ToString = "All" And DropDownList2.SelectedItem.Text.ToString = "All" And DropDownList3.SelectedItem.Text.ToString <> "All" Then
            ChkData = pStrSQL4 & pStrSQL2
        ElseIf DropDownList1.SelectedItem.Text.ToString <> "All" And DropDownList2.SelectedItem.Text.ToString = "All" And DropDownList3.SelectedItem.Text.ToString = "All" Then
            ChkData = pStrSQL4 & pStrSQL3
        ElseIf DropDownList1.SelectedItem.Text.ToString <> "All" And DropDownList2.SelectedItem.Text.ToString <> "All" And DropDownList3.SelectedItem.Text.ToString = "All" Then
            ChkData = pStrSQL4 & pStrSQL1 & pStrSQL3
        ElseIf DropDownList1.SelectedItem.Text.ToString = "All" And DropDownList2.SelectedItem.Text.ToString <> "All" And DropDownList3.SelectedItem.Text.ToString <> "All" Then
            ChkData = pStrSQL4 & pStrSQL1 & pStrSQL2
        ElseIf DropDownList1.SelectedItem.Text.ToString <> "All" And DropDownList2.SelectedItem.Text.ToString <> "All" And DropDownList3.SelectedItem.Text.ToString <> "All" Then
            ChkData = pStrSQL4 & pStrSQL1 & pStrSQL2 & pStrSQL3
        ElseIf DropDownList1.SelectedItem.Text.ToString <> "All" And DropDownList2.SelectedItem.Text.ToString = "All" And DropDownList3.SelectedItem.Text.ToString <> "All" Then
            ChkData = pStrSQL4 & pStrSQL2 & pStrSQL3
        End If

    End Function
    ''' <summary>
    ''' Doubles backslashes and single quotes for embedding in a quoted SQL string; for example,
    ''' Jo's becomes Jo''s and a\b becomes a\\b.
    ''' </summary>
    Function SqlText(ByVal value As String) As String
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function
    Sub DisplayAlert(ByVal message As String)
        ' A new Guid is used as the key each time, so several alerts in one request are all
        ' registered instead of being dropped as duplicate keys.
        Me.RegisterClientScriptBlock(System.Guid.NewGuid().ToString(), _
            "<script language=""JavaScript"">" & GetAlertScript(message) & "</script>")
    End Sub
    Function GetAlertScript(ByVal message As String) As String
        ' Single quotes in the message are backslash-escaped so the JavaScript string stays
        ' closed; for example, can't becomes alert('can\'t');.
        Return "alert('" & message.Replace("'", "\'") & "');"
    End Function

End Class
End Namespace
