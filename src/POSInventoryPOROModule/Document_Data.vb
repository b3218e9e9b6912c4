Namespace POSInventoryPOROModule

    'A document's header, lines and totals; DocumentStatus: -1 none, 0 working, 1 created, 2 approved, 99 cancelled
    Public Class Document_Data
        Public Property DocumentID As Integer
        Public Property DocumentShopID As Integer
        Public Property DocumentTypeID As Integer
        Public Property DocumentTypeName As String = ""
        ''' <summary>
        ''' LoadDocumentDetail fills this with the stored number padded to five digits, so 42
        ''' becomes "00042".
        ''' </summary>
        Public Property DocumentNumber As String = ""
        Public Property DocumentDate As Date
        Public Property DocumentStatus As Integer
        Public Property InsertStaffID As Integer
        Public Property UpdateStaffID As Integer
        Public Property ApproveDocStaffID As Integer
        Public Property CancelStaffID As Integer
        Public Property TermOfPayment As Integer
        Public Property CreditDay As Integer
        ''' <summary>
        ''' Stays at the Date default when the stored due date is null. SaveDocumentHeader writes
        ''' null for Date.MinValue, so the two values round-trip.
        ''' </summary>
        Public Property DueDate As Date
        Public Property VendorID As Integer
        Public Property VendorGroupID As Integer
        ''' <summary>
        ''' SaveDocumentHeader stores its accountID argument in the vendorgroupshopid column that
        ''' this property is loaded from.
        ''' </summary>
        Public Property VendorGroupShopID As Integer
        Public Property InvoiceRef As String = ""
        Public Property DocumentNote As String = ""
        ''' <summary>
        ''' These three objects are created with each Document_Data. LoadDocumentDetail builds a new
        ''' Document_Data on every load, so the lines and totals start empty and are summed from
        ''' zero.
        ''' </summary>
        Public Property TemplateLockProperty As New TemplateLockProperty_Data
        ''' <summary>
        ''' Kept in docdetailid order. UpdateDocDetailForRODocument picks a line by its index in
        ''' this list.
        ''' </summary>
        Public Property DocDetailList As New List(Of DocDetail_Data)
        Public Property DocSummary As New DocSummary_Data
    End Class

    Public Class TemplateLockProperty_Data
        ''' <summary>
        ''' Copied from the template when a document is made from one; otherwise 0.
        ''' </summary>
        Public Property LockAddNewDocDetail As Integer
    End Class

    'MaterialVATType: 0 N, 1 E, 2 V
    Public Class DocDetail_Data
        Public Property DocDetailID As Integer
        Public Property MaterialCode As String = ""
        Public Property MaterialName As String = ""
        Public Property UnitID As Integer
        Public Property UnitName As String = ""
        Public Property Amount As Decimal
        Public Property PricePerUnit As Decimal
        Public Property DiscountAmount As Decimal
        Public Property DiscountPercent As Decimal
        ''' <summary>
        ''' Only type 2 adds VAT in CalculateLine; the other types leave MaterialVAT at 0.
        ''' </summary>
        Public Property MaterialVATType As Integer
        ''' <summary>
        ''' This and the two fields below are computed by CalculateLine from the stored amount,
        ''' price and discounts; they are not read from the database.
        ''' </summary>
        Public Property MaterialDiscount As Decimal
        Public Property MaterialNetPrice As Decimal
        Public Property MaterialVAT As Decimal
    End Class

    Public Class DocSummary_Data
        ''' <summary>
        ''' The sum of amount × price per line, before discount. NetPrice is the sum after discount,
        ''' and TotalVAT is the sum of the line VAT.
        ''' </summary>
        Public Property SubTotal As Decimal
        Public Property Discount As Decimal
        Public Property NetPrice As Decimal
        Public Property TotalVAT As Decimal
    End Class

    Public Class DocumentTypeProperty_Data
        ''' <summary>
        ''' Both values are left at 0 when the document type is not found.
        ''' </summary>
        Public Property NewDocumentOnlyFromTemplate As Integer
        Public Property CanEditDocDetailOnlyAmount As Integer
    End Class

    Public Class ListMaterialDetail_Data
        Public Property MaterialID As Integer
        Public Property MaterialName As String = ""
        Public Property AddAmount As Decimal
        ''' <summary>
        ''' This is 0 when the material has no default unit, because the query uses COALESCE over
        ''' the LEFT JOIN.
        ''' </summary>
        Public Property AddUnitLargeID As Integer
        Public Property MaterialTaxType As Integer
    End Class

    Public Class MaterialUnitForDocDetail_Data
        Public Property UnitLargeID As Integer
        Public Property UnitLargeName As String = ""
        Public Property DefaultPrice As Decimal
        ''' <summary>
        ''' True only when the isdefault column equals 1.
        ''' </summary>
        Public Property IsDefault As Boolean
    End Class

    Public Class ListInventory_Data
        Public Property InventoryID As Integer
        Public Property InventoryName As String = ""
    End Class

    Public Class AccountForPrintCompanyAddress_Data
        Public Enum SourceTypeForPrintCompanyAddress
            ''' <summary>
            ''' UseSourceTypeForPrintCompanyAddress converts the setting's number to this enum, so a
            ''' setting other than 1 gives a value with no name here.
            ''' </summary>
            SelectCompanyAddress = 1
        End Enum
        Public Property AccountID As Integer
        Public Property AccountName As String = ""
    End Class

    Public Class ListVendorGroup_Data
        Public Property VendorGroupID As Integer
        Public Property VendorGroupName As String = ""
    End Class

    Public Class ListVendorDetail_Data
        Public Property VendorID As Integer
        Public Property VendorName As String = ""
    End Class
End Namespace
