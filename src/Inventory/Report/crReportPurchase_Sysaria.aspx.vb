Imports System.Data
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports POSMySQL.POSControl.CDBUtil
Imports MySql.Data.MySqlClient
Imports POSInventoryPOROModule
Imports pRoMiSeLanguage
Imports pRoMiSeProgramProperty
Imports ClsWebInventory
Imports pRoMiSeUtil

Partial Public Class Inventory_Report_CRReportPurchase_Sysaria
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Renders one inventory document as an inline PDF through a Crystal report. Page_Init picks
    ''' the report file, Page_Load reads the language, staff and document ids from the query string
    ''' and loads the document into docData through objInv. GenarateDataset then turns docData, plus
    ''' vendor, shop, staff and company lookups, into four named tables. Those tables become the
    ''' report's data source. objCnn is opened in Page_Load, shared by every lookup, and closed in
    ''' Page_Unload, so the lookups only work between those two events.
    ''' </summary>
    Private objDB As New POSMySQL.POSControl.CDBUtil
    ''' <summary>
    ''' Opened by objDB.EstablishConnection in Page_Load and passed to every lookup on this page;
    ''' Page_Unload closes it.
    ''' </summary>
    Private objCnn As New MySqlConnection
    ''' <summary>
    ''' Filled by LoadNewDocument; GenarateDataset reads every header, detail and summary value from
    ''' it, so it must be loaded first.
    ''' </summary>
    Private docData As Document_Data
    Private objInv As POSInventoryPOROModule.POSInventoryPOROModule
    Private InvC As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InvariantCulture
    ''' <summary>
    ''' These four defaults are used only when the matching query-string value is missing or, for
    ''' the last three, not numeric; InvId is then overwritten by CInt of InvenID.
    ''' </summary>
    Private InvId As Integer = 1
    ''' <summary>
    ''' A value of 2 switches the term-of-payment text and the spelled-out total in GenarateDataset
    ''' to the Thai variants; any other value gives the English text and an empty total text.
    ''' </summary>
    Private langID As Integer = 1
    Private staffID As Integer = 2
    Private staffRoleID As Integer = 2
    Private ListLangData As New List(Of pRoMiSeLanguage.Language_Data)
    Private pms_url As String = ""
    Private msgSave As String = ""
    Private msgApprove As String = ""
    Private msgCancel As String = ""
    Private msgDelete As String = ""
    Private ReceiveSetting As New ClsWebInventory.PropertyValue_Data
    ''' <summary>
    ''' Set once in Page_Init and read by reports.Load in Page_Load.
    ''' </summary>
    Private crPath As String = ""

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Every LangID value, including a missing one, maps to the same Thai report file, so
        ' changing the layout for one language means changing the branch for that value.
        If Request.QueryString("LangID") = 1 Then
            crPath = Server.MapPath("..\Report\CRPurchase_Sysaria-TH.rpt")
        ElseIf Request.QueryString("LangID") = 2 Then
            crPath = Server.MapPath("..\Report\CRPurchase_Sysaria-TH.rpt")
        Else
            crPath = Server.MapPath("..\Report\CRPurchase_Sysaria-TH.rpt")
        End If

    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Any exception in the steps below ends in the one plain message, including CInt on a
        ' missing or non-numeric InvenID, DocumentShopID or DocumentID.
        Try
            objCnn = objDB.EstablishConnection
            If Request.QueryString("LangID") IsNot Nothing And IsNumeric(Request.QueryString("LangID")) Then
                langID = CInt(Request.QueryString("LangID"))
            End If
            If Request.QueryString("StaffID") IsNot Nothing And IsNumeric(Request.QueryString("StaffID")) Then
                staffID = CInt(Request.QueryString("StaffID"))
            End If
            If Request.QueryString("StaffRoleID") IsNot Nothing And IsNumeric(Request.QueryString("StaffRoleID")) Then
                staffRoleID = CInt(Request.QueryString("StaffRoleID"))
            End If
            Me.pms_url = "&LangID=" + langID.ToString + "&StaffID=" + staffID.ToString + "&StaffRoleID=" + staffRoleID.ToString + "&InvenID=" + Request.QueryString("InvenID")

            Dim resultText As String = ""
            Dim shopList As New List(Of Shop_Data)
            ClsWebInventory.Shops.InventoryDefault(objDB, objCnn, staffRoleID, shopList, resultText)
            ' Must be set before objInv is built on the next lines, because the module takes the
            ' inventory id in its constructor.
            InvId = CInt(Request.QueryString("InvenID"))
            docData = New Document_Data
            objInv = New POSInventoryPOROModule.POSInventoryPOROModule(objDB, objCnn, staffID, InvId, langID)
            ' The old shop and document ids are passed as 0. When the load fails nothing is
            ' written to the response at all: no PDF and no error message.
            If LoadNewDocument(CInt(Request.QueryString("DocumentShopID")), CInt(Request.QueryString("DocumentID")), 0, 0, resultText) Then
                Dim dsPrint As DataSet = GenarateDataset()
                Using reports As New ReportDocument()
                    ' The viewer control is hidden because the PDF is streamed directly into the
                    ' response instead.
                    CrReport.Visible = False
                    reports.Load(crPath)
                    reports.SetDataSource(dsPrint)
                    ' Passing False sends the PDF inline rather than as a download, under the name
                    ' Document.
                    reports.ExportToHttpResponse(ExportFormatType.PortableDocFormat, Response, False, "Document")
                End Using
            End If

        Catch ex As Exception
            Response.Write("The document could not be printed.")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the result of objInv.LoadDocumentDetail unchanged; on success docData holds the
    ''' document, and resultText carries any message the module sets.
    ''' </summary>
    Public Function LoadNewDocument(ShopID As Integer, DocID As Integer, oldShopID As Integer, oldDocID As Integer, ByRef resultText As String) As Boolean

        If objInv.LoadDocumentDetail(DocID, ShopID, False, oldDocID, oldShopID, docData, resultText) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds four single-purpose tables: one header row, one row per detail line with an amount,
    ''' one summary row and one company row. The report reads these table and column names, so
    ''' renaming either breaks the binding. Every lookup failure is turned into empty strings rather
    ''' than an error, so the report always gets one header, one summary and one company row.
    ''' </summary>
    Public Function GenarateDataset() As DataSet
        Dim dsPrint As New DataSet
        Dim dtDocHeader As New DataTable
        Dim dtDocDetail As New DataTable
        Dim dtDocSum As New DataTable
        Dim dtCompanyProfile As New DataTable

        Dim drv_docheader As DataRow
        Dim drv_docDetail As DataRow
        Dim drv_docsum As DataRow
        Dim drv_comppro As DataRow

        Dim i As Integer
        Dim j As Integer
        Dim resultText As String = ""
        Dim shopInfo As New Shop_Data
        Dim StaffInfo As Staff_Data

        '//////////////////// Genarate Structure of DataTable of Document Header //////////////////////// 
        dtDocHeader.Clear()
        dtDocHeader.TableName = "dtDocHeader"
        dtDocHeader.Columns.Add("DocumentTypeName", GetType(String))
        dtDocHeader.Columns.Add("DocumentNumber", GetType(String))
        dtDocHeader.Columns.Add("DocumentRefNumber", GetType(String))
        dtDocHeader.Columns.Add("InvoiceRef", GetType(String))
        dtDocHeader.Columns.Add("DocumentDate", GetType(DateTime))
        dtDocHeader.Columns.Add("DocumentNote", GetType(String))
        dtDocHeader.Columns.Add("VendorCode", GetType(String))
        dtDocHeader.Columns.Add("VendorName", GetType(String))
        dtDocHeader.Columns.Add("VendorAddress1", GetType(String))
        dtDocHeader.Columns.Add("VendorAddress2", GetType(String))
        dtDocHeader.Columns.Add("VendorCity", GetType(String))
        dtDocHeader.Columns.Add("ProvinceName", GetType(String))
        dtDocHeader.Columns.Add("VendorZipCode", GetType(String))
        dtDocHeader.Columns.Add("VendorTelephone", GetType(String))
        dtDocHeader.Columns.Add("VendorTermOfPayment", GetType(String))
        dtDocHeader.Columns.Add("VendorCreditDay", GetType(String))
        dtDocHeader.Columns.Add("InventoryName", GetType(String))
        dtDocHeader.Columns.Add("ToInventoryName", GetType(String))
        dtDocHeader.Columns.Add("FromInventoryName", GetType(String))
        dtDocHeader.Columns.Add("VendorFax", GetType(String))
        dtDocHeader.Columns.Add("DueDate", GetType(String))
        dtDocHeader.Columns.Add("InsertBy", GetType(String))
        dtDocHeader.Columns.Add("UpdateBy", GetType(String))
        dtDocHeader.Columns.Add("ApproveBy", GetType(String))
        dtDocHeader.Columns.Add("CancelBy", GetType(String))
        dtDocHeader.Columns.Add("InsertDate", GetType(String))
        dtDocHeader.Columns.Add("UpdateDate", GetType(String))
        dtDocHeader.Columns.Add("ApproveDate", GetType(String))
        dtDocHeader.Columns.Add("CancelDate", GetType(String))

        '//////////////////// Genarate Structure of DataTable of Document Detail //////////////////////// 

        dtDocDetail.Clear()
        dtDocDetail.TableName = "dtDocDetail"
        dtDocDetail.Columns.Add("No", GetType(String))
        dtDocDetail.Columns.Add("MaterialCode", GetType(String))
        dtDocDetail.Columns.Add("MaterialName", GetType(String))
        dtDocDetail.Columns.Add("Amount", GetType(Decimal))
        dtDocDetail.Columns.Add("PricePerUnit", GetType(Decimal))
        dtDocDetail.Columns.Add("UnitName", GetType(String))
        dtDocDetail.Columns.Add("MaterialDiscount", GetType(Decimal))
        dtDocDetail.Columns.Add("MaterialVAT", GetType(Decimal))
        dtDocDetail.Columns.Add("MaterialVATType", GetType(String))
        dtDocDetail.Columns.Add("MaterialNetPrice", GetType(Decimal))

        '//////////////////////// Genarate Structure of DataTable of Document Summey  //////////////////////// 

        dtDocSum.Clear()
        dtDocSum.TableName = "dtDocSum"
        dtDocSum.Columns.Add("SubTotal", GetType(Decimal))
        dtDocSum.Columns.Add("Discount", GetType(Decimal))
        dtDocSum.Columns.Add("NetPrice", GetType(Decimal))
        dtDocSum.Columns.Add("TotalVAT", GetType(Decimal))
        dtDocSum.Columns.Add("GrandTotal", GetType(Decimal))
        dtDocSum.Columns.Add("GrandTotalText", GetType(String))

        '//////////////////////// Genarate Structure of DataTable of Document Company Profile  //////////////////////// 

        dtCompanyProfile.Clear()
        dtCompanyProfile.TableName = "dtCompanyprofile"
        dtCompanyProfile.Columns.Add("CompanyName", GetType(String))
        dtCompanyProfile.Columns.Add("CompanyAddress", GetType(String))
        dtCompanyProfile.Columns.Add("CompanyTelephone", GetType(String))
        dtCompanyProfile.Columns.Add("CompanyFax", GetType(String))
        dtCompanyProfile.Columns.Add("CompanyTaxId", GetType(String))


        '//////////////////////// Add Value to dtDocHeader  //////////////////////// 
        drv_docheader = dtDocHeader.NewRow
        drv_docheader("DocumentTypeName") = docData.DocumentTypeName
        drv_docheader("DocumentNumber") = docData.DocumentNumber
        drv_docheader("DocumentRefNumber") = docData.DocumentRefNumber
        drv_docheader("InvoiceRef") = docData.InvoiceRef
        drv_docheader("DocumentDate") = docData.DocumentDate
        ' Status 1 appends a fixed Thai-language status note to the printed note; other statuses
        ' print the note unchanged.
        If docData.DocumentStatus = 1 Then
            drv_docheader("DocumentNote") = docData.DocumentNote & "(Document Status : เอกสารยังไม่ได้รับการอนุมัติ)"
        Else
            drv_docheader("DocumentNote") = docData.DocumentNote
        End If
        Dim VendorInfo As Vendor_Data

        ' VendorInfo is only read inside the success branch, so a failed lookup leaves the vendor
        ' columns as empty strings instead of reading an unset structure.
        If Vendors.VendorInfo(objDB, objCnn, docData.VendorID, docData.VendorGroupID, langID, VendorInfo, resultText) Then
            drv_docheader("VendorCode") = VendorInfo.VendorCode
            drv_docheader("VendorName") = VendorInfo.VendorName
            ' The whole address is joined into VendorAddress1 with two spaces between parts. The
            ' separate address, city, province and zip columns are then blanked, so the report
            ' prints the address only once.
            Dim address1 As New System.Text.StringBuilder
            address1.Append(VendorInfo.VendorAddress1.ToString() + "  ")
            address1.Append(VendorInfo.VendorAddress2.ToString() + "  ")
            address1.Append(VendorInfo.VendorCity.ToString() + "  ")
            address1.Append(VendorInfo.VendorProvinceName.ToString() + "  ")
            address1.Append(VendorInfo.VendorZipCode.ToString())
            drv_docheader("VendorAddress1") = address1.ToString
            drv_docheader("VendorAddress2") = ""
            drv_docheader("VendorCity") = ""
            drv_docheader("ProvinceName") = ""
            drv_docheader("VendorZipCode") = ""
            drv_docheader("VendorTelephone") = VendorInfo.VendorTelephone
            drv_docheader("VendorFax") = VendorInfo.VendorFax
            ' TermOfPayment 1 and 2 give the Thai or the English words for cash and credit,
            ' depending on langID; any other value prints nothing.
            If langID = 2 Then
                If docData.TermOfPayment = 1 Then
                    drv_docheader("VendorTermOfPayment") = "เงินสด"
                ElseIf docData.TermOfPayment = 2 Then
                    drv_docheader("VendorTermOfPayment") = "เครดิต"
                Else
                    drv_docheader("VendorTermOfPayment") = ""
                End If
            Else
                If docData.TermOfPayment = 1 Then
                    drv_docheader("VendorTermOfPayment") = "Cash"
                ElseIf docData.TermOfPayment = 2 Then
                    drv_docheader("VendorTermOfPayment") = "Credit"
                Else
                    drv_docheader("VendorTermOfPayment") = ""
                End If
            End If

            drv_docheader("VendorCreditDay") = docData.CreditDay
        Else
            drv_docheader("VendorCode") = ""
            drv_docheader("VendorName") = ""
            drv_docheader("VendorAddress1") = ""
            drv_docheader("VendorAddress2") = ""
            drv_docheader("VendorCity") = ""
            drv_docheader("ProvinceName") = ""
            drv_docheader("VendorZipCode") = ""
            drv_docheader("VendorTelephone") = ""
            drv_docheader("VendorFax") = ""
            drv_docheader("VendorTermOfPayment") = ""
            drv_docheader("VendorCreditDay") = ""
        End If

        ' One shopInfo instance is reused for the three inventory lookups. Each column is written
        ' right after its own successful call, and a failed call gives an empty name.
        If Shops.ShopInfo(objDB, objCnn, docData.DocumentInventoryID, shopInfo, resultText) Then
            drv_docheader("InventoryName") = shopInfo.ProductLevelName
        Else
            drv_docheader("InventoryName") = ""

        End If
        If Shops.ShopInfo(objDB, objCnn, docData.DocumentToInventoryID, shopInfo, resultText) Then
            drv_docheader("ToInventoryName") = shopInfo.ProductLevelName

        Else
            drv_docheader("ToInventoryName") = ""

        End If
        If Shops.ShopInfo(objDB, objCnn, docData.DocumentFromInventoryID, shopInfo, resultText) Then
            drv_docheader("FromInventoryName") = shopInfo.ProductLevelName
        Else
            drv_docheader("FromInventoryName") = ""

        End If
        ' A DateTime compared with Nothing tests for its default value, which is treated as unset
        ' and printed empty. Otherwise the format gives an unpadded day and a two-digit month,
        ' e.g. day 5, month 3, 14:07 becomes "5/03/yyyy 14:07".
        If docData.DueDate = Nothing Then
            drv_docheader("DueDate") = ""
        Else
            drv_docheader("DueDate") = docData.DueDate.ToString("d/MM/yyyy HH:mm", InvC)
        End If
        ' StaffInfo is reused for the four lookups. Each name is first name, two spaces and last
        ' name, and a failed lookup gives an empty string.
        If Staffs.StaffInfo(objDB, objCnn, docData.InsertStaffID, StaffInfo, resultText) Then
            drv_docheader("InsertBy") = StaffInfo.StaffFirstName & "  " & StaffInfo.StaffLastName
        Else
            drv_docheader("InsertBy") = ""
        End If
        If Staffs.StaffInfo(objDB, objCnn, docData.UpdateStaffID, StaffInfo, resultText) Then
            drv_docheader("UpdateBy") = StaffInfo.StaffFirstName & "  " & StaffInfo.StaffLastName
        Else
            drv_docheader("UpdateBy") = ""
        End If
        If Staffs.StaffInfo(objDB, objCnn, docData.ApproveDocStaffID, StaffInfo, resultText) Then
            drv_docheader("ApproveBy") = StaffInfo.StaffFirstName & "  " & StaffInfo.StaffLastName
        Else
            drv_docheader("ApproveBy") = ""
        End If
        If Staffs.StaffInfo(objDB, objCnn, docData.CancelStaffID, StaffInfo, resultText) Then
            drv_docheader("CancelBy") = StaffInfo.StaffFirstName & "  " & StaffInfo.StaffLastName
        Else
            drv_docheader("CancelBy") = ""
        End If
        ' Insert and update dates are always printed with seconds. Approve and cancel dates are
        ' blank while unset, since a document may never be approved or cancelled.
        drv_docheader("InsertDate") = docData.InsertDate.ToString("d/MM/yyyy HH:mm:ss", InvC)
        drv_docheader("UpdateDate") = docData.UpdateDate.ToString("d/MM/yyyy HH:mm:ss", InvC)
        If docData.ApproveDate = Nothing Then
            drv_docheader("ApproveDate") = ""
        Else
            drv_docheader("ApproveDate") = docData.ApproveDate.ToString("d/MM/yyyy HH:mm:ss", InvC)
        End If
        If docData.CancelDate = Nothing Then
            drv_docheader("CancelDate") = ""
        Else
            drv_docheader("CancelDate") = docData.CancelDate.ToString("d/MM/yyyy HH:mm:ss", InvC)
        End If

        dtDocHeader.Rows.Add(drv_docheader)
        dsPrint.Tables.Add(dtDocHeader)

        '//////////////////////// Add Value to dtDocDetail  //////////////////////// 

        j = 1
        If docData.DocDetailList.Count > 0 Then
            For i = 0 To docData.DocDetailList.Count - 1
                ' Lines with a zero or negative amount are left out of the report entirely.
                If docData.DocDetailList(i).Amount > 0 Then
                    drv_docDetail = dtDocDetail.NewRow
                    drv_docDetail("No") = j
                    ' The supplier's own material code is preferred; the internal code is printed
                    ' only when the supplier code is empty.
                    If docData.DocDetailList(i).SupplierMaterialCode.ToString() <> "" Then
                        drv_docDetail("MaterialCode") = docData.DocDetailList(i).SupplierMaterialCode.ToString()
                    Else
                        drv_docDetail("MaterialCode") = docData.DocDetailList(i).MaterialCode.ToString()
                    End If

                    drv_docDetail("MaterialName") = docData.DocDetailList(i).MaterialName.ToString()
                    drv_docDetail("Amount") = docData.DocDetailList(i).Amount
                    drv_docDetail("PricePerUnit") = docData.DocDetailList(i).PricePerUnit
                    drv_docDetail("UnitName") = docData.DocDetailList(i).UnitName.ToString()
                    drv_docDetail("MaterialDiscount") = docData.DocDetailList(i).MaterialDiscount
                    drv_docDetail("MaterialVAT") = docData.DocDetailList(i).MaterialVAT
                    ' Types 0, 1 and 2 map to blank, E and V. Any other value matches no case and
                    ' leaves the column null in the new row.
                    Select Case docData.DocDetailList(i).MaterialVATType
                        Case 0
                            drv_docDetail("MaterialVATType") = ""
                        Case 1
                            drv_docDetail("MaterialVATType") = "E"
                        Case 2
                            drv_docDetail("MaterialVATType") = "V"
                    End Select

                    ' Only type V lines show VAT inside the printed net price, e.g. net 100 with
                    ' VAT 7 prints 107. Other types print the net price as stored.
                    If docData.DocDetailList(i).MaterialVATType = 2 Then
                        drv_docDetail("MaterialNetPrice") = docData.DocDetailList(i).MaterialNetPrice + docData.DocDetailList(i).MaterialVAT
                    Else
                        drv_docDetail("MaterialNetPrice") = docData.DocDetailList(i).MaterialNetPrice
                    End If

                    dtDocDetail.Rows.Add(drv_docDetail)
                    j += 1
                End If
            Next
        End If
        dsPrint.Tables.Add(dtDocDetail)

        drv_docsum = dtDocSum.NewRow
        drv_docsum("SubTotal") = docData.DocSummary.SubTotal
        drv_docsum("Discount") = docData.DocSummary.Discount
        drv_docsum("NetPrice") = docData.DocSummary.NetPrice
        drv_docsum("TotalVAT") = docData.DocSummary.TotalVAT
        ' The grand total is derived here as NetPrice plus TotalVAT, e.g. 1000 + 70 gives 1070,
        ' rather than copied from DocSummary.GrandTotal.
        drv_docsum("GrandTotal") = docData.DocSummary.NetPrice + docData.DocSummary.TotalVAT
        If langID = 2 Then
            ' The spelled-out amount comes from DocSummary.GrandTotal through
            ' ConvertMoneyToAlphabet, and is filled only when langID is 2.
            drv_docsum("GrandTotalText") = pRoMiSeUtil.pRoMiSeUtil.ConvertMoneyToAlphabet(docData.DocSummary.GrandTotal)
        Else
            drv_docsum("GrandTotalText") = ""
        End If
        dtDocSum.Rows.Add(drv_docsum)
        dsPrint.Tables.Add(dtDocSum)

        Dim compInfo As New Company_Data
        Dim iValue As Integer = 0
        Dim bValue As Boolean = False
        ' A stored program property decides which shop's company profile heads the report: 0 uses
        ' the document's shop, any other value uses the vendor group's shop.
        iValue = ProgramPropertyFunction.GetProgramPropertyValueInDB(objDB, objCnn, 3, 1, 16, 0)
        Dim shopID As Integer
        If iValue = 0 Then
            shopID = docData.DocumentShopID
        Else
            shopID = docData.VendorGroupShopID
        End If
        ' On a failed lookup a row of empty strings is still added, so the report's company
        ' section always has exactly one row to bind to.
        If Company.CompanyInfo(objDB, objCnn, shopID, langID, compInfo, resultText) Then
            drv_comppro = dtCompanyProfile.NewRow
            If bValue = False Then
                drv_comppro("CompanyName") = compInfo.CompanyName
                ' The address parts are joined with single spaces, so empty parts leave extra
                ' spaces rather than being skipped.
                drv_comppro("CompanyAddress") = compInfo.CompanyAddress1 & " " & compInfo.CompanyAddress2 & " " & compInfo.CompanyCity & " " & compInfo.CompanyProvinceName & " " & compInfo.CompanyZipCode
                drv_comppro("CompanyTelephone") = compInfo.CompanyTelephone
                drv_comppro("CompanyFax") = compInfo.CompanyFax
                drv_comppro("CompanyTaxId") = compInfo.CompanyTaxID
            Else
                drv_comppro("CompanyName") = compInfo.DeliveryName
                drv_comppro("CompanyAddress") = compInfo.DeliveryAddress1 & " " & compInfo.DeliveryAddress2 & " " & compInfo.DeliveryCity & " " & compInfo.DeliveryProvince & " " & compInfo.DeliveryZipCode
                drv_comppro("CompanyTelephone") = compInfo.DeliveryTelephone
                drv_comppro("CompanyFax") = compInfo.DeliveryFax
                drv_comppro("CompanyTaxId") = compInfo.CompanyTaxID
            End If
            dtCompanyProfile.Rows.Add(drv_comppro)
        Else
            drv_comppro = dtCompanyProfile.NewRow
            drv_comppro("CompanyName") = ""
            drv_comppro("CompanyAddress") = ""
            drv_comppro("CompanyTelephone") = ""
            drv_comppro("CompanyFax") = ""
            drv_comppro("CompanyTaxId") = ""
            dtCompanyProfile.Rows.Add(drv_comppro)
        End If
        dsPrint.Tables.Add(dtCompanyProfile)

        Return dsPrint
    End Function

    ''' <summary>
    ''' Scans the status list for the language in langID and returns the text of the last entry
    ''' whose value equals statusID. An empty list, no match or any exception during the lookup all
    ''' give an empty string.
    ''' </summary>
    Public Function ShowStatusName(ByVal statusID As Integer) As String
        Dim text As String = ""
        Try

            Dim statusList As List(Of ClsWebInventory.ListItem_Data) = ClsWebInventory.Documents.Status(langID)
            Dim i As Integer
            If statusList.Count > 0 Then
                For i = 0 To statusList.Count - 1
                    If statusList(i).Value = statusID Then
                        text = statusList(i).Text
                    End If
                Next
            End If
        Catch ex As Exception

        End Try

        Return text
    End Function

    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        ' Closes the shared connection at the end of every request, including when Page_Load
        ' stopped early.
        objCnn.Close()
    End Sub
End Class
