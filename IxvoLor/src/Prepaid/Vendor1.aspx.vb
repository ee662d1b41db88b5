' Code-behind for a report page that lists vendor documents of type 2 with their summed line
' prices. On first load it fills a vendor-group drop-down, a vendor list for the selected group
' and a product-level list. On OK, ChkData builds the base query plus IN filters from the selected
' list items, ChkTextBox adds optional date bounds, joins and the GROUP BY, and mBindData runs the
' query and reshapes the rows into a grid with a final total row. All methods share the oConn
' connection, the pStrSQL string, the dt table and the i and j counters held in fields.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data
Imports SYNClass
Imports Microsoft.Data.Odbc
Imports POSMySQL

Namespace Prepaid
Public Class Vendor1
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Shared by every bind method; Page_Load assigns it from EstablishConnection, and each bind
    ''' method closes it when it finishes.
    ''' </summary>
    Private oConn As New OdbcConnection
    Private oMyConn As New POSControl.CDBUtil
    ''' <summary>
    ''' Holds the most recent SQL text. SelectGroup, the two list binders and mBindData each
    ''' overwrite it before they query.
    ''' </summary>
    Private pStrSQL As String
    Private getUsr As New ClassWeb
    Private dt As DataTable
    Private dt1 As DataTable
    ''' <summary>
    ''' Class-level loop counters that several methods reuse, so no method may rely on their values
    ''' from an earlier call.
    ''' </summary>
    Private i, j As Integer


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

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strColor As String
        ' Parses a colour string by dropping its first character and adding the VB hex prefix. For
        ' example, "#336699" becomes "&H336699", and CInt turns that into 3368601.
        oConn = oMyConn.EstablishConnection
        strColor = GlobalParam.AdminBGColor
        If strColor <> "" Then
            strColor = "&H" & Mid(strColor, 2)
            DataGrid1.HeaderStyle.BackColor = System.Drawing.Color.FromArgb(CInt(strColor))
            DataGrid1.FooterStyle.BackColor = System.Drawing.Color.FromArgb(CInt(strColor))
        End If
        ' The lists are filled only on the first request; mBindDataGroup must run before
        ' SelectGroup, which reads the drop-down's selected item.
        If Not IsPostBack Then
            Panel2.Visible = False
            Panel3.Visible = False
            mBindDataGroup()
            mBindProductLevel()
            SelectGroup()
        End If
        oConn.Close()
    End Sub

    ''' <summary>
    ''' Puts "All" first so that a fresh page selects it, then adds each undeleted group name.
    ''' </summary>
    Sub mBindDataGroup()

        pStrSQL = "Select VendorGroupName From VendorGroup Where Deleted = 0"
        Try
            DropDownList1.Items.Add("All")
            dt = ClassWeb.ListDataMember(pStrSQL, oConn)
            For i = 0 To dt.Rows.Count - 1
                DropDownList1.Items.Add(dt.Rows(i).Item("VendorGroupName"))
            Next
        Catch ex As Exception
            DisplayAlert(ex.Message.ToString)
        End Try
        oConn.Close()
    End Sub

    ''' <summary>
    ''' Has the event-handler signature so it can handle drop-down changes; it simply refreshes the
    ''' vendor list.
    ''' </summary>
    Sub mySelectGroup(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SelectGroup()
    End Sub

    Sub SelectGroup()
        Dim pStrSQL1 As String
        Dim pStrSQL2 As String
        ' Escapes backslashes and doubles single quotes in the group name before placing it inside
        ' the quoted SQL literal.
        pStrSQL1 = " Select vd.VendorID,vg.VendorGroupID,vd.VendorName From Vendors vd,VendorGroup vg Where vg.Deleted = 0 and vg.VendorGroupName = '" + DropDownList1.SelectedItem.Text.ToString.Replace("\", "\\").Replace("'", "''") + "' and vd.VendorGroupID = vg.VendorGroupID;"
        pStrSQL2 = " Select vd.VendorID,vg.VendorGroupID,vd.VendorName From Vendors vd,VendorGroup vg Where vg.Deleted = 0  and vd.VendorGroupID = vg.VendorGroupID;"
        ' Choosing "All" uses the query with no group-name condition, which lists vendors from
        ' every undeleted group.
        If DropDownList1.SelectedItem.Text.ToString <> "All" Then
            pStrSQL = pStrSQL1
        Else
            pStrSQL = pStrSQL2
        End If

        Try
            dt = ClassWeb.ListDataMember(pStrSQL, oConn)
            ListBox1.DataSource = dt
            ListBox1.DataTextField = "VendorName"
            ListBox1.DataValueField = "VendorID"
            ListBox1.DataBind()
        Catch ex As Exception
            DisplayAlert(ex.Message.ToString)
        End Try
        oConn.Close()
    End Sub

    ''' <summary>
    ''' Fills the product-level list with the levels flagged IsInv = 1; the selected IDs are read
    ''' later in ChkData.
    ''' </summary>
    Sub mBindProductLevel()

        pStrSQL = "Select ProductLevelID,ProductLevelName From ProductLevel " & _
        " Where IsInv = 1"
        Try
            dt = ClassWeb.ListDataMember(pStrSQL, oConn)
            ListBox2.DataSource = dt
            ListBox2.DataTextField = "ProductLevelName"
            ListBox2.DataValueField = "ProductLevelID"
            ListBox2.DataBind()
        Catch ex As Exception
            DisplayAlert(ex.Message.ToString)
        End Try
        oConn.Close()
    End Sub


    Sub DisplayAlert(ByVal message As String)
        ' A fresh Guid key keeps each alert registered in one request separate, because blocks
        ' that share a key are registered only once.
        RegisterClientScriptBlock(Guid.NewGuid.ToString, "<script language=""JavaScript"">" & GetAlertScript(message) & "</script>")
    End Sub

    Function GetAlertScript(ByVal message As String) As String
        ' Escapes single quotes so the message stays inside the JavaScript string literal. For
        ' example, it's becomes alert('it\'s');.
        Return "alert(" & "'" & message.Replace("'", "\'") & "'" & ");"
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        mBindData()
    End Sub

    ''' <summary>
    ''' Returns the base query plus an IN filter for each list that has a selection; SelectedIndex
    ''' &lt;&gt; -1 means at least one item in that list is selected.
    ''' </summary>
    Function ChkData() As String
        Dim pStrSQL1 As String
        Dim pI As ListItem
        Dim pStrVendor, pStrPL As String
        ' The WHERE clause ends without joins or grouping, so ChkTextBox must append them after
        ' any date filters.
        pStrSQL1 = "Select DISTINCT vd.VendorID,vd.VendorName,dt.DocumentTypeHeader,doc.DocumentMonth,doc.DocumentYear, " & _
        "doc.DocumentNumber,DATE_FORMAT(doc.DocumentDate,'%d %b %Y')as DocumentDate, FORMAT(SUM(((dd.ProductAmount*dd.ProductPricePerUnit)-dd.ProductDiscount)),2) as Price, " & _
        "pt.YearSetting,doc.DocumentIDRef,pl.ProductLevelName " & _
        "From ProductLevel pl,Document doc,ProductLevel pd,Vendors vd,DocDetail dd, DocumentType dt,Property pt,VendorGroup vg " & _
        "Where pl.IsInv = 1 and doc.DocumentTypeID = 2 and pd.ProductLevelID = pl.ProductLevelID"

        If ListBox1.SelectedIndex <> -1 And ListBox2.SelectedIndex <> -1 Then
            For Each pI In ListBox1.Items
                If pI.Selected = True Then
                    pStrVendor = pStrVendor & pI.Value.ToString & ","
                End If
            Next
            For Each pI In ListBox2.Items
                If pI.Selected = True Then
                    pStrPL = pStrPL & pI.Value.ToString & ","
                End If
            Next
            ' The loops leave a trailing comma that Substring removes. For example, selected IDs 3
            ' and 7 give "3,7," and then "in (3,7)".
            ChkData = pStrSQL1 & " and vd.VendorID in (" & pStrVendor.Substring(0, pStrVendor.Length - 1) & ") and pl.ProductLevelID in ( " & pStrPL.Substring(0, pStrPL.Length - 1) & ")"

        ElseIf ListBox1.SelectedIndex <> -1 And ListBox2.SelectedIndex = -1 Then
            For Each pI In ListBox1.Items
                If pI.Selected = True Then
                    pStrVendor = pStrVendor & pI.Value.ToString & ","
                End If
            Next
            ChkData = pStrSQL1 & " and vd.VendorID in (" & pStrVendor.Substring(0, pStrVendor.Length - 1) & ")"
        ElseIf ListBox1.SelectedIndex = -1 And ListBox2.SelectedIndex <> -1 Then

            For Each pI In ListBox2.Items
                If pI.Selected = True Then
                    pStrPL = pStrPL & pI.Value.ToString & ","
                End If
            Next
            ChkData = pStrSQL1 & " and pl.ProductLevelID in ( " & pStrPL.Substring(0, pStrPL.Length - 1) & ")"
        ElseIf ListBox1.SelectedIndex = -1 And ListBox2.SelectedIndex = -1 Then
            ' With nothing selected in either list, only the fixed conditions apply.
            ChkData = pStrSQL1

        End If
    End Function

    ''' <summary>
    ''' Covers the four combinations of empty and filled date boxes. Any filled box that IsDate
    ''' rejects makes the function return "xxx", which mBindData treats as invalid input.
    ''' </summary>
    Function ChkTextBox() As String
        Dim pStrTxtBox As String
        ' The join conditions and GROUP BY are appended last because GROUP BY must follow every
        ' WHERE condition, including the date bounds.
        pStrTxtBox = " and vd.VendorID = doc.VendorID and doc.ProductLevelID = pl.ProductLevelID and " & _
        "doc.DocumentID = dd.DocumentID and doc.DocumentTypeID = dt.DocumentTypeID and vd.VendorGroupId = vg.VendorGroupId Group By doc.DocumentDate,vd.VendorName"
        If txtSelectStart.Text = "" And txtSelectEnd.Text = "" Then
            ChkTextBox = ChkData() & pStrTxtBox
        ElseIf txtSelectStart.Text <> "" And txtSelectEnd.Text = "" Then
            If IsDate(txtSelectStart.Text) Then
                ChkTextBox = ChkData() & " and doc.DocumentDate >=" & ClassWeb.FormatDate(CDate(txtSelectStart.Text)) & pStrTxtBox
            Else
                ChkTextBox = "xxx"
            End If
        ElseIf txtSelectStart.Text = "" And txtSelectEnd.Text <> "" Then
            If IsDate(txtSelectEnd.Text) Then
                ChkTextBox = ChkData() & " and doc.DocumentDate <=" & ClassWeb.FormatDate(CDate(txtSelectEnd.Text)) & pStrTxtBox
            Else
                ChkTextBox = "xxx"
            End If
        ElseIf txtSelectStart.Text <> "" And txtSelectEnd.Text <> "" Then
            If IsDate(txtSelectStart.Text) And IsDate(txtSelectEnd.Text) Then
                ChkTextBox = ChkData() & " and doc.DocumentDate >=" & ClassWeb.FormatDate(CDate(txtSelectStart.Text)) & " and doc.DocumentDate <=" & ClassWeb.FormatDate(CDate(txtSelectEnd.Text)) & pStrTxtBox
            Else
                ChkTextBox = "xxx"
            End If
        Else
        End If
    End Function

    ''' <summary>
    ''' Builds a display table whose five columns hold text only, so that the total row can carry
    ''' markup and a formatted currency string.
    ''' </summary>
    Sub mBindData()
        Dim pDataRow As DataRow
        Dim pDataTable As DataTable = New DataTable
        Dim pProductPrice As Double
        pDataTable.Columns.Add(New DataColumn("myDate", Type.GetType("System.String")))
        pDataTable.Columns.Add(New DataColumn("VendorName", Type.GetType("System.String")))
        pDataTable.Columns.Add(New DataColumn("ProductLevelName", Type.GetType("System.String")))
        pDataTable.Columns.Add(New DataColumn("RecieptNo", Type.GetType("System.String")))
        pDataTable.Columns.Add(New DataColumn("Price", Type.GetType("System.String")))
        ' A result of "xxx" from ChkTextBox stops the report and shows an alert instead.
        If ChkTextBox() <> "xxx" Then
            pStrSQL = ChkTextBox()

        Else
            DisplayAlert("ป้อนวันที่ผิด")
            Exit Sub
        End If

        Try
            dt = ClassWeb.ListDataMember(pStrSQL, oConn)
            j = 1
            For i = 0 To dt.Rows.Count - 1
                pDataRow = pDataTable.NewRow
                ' j stays one ahead of i, so each row compares its date with the next row's date.
                ' The date is shown only on the last row of each run of equal adjacent dates; for
                ' example, dates A, A, B display as blank, A, B.
                If j < dt.Rows.Count AndAlso dt.Rows(j).Item("DocumentDate") = dt.Rows(i).Item("DocumentDate") Then
                    pDataRow.Item("myDate") = ""
                Else
                    pDataRow.Item("myDate") = dt.Rows(i).Item("DocumentDate")
                End If
                pDataRow.Item("VendorName") = dt.Rows(i).Item("VendorName")
                pDataRow.Item("ProductLevelName") = dt.Rows(i).Item("ProductLevelName")
                pDataRow.Item("RecieptNo") = dt.Rows(i).Item("DocumentNumber")
                pDataRow.Item("Price") = dt.Rows(i).Item("Price")
                ' Price arrives as text from the two-decimal SQL FORMAT, so it is converted with
                ' CDbl for the running total.
                pProductPrice = pProductPrice + CDbl(dt.Rows(i).Item("Price"))
                j = j + 1
                pDataTable.Rows.Add(pDataRow)
            Next
            ' Adds a trailing total row that fills only RecieptNo and Price; "C" formats the total
            ' as currency for the current culture.
            pDataRow = pDataTable.NewRow
            pDataRow.Item("RecieptNo") = "<font color='#FF0000'>ยอดรวม</font>"
            pDataRow.Item("Price") = pProductPrice.ToString("C")
            pDataTable.Rows.Add(pDataRow)
            DataGrid1.DataSource = pDataTable
            DataGrid1.DataBind()
        Catch ex As Exception
            DisplayAlert(ex.Message.ToString)
        End Try
    End Sub


End Class
End Namespace
