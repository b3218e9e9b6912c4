'The rules below the page, called directly on the site's database
Public Class LibraryTests
    ''' <summary>
    ''' xUnit makes a new class instance for each test, so each test here gets its own connection.
    ''' </summary>
    Private ReadOnly objCnn As MySqlConnection = objDB.EstablishConnection()

    Private Function Documents(ByVal staffID As Integer) As POSInventoryPOROModule.POSInventoryPOROModule
        ' Builds the module over the shared connection for staff staffID; the other two arguments
        ' are 1 in every test.
        Return New POSInventoryPOROModule.POSInventoryPOROModule(objDB, objCnn, staffID, 1, 1)
    End Function

    <Fact>
    Public Sub EachCallLeavesTheDocumentInItsStatus()
        Dim module1 As POSInventoryPOROModule.POSInventoryPOROModule = Documents(1)
        Dim docData As New POSInventoryPOROModule.Document_Data
        Dim resultText As String = ""
        ' The status is traced step by step: a new document is 0, the temporary save keeps 0 but
        ' stores term 1 and 30 credit days, the full save moves it to 1, approving to 2 and
        ' cancelling to 99, and each step records staff 1.
        Assert.True(module1.NewPODirectRODocument(63, 1, docData, resultText))
        Assert.Equal(0, docData.DocumentStatus)
        Assert.True(module1.TempDocument_SavePODocumentDataIntoDB(docData, 1, Now.Date, 1, 30, Date.MinValue, 1, 1, 1, "", "", resultText))
        Assert.Equal({0, 1, 30}, {docData.DocumentStatus, docData.TermOfPayment, docData.CreditDay})
        Assert.True(module1.SavePODocumentDataIntoDB(docData, 1, Now.Date, 0, 0, Date.MinValue, 1, 1, 1, "", "", resultText))
        Assert.Equal({1, 1}, {docData.DocumentStatus, docData.UpdateStaffID})
        Assert.True(module1.ApprovePODocumentData(docData, resultText))
        Assert.Equal({2, 1}, {docData.DocumentStatus, docData.ApproveDocStaffID})
        Assert.True(module1.CancelDocument(docData, resultText))
        Assert.Equal({99, 1}, {docData.DocumentStatus, docData.CancelStaffID})
    End Sub

    <Fact>
    Public Sub FindsTheWorkingDocumentOfItsStaffOnly()
        Dim clerksDocument As New POSInventoryPOROModule.Document_Data
        Dim found As New POSInventoryPOROModule.Document_Data
        ' A working document is made for staff 2, and searching as staff 1 must not return it.
        Documents(2).NewPODirectRODocument(63, 2, clerksDocument, "")
        Assert.True(Documents(2).SearchWorkingDocumentForThisStaff(2, 63, False, found, ""))
        Assert.Equal(clerksDocument.DocumentID, found.DocumentID)
        found = New POSInventoryPOROModule.Document_Data
        Documents(1).SearchWorkingDocumentForThisStaff(1, 63, False, found, "")
        Assert.NotEqual(clerksDocument.DocumentID, found.DocumentID)
    End Sub

    <Fact>
    Public Sub DoesNotLoadAMissingDocument()
        Dim resultText As String = ""
        ' No document is expected to have the id Integer.MaxValue, so loading must fail and leave
        ' a message in resultText.
        Assert.False(Documents(1).LoadDocumentDetail(Integer.MaxValue, 1, False, 0, 0, New POSInventoryPOROModule.Document_Data, resultText))
        Assert.NotEqual("", resultText)
    End Sub

    <Fact>
    Public Sub DateListsStartWithDashesAndSpanTheYearsAsked()
        ' The expected list is the dash entry -1, followed by the years from Now.Year - 2 up to
        ' Now.Year + 3.
        Dim years As List(Of ClsWebInventory.DropDownListDate_Data) = ClsWebInventory.Shops.DropDownListDate.Year(1, 2, 3)
        Assert.Equal({-1, Now.Year - 2, Now.Year - 1, Now.Year, Now.Year + 1, Now.Year + 2, Now.Year + 3}, years.Select(Function(item) item.Value))
        Assert.Equal("--", years(0).Text)
        Dim months As List(Of ClsWebInventory.DropDownListDate_Data) = ClsWebInventory.Shops.DropDownListDate.Month(1)
        ' For language 1 there are 13 entries: the dash, then the twelve English month names.
        Assert.Equal({"--", "January", "December"}, {months(0).Text, months(1).Text, months(12).Text})
        Assert.Equal(13, months.Count)
        Assert.Equal(31, ClsWebInventory.Shops.DropDownListDate.Day(1).Last.Value)
    End Sub

    <Fact>
    Public Sub FindsNoUnknownVendorOrStaff()
        Dim resultText As String = ""
        ' Vendor 999 and staff 999 are expected to be absent, so both lookups return False.
        Assert.False(ClsWebInventory.Vendors.VendorInfo(objDB, objCnn, 999, 1, New ClsWebInventory.Vendor_Data, resultText))
        Assert.NotEqual("", resultText)
        Assert.False(ClsWebInventory.Staffs.StaffInfo(objDB, objCnn, 999, New ClsWebInventory.Staff_Data, resultText))
    End Sub

    <Fact>
    Public Sub FormatsQuantitiesAndMoneyWithTheDecimalsOfTheSettings()
        Dim formatObject As New POSMySQL.POSControl.FormatClass
        ' QtyDecimal is set to 0 and CurrencyDecimal to 3. The Finally block puts both back to 2
        ' even if FormatParam throws, so other tests still see two decimals.
        Execute("UPDATE setting SET value=CASE name WHEN 'QtyDecimal' THEN 0 ELSE 3 END WHERE name IN ('QtyDecimal', 'CurrencyDecimal')")
        Try
            Call New POSMySQL.POSControl.UtilityFunction().FormatParam(formatObject, 1, objCnn)
        Finally
            Execute("UPDATE setting SET value=2 WHERE name IN ('QtyDecimal', 'CurrencyDecimal')")
        End Try
        ' 1234.5 formatted with "#,##0" rounds to "1,235", and with "#,##0.000" it gives
        ' "1,234.500".
        Assert.Equal({"1,235", "1,234.500"}, {1234.5D.ToString(formatObject.MaterialQtyFormat), 1234.5D.ToString(formatObject.CurrencyFormat)})
    End Sub
End Class
