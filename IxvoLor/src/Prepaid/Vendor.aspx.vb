' Lets the user pick vendors, product levels and an optional date range, then lists the matching
' purchase documents (DocumentTypeID 2) in a grid with a final total row. On the first request,
' Page_Load fills the group drop-down, the product-level list and the vendor list, and
' mySelectGroup reruns the vendor fill when a group is chosen. btnOK_Click ends in mBindData,
' which builds its query from ChkTextBox, and ChkTextBox in turn calls ChkData for the list
' filters. The methods share the connection, the query text, the result table and the loop counter
' held in the page's fields, and each query helper closes the connection after use.
Imports System
Imports System.Data
Imports Microsoft.Data.Odbc
Imports System.Data.OleDb
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Math
Imports System.Security.Cryptography
Imports SYNClass
Imports POSMySQL
Imports POSMySQL.POSControl
Namespace Prepaid
Public Class Vendor
    Inherits System.Web.UI.Page

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' Replaced on every request in Page_Load, and each data helper below closes it after its
    ''' query.
    ''' </summary>
    Dim oConn As New OdbcConnection
    Dim oMyConn As New CDBUtil
    Dim pStrSQL As String
    Dim getUsr As New ClassWeb
    ''' <summary>
    ''' Holds the result of whichever query ran last, because every binder reuses it.
    ''' </summary>
    Dim dt As DataTable
    Dim dt1 As DataTable
    ''' <summary>
    ''' The loop counter is a field shared by all the loops in this page.
    ''' </summary>
    Dim i As Integer

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        oConn = oMyConn.EstablishConnection
        Dim ABColor As String = GlobalParam.AdminBGColor


        ' The lists are filled only on the first request, so on postback the user's selections
        ' survive in view state and are not reset.
        If Not IsPostBack Then
            Me.Panel2.Visible = False
            Me.Panel3.Visible = False

            mBindDataGroup()
            mBindProductLevel()
            ' Must run after mBindDataGroup because it reads the drop-down's selected item; on the
            ' first load that is "All", so every vendor in a non-deleted group is listed.
            SelectGroup()

        End If
        oConn.Close()
    End Sub

    Sub mBindDataGroup()
        pStrSQL = "Select VendorGroupName From VendorGroup Where Deleted = 0"
        Try
            ' "All" is added before the groups, so it is the first item, and SelectGroup treats it
            ' as having no group filter.
            DropDownList1.Items.Add("All")
            dt = ClassWeb.ListDataMember(pStrSQL, oConn)
            For i = 0 To dt.Rows.Count - 1
                DropDownList1.Items.Add(dt.Rows(i).Item("VendorGroupName"))
            Next i
        Catch ex As Exception
            DisplayAlert(ex.Message.ToString)
        End Try
        oConn.Close()
    End Sub
    ''' <summary>
    ''' Event-handler signature that only delegates, so the vendor list can be refreshed from a
    ''' control event.
    ''' </summary>
    Sub mySelectGroup(ByVal sender As Object, ByVal e As EventArgs)
        SelectGroup()
    End Sub
    Sub SelectGroup()
        ' Backslashes and single quotes in the group name are doubled so the name stays inside the
        ' quoted SQL literal.
        Dim pStrSQL1 As String = " Select vd.VendorID,vg.VendorGroupID,vd.VendorName From Vendors vd,VendorGroup vg Where vg.Deleted = 0 and vg.VendorGroupName = '" & Me.DropDownList1.SelectedItem.Text.ToString.Replace("\", "\\").Replace("'", "''") & "' and vd.VendorGroupID = vg.VendorGroupID;"
        Dim pStrSQL2 As String = " Select vd.VendorID,vg.VendorGroupID,vd.VendorName From Vendors vd,VendorGroup vg Where vg.Deleted = 0  and vd.VendorGroupID = vg.VendorGroupID;"
        ' The choice is made by text, so a group actually named "All" would also list every
        ' vendor.
        If Not Me.DropDownList1.SelectedItem.Text.ToString = "All" Then
            pStrSQL = pStrSQL1
        Else
            pStrSQL = pStrSQL2
        End If

        Try
            dt = ClassWeb.ListDataMember(pStrSQL, oConn)
            Me.ListBox1.DataSource = dt
            Me.ListBox1.DataTextField = "VendorName"
            ' The values are VendorIDs, and ChkData later copies them into an IN list.
            Me.ListBox1.DataValueField = "VendorID"
            Me.ListBox1.DataBind()
        Catch ex As Exception
            DisplayAlert(ex.Message.ToString)
        End Try
        oConn.Close()
    End Sub
    Sub mBindProductLevel()
        ' Only levels with IsInv = 1 are offered, which matches the pl.IsInv = 1 condition in
        ' mBindData's query.
        pStrSQL = "Select ProductLevelID,ProductLevelName From ProductLevel  Where IsInv = 1"
        Try
            dt = ClassWeb.ListDataMember(pStrSQL, oConn)
            Me.ListBox2.DataSource = dt
            Me.ListBox2.DataTextField = "ProductLevelName"
            Me.ListBox2.DataValueField = "ProductLevelID"
            Me.ListBox2.DataBind()
        Catch ex As Exception
            DisplayAlert(ex.Message.ToString)
        End Try
        oConn.Close()

    End Sub

    Sub DisplayAlert(ByVal message As String)
        ' A fresh GUID key is used for each alert, so several alerts in one request are all
        ' registered instead of later ones being dropped as duplicate keys.
        RegisterClientScriptBlock(Guid.NewGuid.ToString, "<script language=""JavaScript"">" + GetAlertScript(message) + "</script>")
    End Sub
    Function GetAlertScript(ByVal message As String) As String
        ' Escapes single quotes so the message stays inside the JavaScript string, for example
        ' can't becomes alert('can\'t');.
        Return "alert('" + message.Replace("'", "\'") + "');"
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        pStrSQL = ChkData()
        mBindData()
    End Sub
    ''' <summary>
    ''' Turns the multi-selections of both list boxes into an SQL fragment of IN filters. A
    ''' SelectedIndex of -1 means nothing is picked, and the four branches cover every combination.
    ''' For example, vendors 3 and 7 with level 2 give " and vd.VendorID in (3,7) and
    ''' pl.ProductLevelID in ( 2)".
    ''' </summary>
    Function ChkData() As String

        If Not Me.ListBox1.SelectedIndex = -1 And Not Me.ListBox2.SelectedIndex = -1 Then
            Dim str As String
            Dim lItem As ListItem

            Dim strVendor, strProductLevel As String
            ' Each selected value is followed by a comma. The Substring below drops the last one,
            ' and it is safe because the branch guarantees at least one selected item.
            For Each lItem In Me.ListBox1.Items
                If lItem.Selected Then
                    strVendor = strVendor & lItem.Value.ToString & ","
                End If
            Next
            For Each lItem In Me.ListBox2.Items
                If lItem.Selected Then
                    strProductLevel = strProductLevel & lItem.Value.ToString & ","
                End If
            Next
            str = " and vd.VendorID in (" & strVendor.Substring(0, strVendor.Length - 1) & _
                ") and pl.ProductLevelID in ( " & strProductLevel.Substring(0, strProductLevel.Length - 1) & ")"
            Return str
        ElseIf Not Me.ListBox1.SelectedIndex = -1 And Me.ListBox2.SelectedIndex = -1 Then
            Dim str As String
            Dim lItem As ListItem
            Dim strVendor As String
            For Each lItem In Me.ListBox1.Items
                If lItem.Selected Then
                    strVendor = strVendor & lItem.Value.ToString & ","
                End If
            Next
            str = " and vd.VendorID in (" & strVendor.Substring(0, strVendor.Length - 1) & ")"
            Return str
        ElseIf Me.ListBox1.SelectedIndex = -1 And Not Me.ListBox2.SelectedIndex = -1 Then
            Dim str As String
            Dim lItem As ListItem
            Dim strProductLevel As String
            For Each lItem In Me.ListBox2.Items
                If lItem.Selected Then
                    strProductLevel = strProductLevel & lItem.Value.ToString & ","
                End If
            Next
            str = " and pl.ProductLevelID in ( " & strProductLevel.Substring(0, strProductLevel.Length - 1) & ")"
            Return str
        ElseIf Me.ListBox1.SelectedIndex = -1 And Me.ListBox2.SelectedIndex = -1 Then
            ' With neither list selected, no filter is added.
            Dim str As String
            str = ""
            Return str
        Else
        End If
    End Function

    ''' <summary>
    ''' Prefixes the join conditions and Group By with ChkData's filters and any date bounds, both
    ''' inclusive, and returns the marker when a non-empty box fails IsDate.
    ''' </summary>
    Function ChkTextBox() As String
        ' Joins a document to its vendor, product level, detail lines, type and vendor group.
        ' Grouping by DocumentDate makes the query's SUM add up all detail lines sharing a date.
        Dim str2 As String = " and vd.VendorID = doc.VendorID and doc.ProductLevelID = pl.ProductLevelID and doc.DocumentID = dd.DocumentID and doc.DocumentTypeID = dt.DocumentTypeID and vd.VendorGroupId = vg.VendorGroupId Group By doc.DocumentDate"
        'ไม่ใส่อะไรเลย
        If Me.txtSelectStart.Text = "" And Me.txtSelectEnd.Text = "" Then
            Dim str As String = ChkData() & str2
            Return str
        ElseIf Not Me.txtSelectStart.Text = "" And Me.txtSelectEnd.Text = "" Then
            If IsDate(Me.txtSelectStart.Text) Then
                Dim str As String = ChkData() & " and doc.DocumentDate >=" & ClassWeb.FormatDate(CDate(Me.txtSelectStart.Text)) & str2
                Return str
            Else
                Dim strError As String = "xxx"
                Return strError
            End If
        ElseIf Me.txtSelectStart.Text = "" And Not Me.txtSelectEnd.Text = "" Then
            If IsDate(Me.txtSelectEnd.Text) Then
                Dim str As String = ChkData() & " and doc.DocumentDate <=" & ClassWeb.FormatDate(CDate(Me.txtSelectEnd.Text)) & str2
                Return str
            Else
                Dim strError As String = "xxx"
                Return strError
            End If
        ElseIf Not Me.txtSelectStart.Text = "" And Not Me.txtSelectEnd.Text = "" Then
            ' Both dates must parse, and if either fails the whole filter is replaced by the
            ' marker.
            If IsDate(Me.txtSelectStart.Text) And IsDate(Me.txtSelectEnd.Text) Then
                Dim str As String = ChkData() & " and doc.DocumentDate >=" & ClassWeb.FormatDate(CDate(Me.txtSelectStart.Text)) & " and doc.DocumentDate <=" & ClassWeb.FormatDate(CDate(Me.txtSelectEnd.Text)) & str2
                Return str
            Else
                Dim strError As String = "xxx"
                Return strError
            End If
        Else
        End If

    End Function

    Sub mBindData()
        ' ChkTextBox returns the marker "xxx" when a typed date fails IsDate. Any other result is
        ' the filter text, which follows the purchase documents' Select and its Where.
        If ChkTextBox() <> "xxx" Then
            ' Price sums quantity times unit price minus discount over the grouped detail lines,
            ' and MySQL FORMAT turns it into text with two decimals.
            pStrSQL = "Select vd.VendorName,dt.DocumentTypeHeader,doc.DocumentMonth,doc.DocumentYear,doc.DocumentNumber,DATE_FORMAT(doc.DocumentDate,'%d %b %Y')as DocumentDate, " & _
                "FORMAT(SUM(((dd.ProductAmount*dd.ProductPricePerUnit)-dd.ProductDiscount)),2) as Price,pt.YearSetting,doc.DocumentIDRef " & _
                "From ProductLevel pl,Document doc,Vendors vd,DocDetail dd,DocumentType dt,Property pt,VendorGroup vg Where pl.IsInv = 1 and doc.DocumentTypeID = 2" & ChkTextBox()
        Else
            DisplayAlert("ป้อนวันที่ผิด")
            Exit Sub
        End If
        Dim dr As DataRow
        Try
            dt = ClassWeb.ListDataMember(pStrSQL, oConn)
            Dim total As Double
            Dim Strxxx As String
            ' An extra column holds the combined header text built for each row below.
            dt.Columns.Add(New DataColumn("RecieptNo", System.Type.GetType("System.String")))
            If dt.Rows.Count <> 0 Then
                ' YearSetting is read from the first row only and decides the year handling for
                ' every row. When it is 1, 543 is added to both years, so a stored 2000 is passed
                ' as 2543.
                If dt.Rows(0).Item("YearSetting") = 1 Then
                    For i = 0 To dt.Rows.Count - 1
                        ' The running total feeds the summary row added after the loops.
                        total += dt.Rows(i).Item("Price")
                        ' Looks up the document referenced by DocumentIDRef with type 1 and its
                        ' LangID 1 header. If it returns no row, Rows(0) throws and the Catch
                        ' shows the message without binding the grid.
                        Strxxx = "Select dt.DocumentTypeHeader,doc.DocumentMonth, doc.DocumentYear, doc.DocumentNumber, DATE_FORMAT(doc.DocumentDate,'%d %b %Y')as DocumentDate From Document doc,DocumentType dt Where(doc.DocumentTypeID = 1 And doc.DocumentID = " & _
                            dt.Rows(i).Item("DocumentIDRef") & " and dt.LangID = 1) and doc.DocumentTypeID = dt.DocumentTypeID"
                        dt1 = ClassWeb.ListDataMember(Strxxx, oConn)
                        ' The value is this row's header, then "<br>", then the linked document's
                        ' header.
                        dt.Rows(i).Item("RecieptNo") = ClassWeb.GetReceiptHeader(dt.Rows(i).Item("DocumentTypeHeader"), (dt.Rows(i).Item("DocumentYear") + 543), dt.Rows(i).Item("DocumentMonth"), dt.Rows(i).Item("DocumentNumber")) & "<br>" & ClassWeb.GetReceiptHeader(dt1.Rows(0).Item("DocumentTypeHeader"), (dt1.Rows(0).Item("DocumentYear") + 543), dt1.Rows(0).Item("DocumentMonth"), dt1.Rows(0).Item("DocumentNumber"))
                    Next i
                Else
                    For i = 0 To dt.Rows.Count - 1
                        total += dt.Rows(i).Item("Price")
                        Strxxx = "Select dt.DocumentTypeHeader,doc.DocumentMonth, doc.DocumentYear, doc.DocumentNumber, DATE_FORMAT(doc.DocumentDate,'%d %b %Y')as DocumentDate From Document doc,DocumentType dt Where(doc.DocumentTypeID = 1 And doc.DocumentID = " & _
                            dt.Rows(i).Item("DocumentIDRef") & " and dt.LangID = 1) and doc.DocumentTypeID = dt.DocumentTypeID"
                        dt1 = ClassWeb.ListDataMember(Strxxx, oConn)
                        ' Neither this row's own year nor the linked document's year is shifted
                        ' here.
                        dt.Rows(i).Item("RecieptNo") = ClassWeb.GetReceiptHeader(dt.Rows(i).Item("DocumentTypeHeader"), (dt.Rows(i).Item("DocumentYear")), dt.Rows(i).Item("DocumentMonth"), dt.Rows(i).Item("DocumentNumber")) & "<br>" & ClassWeb.GetReceiptHeader(dt1.Rows(0).Item("DocumentTypeHeader"), (dt1.Rows(0).Item("DocumentYear")), dt1.Rows(0).Item("DocumentMonth"), dt1.Rows(0).Item("DocumentNumber"))
                    Next i
                End If

            End If
            ' The summary row is added even when no documents match, in which case the total is
            ' zero. Price is formatted as currency for the current culture.
            dr = dt.NewRow
            dr("RecieptNo") = "<font color='#FF0000'>ยอดรวม</font>"
            dr("Price") = total.ToString("C")
            dt.Rows.Add(dr)
            Me.DataGrid1.DataSource = dt
            Me.DataGrid1.DataBind()

        Catch ex As Exception
            ' On any failure the grid keeps its previous binding and only the alert appears.
            DisplayAlert(ex.Message.ToString)
        End Try
    End Sub

End Class
End Namespace
