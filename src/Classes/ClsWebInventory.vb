Namespace ClsWebInventory
    ''' <summary>
    ''' CDBUtil.Query fills only a field whose name matches a result column exactly. Of the
    ''' productlevel columns the queries below select, only ProductLevelName is kept.
    ''' </summary>
    Public Class Shop_Data
        Public ProductLevelName As String
    End Class

    Public Class Vendor_Data
        ''' <summary>
        ''' VendorInfo fills these from vendor columns of the same names. VendorProvinceName comes
        ''' from the alias on the province join, and it is "" when that join finds no name in the
        ''' requested language.
        ''' </summary>
        Public VendorCode, VendorName, VendorAddress1, VendorAddress2, VendorCity, VendorProvinceName, VendorZipCode, VendorTelephone, VendorFax As String
    End Class

    Public Class Staff_Data
        Public StaffFirstName, StaffLastName As String
    End Class

    Public Class Company_Data
        Public CompanyName, CompanyAddress1, CompanyAddress2, CompanyCity, CompanyProvinceName, CompanyZipCode, CompanyTelephone, CompanyFax, CompanyTaxID As String
        Public DeliveryName, DeliveryAddress1, DeliveryAddress2, DeliveryCity, DeliveryProvince, DeliveryZipCode, DeliveryTelephone, DeliveryFax As String
    End Class

    Public Class PropertyValue_Data
        ''' <summary>
        ''' Its one field takes the single column that GetProgramPropertyValueInDB selects, and it
        ''' stays 0 when no row or a NULL value comes back.
        ''' </summary>
        Public PropertyValue As Integer
    End Class

    Public Class ListItem_Data
        ''' <summary>
        ''' Value is the status number, which Documents.Status counts from 1.
        ''' </summary>
        Public Value As Integer
        Public Text As String
    End Class

    Public Class Shops
        ' The inventories that a staff role has by default.
        Public Shared Function InventoryDefault(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal staffRoleID As Integer, ByRef shopList As List(Of Shop_Data), ByRef resultText As String) As Boolean
            ' The result of the query replaces the list, which is empty when the role has no
            ' inventory, so the return is True only for at least one row. resultText is left as it
            ' was.
            shopList = objDB.Query(Of Shop_Data)("SELECT p.* FROM staffroleinventory s JOIN productlevel p ON p.ProductLevelID=s.ProductLevelID WHERE s.StaffRoleID=@p0", objCnn, staffRoleID)
            Return shopList.Count > 0
        End Function

        Public Shared Function ShopInfo(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal shopID As Integer, ByRef shopData As Shop_Data, ByRef resultText As String) As Boolean
            ' With no such shop, QueryRow leaves shopData as passed and sets resultText to "Not
            ' found: Shop_Data".
            Return objDB.QueryRow("SELECT * FROM productlevel WHERE ProductLevelID=@p0", objCnn, shopData, resultText, shopID)
        End Function
    End Class

    Public Class Vendors
        Public Shared Function VendorInfo(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal vendorID As Integer, ByVal vendorGroupID As Integer, ByVal langID As Integer, ByRef vendorData As Vendor_Data, ByRef resultText As String) As Boolean
            ' The language sits in the ON clause so that a vendor is still found when its province
            ' has no name in that language. Values bind in order: vendorID to @p0, vendorGroupID
            ' to @p1 and langID to @p2.
            Return objDB.QueryRow("SELECT v.*, p.ProvinceName AS VendorProvinceName FROM vendor v LEFT JOIN province p ON p.ProvinceID=v.VendorProvinceID AND p.LangID=@p2 WHERE v.VendorID=@p0 AND v.VendorGroupID=@p1",
                                  objCnn, vendorData, resultText, vendorID, vendorGroupID, langID)
        End Function
    End Class

    Public Class Staffs
        Public Shared Function StaffInfo(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal staffID As Integer, ByRef staffData As Staff_Data, ByRef resultText As String) As Boolean
            Return objDB.QueryRow("SELECT * FROM staff WHERE StaffID=@p0", objCnn, staffData, resultText, staffID)
        End Function
    End Class

    Public Class Company
        Public Shared Function CompanyInfo(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal shopID As Integer, ByVal langID As Integer, ByRef companyData As Company_Data, ByRef resultText As String) As Boolean
            Return objDB.QueryRow("SELECT c.*, p.ProvinceName AS CompanyProvinceName FROM company c LEFT JOIN province p ON p.ProvinceID=c.CompanyProvinceID AND p.LangID=@p1 WHERE c.ShopID=@p0",
                                  objCnn, companyData, resultText, shopID, langID)
        End Function
    End Class

    Public Class Documents
        ' The statuses of the program's documents, in English (langID 1) or Thai (2).
        Public Shared Function Status(ByVal langID As Integer) As List(Of ListItem_Data)
            ' Only langID 2 gives Thai names; any other value, including 1, gives English.
            Dim names() As String = If(langID = 2, {"บันทึก (ยังไม่อนุมัติ)", "อนุมัติ", "ยกเลิก"}, {"Saved (not approved)", "Approved", "Cancelled"})
            Dim statusList As New List(Of ListItem_Data)
            For i As Integer = 0 To names.Length - 1
                statusList.Add(New ListItem_Data With {.Value = i + 1, .Text = names(i)})
            Next
            Return statusList
        End Function
    End Class
End Namespace
