' The page tests run against the site that site.sh test serves, with tests/seed.sql loaded; one at a time,
' as one of them changes a program property.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The page tests fetch the printed report over HTTP. The others call the data classes directly on
''' their own connection.
''' </summary>
Public Class PurchaseReportTests
    ''' <summary>
    ''' Parsing and formatting with the invariant culture keeps decimal points independent of the
    ''' machine's culture.
    ''' </summary>
    Private Shared ReadOnly InvC As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
    Private ReadOnly objDB As New CDBUtil
    ' Read before a test makes a page: under Mono a System.Web page turns ConfigurationManager to the web host's settings.
    Private Shared ReadOnly ConnectionString As String = Configuration.ConfigurationManager.ConnectionStrings("POS").ConnectionString

    ''' <summary>
    ''' Opens a connection from the string read at class load; callers close it with Using.
    ''' </summary>
    Private Shared Function Connect() As MySqlConnection
        Dim objCnn As New MySqlConnection(ConnectionString)
        objCnn.Open()
        Return objCnn
    End Function

    ''' <summary>
    ''' Requests the purchase report page on the local site at the port in PORT, always as staff 1,
    ''' role 1, inventory 1 and document shop 1, and adds the caller's query. UTF-8 decoding keeps
    ''' the Thai text comparable.
    ''' </summary>
    Private Shared Function Print(ByVal query As String) As String
        Using client As New Net.WebClient With {.Encoding = Text.Encoding.UTF8}
            Return client.DownloadString("http://127.0.0.1:" & Environment.GetEnvironmentVariable("PORT") &
                                         "/Inventory/Report/crReportPurchase_Sysaria.aspx?StaffID=1&StaffRoleID=1&InvenID=1&DocumentShopID=1&" & query)
        End Using
    End Function

    ''' <summary>
    ''' Reads the page body as the XML of a DataSet, so each report table can be looked up by its
    ''' name.
    ''' </summary>
    Private Shared Function PrintData(ByVal query As String) As DataSet
        Dim report As New DataSet
        report.ReadXml(New IO.StringReader(Print(query)))
        Return report
    End Function

    ''' <summary>
    ''' Values in the XML are text, so amounts are parsed with the invariant culture.
    ''' </summary>
    Private Shared Function Amount(ByVal row As DataRow, ByVal column As String) As Decimal
        Return Decimal.Parse(CStr(row(column)), InvC)
    End Function

    <Fact>
    Public Sub PrintsThePurchaseDocument()
        Dim report As DataSet = PrintData("LangID=1&DocumentID=1")
        Dim header As DataRow = report.Tables("dtDocHeader").Rows(0)
        Dim lines As DataRowCollection = report.Tables("dtDocDetail").Rows
        Dim summary As DataRow = report.Tables("dtDocSum").Rows(0)

        ' The report numbers lines from 1 in its No column, and 190 formats under "0.##" with no
        ' trailing zeros.
        Assert.Equal(2, lines.Count)
        Assert.Equal({"1", "M001", "E", "190"}, {lines(0)("No"), lines(0)("MaterialCode"), lines(0)("MaterialVATType"), Amount(lines(0), "MaterialNetPrice").ToString("0.##", InvC)})
        Assert.Equal({"2", "SUP-3", "V", "107"}, {lines(1)("No"), lines(1)("MaterialCode"), lines(1)("MaterialVATType"), Amount(lines(1), "MaterialNetPrice").ToString("0.##", InvC)})
        ' The page joins the vendor's address parts with two spaces between them.
        Assert.Equal("12 Rama IV Rd  Floor 3  Pathum Wan  Bangkok  10330", header("VendorAddress1"))
        Assert.Equal("Credit", header("VendorTermOfPayment"))
        Assert.Equal("Anan  Srisuk", header("InsertBy"))
        Assert.Equal("Boon  Chaiyo", header("UpdateBy"))
        Assert.Equal("Main Store", header("InventoryName"))
        Assert.Equal("Head Office Co.", report.Tables("dtCompanyprofile").Rows(0)("CompanyName"))
        ' These match SummaryIsWorkedOutFromTheLines: a net price of 290 plus 20.3 of VAT makes
        ' 310.3.
        Assert.Equal(290D, Amount(summary, "NetPrice"))
        Assert.Equal(310.3D, Amount(summary, "GrandTotal"))
    End Sub

    <Fact>
    Public Sub PrintsInThaiWithTheGrandTotalInWords()
        Dim report As DataSet = PrintData("LangID=2&DocumentID=1")
        Assert.Equal("เครดิต", report.Tables("dtDocHeader").Rows(0)("VendorTermOfPayment"))
        ' 310.3 reads as three hundred ten baht and thirty satang.
        Assert.Equal("สามร้อยสิบบาทสามสิบสตางค์", report.Tables("dtDocSum").Rows(0)("GrandTotalText"))
    End Sub

    <Fact>
    Public Sub ShowsThePageWithItsFormForADocumentThatIsNotThere()
        ' An unknown document still returns the page with its form but no report data.
        Dim page As String = Print("LangID=1&DocumentID=999")
        Assert.Contains("id=""form1""", page)
        Assert.DoesNotContain("<NewDataSet>", page)
        ' A failure shows a plain message, not the exception and its stack trace.
        page = Print("LangID=1&DocumentID=abc")
        Assert.Contains("The document could not be printed.", page)
        Assert.DoesNotContain("Exception", page)
    End Sub

    <Fact>
    Public Sub SummaryIsWorkedOutFromTheLines()
        Using objCnn As MySqlConnection = Connect()
            Dim docData As New POSInventoryPOROModule.Document_Data
            Assert.True(New POSInventoryPOROModule.POSInventoryPOROModule(objDB, objCnn, 1, 1, 1).LoadDocumentDetail(1, 1, False, 0, 0, docData, ""))
            ' The VAT of a price that includes it (type 2) is not in the line's net price.
            Assert.Equal({190D, 0D, 100D}, docData.DocDetailList.Select(Function(line) line.MaterialNetPrice))
            Dim summary As POSInventoryPOROModule.DocSummary_Data = docData.DocSummary
            ' SubTotal 300 is the net 290 plus the 10 of discount, and GrandTotal 310.3 is 290
            ' plus the 20.3 of VAT.
            Assert.Equal({300D, 10D, 290D, 20.3D, 310.3D}, {summary.SubTotal, summary.Discount, summary.NetPrice, summary.TotalVAT, summary.GrandTotal})
        End Using
    End Sub

    <Fact>
    Public Sub MissingRowsAreNotFound()
        Using objCnn As MySqlConnection = Connect()
            Dim resultText As String = ""
            ' Document 999 is not in the seed data, so loading fails with a not-found text.
            Assert.False(New POSInventoryPOROModule.POSInventoryPOROModule(objDB, objCnn, 1, 1, 1).LoadDocumentDetail(999, 1, False, 0, 0, New POSInventoryPOROModule.Document_Data, resultText))
            Assert.NotEqual("", resultText)
            ' Staff 99 has no row. QueryRow assigns the item only on a match, so the Nothing
            ' passed here is never read.
            Assert.False(ClsWebInventory.Staffs.StaffInfo(objDB, objCnn, 99, Nothing, resultText))
            ' A vendor whose province has no name in the language: the name is "", which the page can join.
            Dim vendorData As ClsWebInventory.Vendor_Data = Nothing
            ' Language 3 has no province names in the seed data, so the LEFT JOIN yields NULL and
            ' Query turns it into "" for the string field.
            Assert.True(ClsWebInventory.Vendors.VendorInfo(objDB, objCnn, 1, 1, 3, vendorData, resultText))
            Assert.Equal("", vendorData.VendorProvinceName)
        End Using
    End Sub

    <Fact>
    Public Sub ProgramPropertyPrintsTheCompanyOfTheVendorGroupShop()
        Using objCnn As MySqlConnection = Connect()
            ' The five values go in as @p0 to @p4: program type 3, property type 1, property 16,
            ' shop 0 and value 1. The first four are the keys the DELETE below matches.
            Dim setProperty As New MySqlCommand("REPLACE INTO programpropertyvalue VALUES (@p0, @p1, @p2, @p3, @p4)", objCnn)
            For Each value As Integer In {3, 1, 16, 0, 1}
                setProperty.Parameters.AddWithValue("@p" & setProperty.Parameters.Count, value)
            Next
            ' Before the row is written, the property reads 0 because no row exists.
            Assert.Equal(0, pRoMiSeProgramProperty.ProgramPropertyFunction.GetProgramPropertyValueInDB(objDB, objCnn, 3, 1, 16, 0))
            setProperty.ExecuteNonQuery()
            Try
                Assert.Equal(1, pRoMiSeProgramProperty.ProgramPropertyFunction.GetProgramPropertyValueInDB(objDB, objCnn, 3, 1, 16, 0))
                ' With the value set to 1, the printed company becomes the one the seed data holds
                ' for the vendor group's shop, not the document's shop.
                Assert.Equal("Group Shop Co.", PrintData("LangID=1&DocumentID=1").Tables("dtCompanyprofile").Rows(0)("CompanyName"))
            Finally
                ' The delete runs in Finally so that a failed assertion still leaves the property
                ' unset for the other tests. It reuses @p0 to @p3 from the insert.
                setProperty.CommandText = "DELETE FROM programpropertyvalue WHERE ProgramTypeID=@p0 AND PropertyTypeID=@p1 AND PropertyID=@p2 AND ShopID=@p3"
                setProperty.ExecuteNonQuery()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ConvertsMoneyToThaiWords()
        Dim words As Func(Of Decimal, String) = AddressOf pRoMiSeUtil.pRoMiSeUtil.ConvertMoneyToAlphabet
        Assert.Equal("ยี่สิบเอ็ดบาทถ้วน", words(21D))
        Assert.Equal("สิบบาทถ้วน", words(10D))
        Assert.Equal("หนึ่งร้อยเอ็ดบาทถ้วน", words(101D))
        Assert.Equal("สองล้านบาทถ้วน", words(2000000D))
        Assert.Equal("หนึ่งล้านสองแสนห้าหมื่นบาทเจ็ดสิบห้าสตางค์", words(1250000.75D))
        Assert.Equal("ห้าสิบสตางค์", words(0.5D))
        ' 1.005 rounds away from zero to 1.01, so one satang is spoken.
        Assert.Equal("หนึ่งบาทหนึ่งสตางค์", words(1.005D))
    End Sub

    <Fact>
    Public Sub ShowsStatusNames()
        Dim page As New Inventory_Report_CRReportPurchase_Sysaria
        Assert.Equal("Saved (not approved)", page.ShowStatusName(1))
        ' A status number outside 1 to 3 gives an empty name.
        Assert.Equal("", page.ShowStatusName(42))
        Assert.Equal({"บันทึก (ยังไม่อนุมัติ)", "อนุมัติ", "ยกเลิก"}, ClsWebInventory.Documents.Status(2).Select(Function(item) item.Text))
    End Sub
End Class
