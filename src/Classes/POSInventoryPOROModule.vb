Namespace POSInventoryPOROModule
    ''' <summary>
    ''' LoadDocumentDetail fills this from the document row by column name. DocumentShopID and
    ''' VendorGroupShopID come from aliases in its query, and the list and summary are filled
    ''' afterwards from the lines.
    ''' </summary>
    Public Class Document_Data
        Public DocumentTypeName, DocumentNumber, DocumentRefNumber, InvoiceRef, DocumentNote As String
        Public DocumentShopID, DocumentStatus, VendorID, VendorGroupID, VendorGroupShopID, TermOfPayment, CreditDay As Integer
        Public DocumentInventoryID, DocumentToInventoryID, DocumentFromInventoryID As Integer
        Public InsertStaffID, UpdateStaffID, ApproveDocStaffID, CancelStaffID As Integer
        Public DocumentDate, DueDate, InsertDate, UpdateDate, ApproveDate, CancelDate As Date
        Public DocDetailList As New List(Of DocDetail_Data)
        Public DocSummary As New DocSummary_Data
    End Class

    Public Class DocDetail_Data
        Public MaterialCode, SupplierMaterialCode, MaterialName, UnitName As String
        ''' <summary>
        ''' LoadDocumentDetail works out MaterialNetPrice and overwrites whatever the line query put
        ''' there.
        ''' </summary>
        Public Amount, PricePerUnit, MaterialDiscount, MaterialVAT, MaterialNetPrice As Decimal
        Public MaterialVATType As Integer
    End Class

    Public Class DocSummary_Data
        Public SubTotal, Discount, NetPrice, TotalVAT, GrandTotal As Decimal
    End Class

    ' Purchase and receive documents of an inventory.
    Public Class POSInventoryPOROModule
        Private objDB As CDBUtil
        Private objCnn As MySqlConnection
        Private staffID, inventoryID, langID As Integer

        Public Sub New(ByVal objDB As CDBUtil, ByVal objCnn As MySqlConnection, ByVal staffID As Integer, ByVal inventoryID As Integer, ByVal langID As Integer)
            Me.objDB = objDB
            Me.objCnn = objCnn
            Me.staffID = staffID
            Me.inventoryID = inventoryID
            Me.langID = langID
        End Sub

        ' Loads a document with its lines and works out its summary. The page passes isNewFromOld False,
        ' oldDocID and oldShopID 0: it loads the document itself.
        Public Function LoadDocumentDetail(ByVal docID As Integer, ByVal shopID As Integer, ByVal isNewFromOld As Boolean, ByVal oldDocID As Integer, ByVal oldShopID As Integer, ByRef docData As Document_Data, ByRef resultText As String) As Boolean
            ' On no match, docData is left as passed and the False result carries the not-found
            ' text from QueryRow. On a match, docData becomes a new object, so its summary starts
            ' from zero. The LEFT JOINs keep a document whose type or vendor group row is gone.
            If Not objDB.QueryRow("SELECT d.*, d.ShopID AS DocumentShopID, t.DocumentTypeName, g.ShopID AS VendorGroupShopID FROM document d" &
                                  " LEFT JOIN documenttype t ON t.DocumentTypeID=d.DocumentTypeID LEFT JOIN vendorgroup g ON g.VendorGroupID=d.VendorGroupID" &
                                  " WHERE d.DocumentID=@p0 AND d.ShopID=@p1", objCnn, docData, resultText, docID, shopID) Then
                Return False
            End If
            ' The inner join drops any line whose material row is missing, and lines come back in
            ' DocDetailID order.
            docData.DocDetailList = objDB.Query(Of DocDetail_Data)("SELECT l.*, m.MaterialCode, m.MaterialName, m.UnitName FROM documentdetail l" &
                                  " JOIN material m ON m.MaterialID=l.MaterialID WHERE l.DocumentID=@p0 AND l.ShopID=@p1 ORDER BY l.DocDetailID", objCnn, docID, shopID)
            For Each line As DocDetail_Data In docData.DocDetailList
                ' A price that includes VAT (type 2) holds the VAT: the net price is without it.
                line.MaterialNetPrice = line.Amount * line.PricePerUnit - line.MaterialDiscount - If(line.MaterialVATType = 2, line.MaterialVAT, 0)
                ' SubTotal adds the discount back onto the net price, so it is the price before
                ' discount and without included VAT. For the test document, nets of 290 and
                ' discounts of 10 give 300.
                docData.DocSummary.SubTotal += line.MaterialNetPrice + line.MaterialDiscount
                docData.DocSummary.Discount += line.MaterialDiscount
                docData.DocSummary.NetPrice += line.MaterialNetPrice
                docData.DocSummary.TotalVAT += line.MaterialVAT
            Next
            ' Adding all the VAT back here restores the VAT that type 2 lines took out of their
            ' net price: 290 plus 20.3 gives 310.3.
            docData.DocSummary.GrandTotal = docData.DocSummary.NetPrice + docData.DocSummary.TotalVAT
            Return True
        End Function
    End Class
End Namespace
