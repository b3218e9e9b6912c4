Namespace POSInventoryPOROModule

    'The purchase request documents of one staff in one inventory: create, load, save, change lines, approve and cancel
    Public Class POSInventoryPOROModule
        ''' <summary>
        ''' Permission item ids, checked against the staffpermission rows of the staff's role.
        ''' </summary>
        Private Const PermissionPODocument As Integer = 18
        Private Const PermissionApprove As Integer = 19
        Private Const PermissionCancel As Integer = 20
        Private Const DocDetailColumns As String = "materialid, unitid, amount, priceperunit, discountamount, discountpercent, vattype"
        Private objDB As POSMySQL.POSControl.CDBUtil
        Private objCnn As MySqlConnection
        Private staffID As Integer

        ''' <summary>
        ''' Only the database helper, the connection and staffID are kept. staffID is written as the
        ''' insert, update, approve or cancel staff, and it is the staff whose permissions are
        ''' checked.
        ''' </summary>
        Public Sub New(ByVal objDB As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal staffID As Integer, ByVal inventoryID As Integer, ByVal langID As Integer)
            Me.objDB = objDB
            Me.objCnn = objCnn
            Me.staffID = staffID
        End Sub

        '---------------------------- documents ----------------------------
        Public Function NewPODirectRODocument(ByVal docTypeID As Integer, ByVal inventoryID As Integer, ByRef docData As Document_Data, ByRef resultText As String) As Boolean
            ' InsertDocument creates a working (status 0) header dated today with no lock. The
            ' value it returns is loaded as the new document's id. The new document has no lines,
            ' so its totals are zero.
            Return LoadDocumentDetail(InsertDocument(docTypeID, inventoryID, Now.Date, 0), inventoryID, False, 0, 0, docData, resultText)
        End Function

        Public Function NewPODirectRODocumentFromTemplate(ByVal docTypeID As Integer, ByVal inventoryID As Integer, ByVal docDate As Date, ByVal templateID As Integer, ByVal templateShopID As Integer, ByRef docData As Document_Data, ByRef resultText As String) As Boolean
            ' The template must match on id, shop and document type together.
            Dim dt As DataTable = objDB.List("SELECT lockaddnewdocdetail FROM documenttemplate WHERE templateid=@p0 AND shopid=@p1 AND documenttypeid=@p2", objCnn, templateID, templateShopID, docTypeID)
            If dt.Rows.Count = 0 Then
                resultText = "Template " & templateID & " not found"
                Return False
            End If
            ' The header is inserted first so the copied lines can carry its id.
            Dim documentID As Integer = InsertDocument(docTypeID, inventoryID, docDate, dt.Rows(0)("lockaddnewdocdetail"))
            ' Each template line takes its material, unit and amount. The price is the unit's
            ' default price, there is no discount, and the VAT type is the material's tax type.
            ' The inner joins skip template lines whose material or unit is missing.
            objDB.Execute("INSERT INTO docdetail (documentid, " & DocDetailColumns & ") SELECT @p0, t.materialid, t.unitid, t.amount, u.defaultprice, 0, 0, m.materialtaxtype" &
                " FROM documenttemplatedetail t INNER JOIN materials m ON m.materialid=t.materialid INNER JOIN materialunit u ON u.unitid=t.unitid WHERE t.templateid=@p1 AND t.shopid=@p2", objCnn, documentID, templateID, templateShopID)
            Return LoadDocumentDetail(documentID, inventoryID, False, 0, 0, docData, resultText)
        End Function

        Public Function HasTemplateForThisDocumentType(ByVal docTypeID As Integer) As Boolean
            ' A template of any shop counts.
            Return objDB.List("SELECT templateid FROM documenttemplate WHERE documenttypeid=@p0", objCnn, docTypeID).Rows.Count > 0
        End Function

        'A new document with the header and lines of the referenced one, its own number and the date given
        Public Function CloneDocument(ByVal refDocumentID As Integer, ByVal refShopID As Integer, ByVal newStatus As Integer, ByVal docDate As Date, ByVal flag As Boolean, ByRef docData As Document_Data, ByRef resultText As String) As Boolean
            Dim refDocument As New Document_Data
            ' Loading the referenced document first confirms it exists and supplies its type for
            ' numbering.
            If LoadDocumentDetail(refDocumentID, refShopID, flag, 0, 0, refDocument, resultText) = False Then
                Return False
            End If
            ' Copies the header into the same shop with the next number for the document type, the
            ' given date and status, and this staff as inserter. The update, approve and cancel
            ' staff columns are not in the list, so they are not copied.
            Dim documentID As Integer = objDB.Execute("INSERT INTO document (shopid, documenttypeid, documentnumber, documentdate, documentstatus, insertstaffid, termofpayment, creditday, duedate, vendorid, vendorgroupid, vendorgroupshopid, invoiceref, documentnote, lockaddnewdocdetail)" &
                " SELECT shopid, documenttypeid, @p2, @p3, @p4, @p5, termofpayment, creditday, duedate, vendorid, vendorgroupid, vendorgroupshopid, invoiceref, documentnote, lockaddnewdocdetail FROM document WHERE documentid=@p0 AND shopid=@p1",
                objCnn, refDocumentID, refShopID, NextDocumentNumber(refDocument.DocumentTypeID, refShopID), docDate.Date, newStatus, staffID)
            ' Copies the lines in docdetailid order, so the new lines keep the referenced
            ' document's order.
            objDB.Execute("INSERT INTO docdetail (documentid, " & DocDetailColumns & ") SELECT @p0, " & DocDetailColumns & " FROM docdetail WHERE documentid=@p1 ORDER BY docdetailid", objCnn, documentID, refDocumentID)
            Return LoadDocumentDetail(documentID, refShopID, flag, 0, 0, docData, resultText)
        End Function

        'The header, lines and totals of a document; False when there is no such document
        Public Function LoadDocumentDetail(ByVal docID As Integer, ByVal shopID As Integer, ByVal flag As Boolean, ByVal oldDocID As Integer, ByVal oldShopID As Integer, ByRef docData As Document_Data, ByRef resultText As String) As Boolean
            ' Both the document id and the shop must match. The inner join also needs the
            ' document's type to exist.
            Dim dt As DataTable = objDB.List("SELECT d.*, t.documenttypename FROM document d INNER JOIN documenttype t ON t.documenttypeid=d.documenttypeid WHERE d.documentid=@p0 AND d.shopid=@p1", objCnn, docID, shopID)
            If dt.Rows.Count = 0 Then
                resultText = "Document " & docID & " not found"
                Return False
            End If
            Dim dr As DataRow = dt.Rows(0)
            ' Replaces the caller's object rather than filling it, which is why docData is ByRef.
            ' Anyone still holding the old object keeps the old values.
            docData = New Document_Data
            docData.DocumentID = dr("documentid")
            docData.DocumentShopID = dr("shopid")
            docData.DocumentTypeID = dr("documenttypeid")
            docData.DocumentTypeName = dr("documenttypename")
            docData.DocumentNumber = CInt(dr("documentnumber")).ToString("00000")
            docData.DocumentDate = dr("documentdate")
            docData.DocumentStatus = dr("documentstatus")
            docData.InsertStaffID = dr("insertstaffid")
            docData.UpdateStaffID = dr("updatestaffid")
            docData.ApproveDocStaffID = dr("approvestaffid")
            docData.CancelStaffID = dr("cancelstaffid")
            docData.TermOfPayment = dr("termofpayment")
            docData.CreditDay = dr("creditday")
            ' A null due date leaves DueDate at its default.
            If Not IsDBNull(dr("duedate")) Then
                docData.DueDate = dr("duedate")
            End If
            docData.VendorID = dr("vendorid")
            docData.VendorGroupID = dr("vendorgroupid")
            docData.VendorGroupShopID = dr("vendorgroupshopid")
            docData.InvoiceRef = dr("invoiceref")
            docData.DocumentNote = dr("documentnote")
            docData.TemplateLockProperty.LockAddNewDocDetail = dr("lockaddnewdocdetail")
            ' Read once per load and used for every line; it is 0 when the setting is missing.
            Dim vatPercent As Decimal = Setting("VATPercent")
            For Each line As DataRow In objDB.List("SELECT l.*, m.materialcode, m.materialname, u.unitname FROM docdetail l INNER JOIN materials m ON m.materialid=l.materialid" &
                    " INNER JOIN materialunit u ON u.unitid=l.unitid WHERE l.documentid=@p0 ORDER BY l.docdetailid", objCnn, docID).Rows
                Dim detail As New DocDetail_Data
                detail.DocDetailID = line("docdetailid")
                detail.MaterialCode = line("materialcode")
                detail.MaterialName = line("materialname")
                detail.UnitID = line("unitid")
                detail.UnitName = line("unitname")
                detail.Amount = line("amount")
                detail.PricePerUnit = line("priceperunit")
                detail.DiscountAmount = line("discountamount")
                detail.DiscountPercent = line("discountpercent")
                detail.MaterialVATType = line("vattype")
                CalculateLine(detail, vatPercent)
                docData.DocDetailList.Add(detail)
                ' Totals are summed after CalculateLine. For 3 × 100 with a 10 percent discount,
                ' VAT type 2 and VATPercent 7, the values are: SubTotal +300, Discount +30,
                ' NetPrice +270, TotalVAT +18.9.
                docData.DocSummary.SubTotal += detail.Amount * detail.PricePerUnit
                docData.DocSummary.Discount += detail.MaterialDiscount
                docData.DocSummary.NetPrice += detail.MaterialNetPrice
                docData.DocSummary.TotalVAT += detail.MaterialVAT
            Next
            Return True
        End Function

        Public Function SearchWorkingDocumentForThisStaff(ByVal staffID As Integer, ByVal docTypeID As Integer, ByVal trainingMode As Boolean, ByRef docData As Document_Data, ByRef resultText As String) As Boolean
            ' The newest working document (highest id) of this staff and type, in any shop, is
            ' chosen. When none exists, resultText is cleared, so callers can tell "none" apart
            ' from an error message.
            Dim dt As DataTable = objDB.List("SELECT documentid, shopid FROM document WHERE insertstaffid=@p0 AND documenttypeid=@p1 AND documentstatus=0 ORDER BY documentid DESC", objCnn, staffID, docTypeID)
            If dt.Rows.Count = 0 Then
                resultText = ""
                Return False
            End If
            Return LoadDocumentDetail(dt.Rows(0)("documentid"), dt.Rows(0)("shopid"), False, 0, 0, docData, resultText)
        End Function

        'Writes the header and makes the document created (status 1)
        Public Function SavePODocumentDataIntoDB(ByRef docData As Document_Data, ByVal inventoryID As Integer, ByVal docDate As Date, ByVal creditTerm As Integer, ByVal dueDay As Integer, ByVal dueDate As Date, ByVal vendorID As Integer, ByVal vendorGroupID As Integer, ByVal accountID As Integer, ByVal note As String, ByVal invoice As String, ByRef resultText As String) As Boolean
            Return SaveDocumentHeader(docData, 1, inventoryID, docDate, creditTerm, dueDay, dueDate, vendorID, vendorGroupID, accountID, note, invoice, resultText)
        End Function

        'Writes the header and keeps the status
        Public Function TempDocument_SavePODocumentDataIntoDB(ByRef docData As Document_Data, ByVal inventoryID As Integer, ByVal docDate As Date, ByVal creditTerm As Integer, ByVal dueDay As Integer, ByVal dueDate As Date, ByVal vendorID As Integer, ByVal vendorGroupID As Integer, ByVal accountID As Integer, ByVal note As String, ByVal invoice As String, ByRef resultText As String) As Boolean
            Return SaveDocumentHeader(docData, docData.DocumentStatus, inventoryID, docDate, creditTerm, dueDay, dueDate, vendorID, vendorGroupID, accountID, note, invoice, resultText)
        End Function

        Public Function ApprovePODocumentData(ByRef docData As Document_Data, ByRef resultText As String) As Boolean
            ' Writes status 2 and this staff into approvestaffid, then reloads. CancelDocument
            ' does the same with 99 and cancelstaffid.
            Return SetDocumentStatus(docData, 2, "approvestaffid", resultText)
        End Function

        Public Function CancelDocument(ByRef docData As Document_Data, ByRef resultText As String) As Boolean
            Return SetDocumentStatus(docData, 99, "cancelstaffid", resultText)
        End Function

        '---------------------------- lines ----------------------------
        Public Function AddDocDetailForRODocument(ByRef docData As Document_Data, ByVal materialID As Integer, ByVal amount As Decimal, ByVal unitID As Integer, ByVal price As Decimal, ByVal discountAmount As Decimal, ByVal discountPercent As Decimal, ByVal vatType As Integer, ByRef resultText As String) As Boolean
            ' The values follow the DocDetailColumns order. The reload returns the new line with
            ' its docdetailid and the recomputed totals.
            objDB.Execute("INSERT INTO docdetail (documentid, " & DocDetailColumns & ") VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7)", objCnn, docData.DocumentID, materialID, unitID, amount, price, discountAmount, discountPercent, vatType)
            Return LoadDocumentDetail(docData.DocumentID, docData.DocumentShopID, False, 0, 0, docData, resultText)
        End Function

        Public Function UpdateDocDetailForRODocument(ByRef docData As Document_Data, ByVal indexInList As Integer, ByVal materialID As Integer, ByVal amount As Decimal, ByVal unitID As Integer, ByVal price As Decimal, ByVal discountAmount As Decimal, ByVal discountPercent As Decimal, ByVal vatType As Integer, ByRef resultText As String) As Boolean
            ' indexInList refers to DocDetailList as last loaded, so it must be within that list.
            ' Matching documentid too keeps the update to this document's lines.
            objDB.Execute("UPDATE docdetail SET materialid=@p0, unitid=@p1, amount=@p2, priceperunit=@p3, discountamount=@p4, discountpercent=@p5, vattype=@p6 WHERE docdetailid=@p7 AND documentid=@p8",
                objCnn, materialID, unitID, amount, price, discountAmount, discountPercent, vatType, docData.DocDetailList(indexInList).DocDetailID, docData.DocumentID)
            Return LoadDocumentDetail(docData.DocumentID, docData.DocumentShopID, False, 0, 0, docData, resultText)
        End Function

        Public Function DeleteDocDetail(ByVal docDetailIDs() As Integer, ByRef docData As Document_Data, ByRef resultText As String) As Boolean
            ' Each id is deleted on its own. An id from another document matches nothing, and an
            ' empty array only reloads.
            For Each docDetailID As Integer In docDetailIDs
                objDB.Execute("DELETE FROM docdetail WHERE docdetailid=@p0 AND documentid=@p1", objCnn, docDetailID, docData.DocumentID)
            Next
            Return LoadDocumentDetail(docData.DocumentID, docData.DocumentShopID, False, 0, 0, docData, resultText)
        End Function

        'The line's total: amount x price, less the discount (an amount, or a percent of it), plus VAT at the settings' rate for VAT type 2 (V)
        Public Function CalculateMaterialTotalPrice(ByVal amount As Decimal, ByVal price As Decimal, ByVal discount As Decimal, ByVal discountIsPercent As Boolean, ByVal vatType As Integer) As Decimal
            ' Fills a temporary line so the sum uses the same CalculateLine rule as loaded
            ' documents. When the discount is a percent, DiscountAmount stays 0, so the percent is
            ' used. A discount amount of 0 or less falls through to the percent, which here is 0,
            ' so there is no discount.
            Dim detail As New DocDetail_Data
            detail.Amount = amount
            detail.PricePerUnit = price
            If discountIsPercent Then
                detail.DiscountPercent = discount
            Else
                detail.DiscountAmount = discount
            End If
            detail.MaterialVATType = vatType
            CalculateLine(detail, Setting("VATPercent"))
            Return detail.MaterialNetPrice + detail.MaterialVAT
        End Function

        '---------------------------- materials, lists, settings, permissions ----------------------------
        Public Function Material_GetMaterialByCode(ByVal materialCode As String, ByVal docData As Document_Data, ByVal materials As List(Of ListMaterialDetail_Data), ByRef resultText As String) As Boolean
            ' The LEFT JOIN keeps a material that has no default unit, with unit 0. A material
            ' with several default units gives one entry per unit. Entries are appended, and the
            ' result is True when the list is non-empty, counting earlier items.
            materials.AddRange(Rows("SELECT m.materialid, m.materialname, m.addamount, m.materialtaxtype, COALESCE(u.unitid, 0) AS unitid FROM materials m" &
                " LEFT JOIN materialunit u ON u.materialid=m.materialid AND u.isdefault=1 WHERE m.materialcode=@p0", materialCode).Select(Function(dr) New ListMaterialDetail_Data With {
                .MaterialID = dr("materialid"), .MaterialName = dr("materialname"), .AddAmount = dr("addamount"), .AddUnitLargeID = dr("unitid"), .MaterialTaxType = dr("materialtaxtype")}))
            Return materials.Count > 0
        End Function

        Public Function GetMaterialUnitNameForAddUpdateDocDetail(ByVal docData As Document_Data, ByVal docDetailID As Integer, ByVal materialID As Integer, ByVal flag As Boolean, ByVal shopID As Integer) As List(Of MaterialUnitForDocDetail_Data)
            ' Returns every unit of the material in unit id order, whatever line or shop is given.
            Return Rows("SELECT unitid, unitname, defaultprice, isdefault FROM materialunit WHERE materialid=@p0 ORDER BY unitid", materialID).Select(Function(dr) New MaterialUnitForDocDetail_Data With {
                .UnitLargeID = dr("unitid"), .UnitLargeName = dr("unitname"), .DefaultPrice = dr("defaultprice"), .IsDefault = CInt(dr("isdefault")) = 1}).ToList
        End Function

        Public Function ListInventoryName(ByVal staffRoleID As Integer, ByVal docTypeID As Integer, ByVal inventoryList As List(Of ListInventory_Data), ByRef resultText As String) As Boolean
            ' Appends every productlevel row and always returns True.
            inventoryList.AddRange(Rows("SELECT productlevelid, productlevelname FROM productlevel ORDER BY productlevelid").Select(Function(dr) New ListInventory_Data With {
                .InventoryID = dr("productlevelid"), .InventoryName = dr("productlevelname")}))
            Return True
        End Function

        'The accounts whose addresses print on the document; their ids are those of the inventories
        Public Function ListAccountDataForPrintCompanyAddressInDocument() As List(Of AccountForPrintCompanyAddress_Data)
            Return Rows("SELECT accountid, accountname FROM account ORDER BY accountid").Select(Function(dr) New AccountForPrintCompanyAddress_Data With {
                .AccountID = dr("accountid"), .AccountName = dr("accountname")}).ToList
        End Function

        Public Function Vendor_ListVendorGroup(ByVal vendorGroupList As List(Of ListVendorGroup_Data), ByRef resultText As String) As Boolean
            vendorGroupList.AddRange(Rows("SELECT vendorgroupid, vendorgroupname FROM vendorgroup ORDER BY vendorgroupid").Select(Function(dr) New ListVendorGroup_Data With {
                .VendorGroupID = dr("vendorgroupid"), .VendorGroupName = dr("vendorgroupname")}))
            Return True
        End Function

        'The vendors of a group that belongs to the shop
        Public Function Vendor_ListVendor(ByVal vendorGroupID As Integer, ByVal shopID As Integer, ByVal vendorList As List(Of ListVendorDetail_Data), ByRef resultText As String) As Boolean
            ' The inner join only returns vendors whose group has shopid equal to shopID.
            vendorList.AddRange(Rows("SELECT v.vendorid, v.vendorname FROM vendors v INNER JOIN vendorgroup g ON g.vendorgroupid=v.vendorgroupid WHERE v.vendorgroupid=@p0 AND g.shopid=@p1 ORDER BY v.vendorid",
                vendorGroupID, shopID).Select(Function(dr) New ListVendorDetail_Data With {.VendorID = dr("vendorid"), .VendorName = dr("vendorname")}))
            Return True
        End Function

        Public Function GetDocumentTypePropertyData(ByVal docTypeID As Integer) As DocumentTypeProperty_Data
            Dim docTypeProperty As New DocumentTypeProperty_Data
            ' When several rows match, the last one wins. When none match, both values stay 0.
            For Each dr As DataRow In objDB.List("SELECT newdocumentonlyfromtemplate, caneditdocdetailonlyamount FROM documenttype WHERE documenttypeid=@p0", objCnn, docTypeID).Rows
                docTypeProperty.NewDocumentOnlyFromTemplate = dr("newdocumentonlyfromtemplate")
                docTypeProperty.CanEditDocDetailOnlyAmount = dr("caneditdocdetailonlyamount")
            Next
            Return docTypeProperty
        End Function

        Public Function CanEditMultipleDocDetail() As Boolean
            ' A missing setting reads as 0, so it gives False. The same holds for the next
            ' function.
            Return Setting("CanEditMultipleDocDetail") <> 0
        End Function

        Public Function AuthorizeWindowWhenApproveDocument() As Boolean
            Return Setting("AuthorizeWindowWhenApproveDocument") <> 0
        End Function

        Public Function UseSourceTypeForPrintCompanyAddress() As AccountForPrintCompanyAddress_Data.SourceTypeForPrintCompanyAddress
            ' The setting's decimal is converted to an Integer and then to the enum.
            Return CInt(Setting("SourceTypeForPrintCompanyAddress"))
        End Function

        Public Function StaffCanPODocument() As Boolean
            Return StaffHasPermission(PermissionPODocument)
        End Function

        Public Function StaffCanApproveDocument() As Boolean
            Return StaffHasPermission(PermissionApprove)
        End Function

        Public Function StaffCanCancelDocument() As Boolean
            Return StaffHasPermission(PermissionCancel)
        End Function

        '---------------------------- helpers ----------------------------
        Private Function InsertDocument(ByVal docTypeID As Integer, ByVal shopID As Integer, ByVal docDate As Date, ByVal lockAddNewDocDetail As Integer) As Integer
            ' Every new document starts in status 0, numbered after the others of its type in that
            ' shop.
            Return objDB.Execute("INSERT INTO document (shopid, documenttypeid, documentnumber, documentdate, documentstatus, insertstaffid, lockaddnewdocdetail) VALUES (@p0, @p1, @p2, @p3, 0, @p4, @p5)",
                objCnn, shopID, docTypeID, NextDocumentNumber(docTypeID, shopID), docDate.Date, staffID, lockAddNewDocDetail)
        End Function

        Private Function NextDocumentNumber(ByVal docTypeID As Integer, ByVal shopID As Integer) As Integer
            ' The highest number for the type and shop plus one, so the first document is 1. If
            ' the highest is 41, the next is 42.
            Return objDB.List("SELECT COALESCE(MAX(documentnumber), 0) + 1 FROM document WHERE documenttypeid=@p0 AND shopid=@p1", objCnn, docTypeID, shopID).Rows(0)(0)
        End Function

        Private Function SaveDocumentHeader(ByRef docData As Document_Data, ByVal status As Integer, ByVal inventoryID As Integer, ByVal docDate As Date, ByVal creditTerm As Integer, ByVal dueDay As Integer, ByVal dueDate As Date, ByVal vendorID As Integer, ByVal vendorGroupID As Integer, ByVal accountID As Integer, ByVal note As String, ByVal invoice As String, ByRef resultText As String) As Boolean
            ' A document moved to another inventory is renumbered in that inventory's sequence
            ' before the rest of the header is written.
            If inventoryID <> docData.DocumentShopID Then
                'The document moves to the inventory chosen, with the next number there
                objDB.Execute("UPDATE document SET shopid=@p0, documentnumber=@p1 WHERE documentid=@p2", objCnn, inventoryID, NextDocumentNumber(docData.DocumentTypeID, inventoryID), docData.DocumentID)
            End If
            ' accountID is written into vendorgroupshopid, and a due date of Date.MinValue is
            ' stored as NULL.
            objDB.Execute("UPDATE document SET documentstatus=@p0, updatestaffid=@p1, documentdate=@p2, termofpayment=@p3, creditday=@p4, duedate=@p5, vendorid=@p6, vendorgroupid=@p7," &
                " vendorgroupshopid=@p8, documentnote=@p9, invoiceref=@p10 WHERE documentid=@p11", objCnn, status, staffID, docDate, creditTerm, dueDay,
                If(dueDate = Date.MinValue, DBNull.Value, CObj(dueDate)), vendorID, vendorGroupID, accountID, note, invoice, docData.DocumentID)
            ' Reloads with inventoryID because the shop may have just changed, and the load
            ' matches on shop.
            Return LoadDocumentDetail(docData.DocumentID, inventoryID, False, 0, 0, docData, resultText)
        End Function

        Private Function SetDocumentStatus(ByRef docData As Document_Data, ByVal status As Integer, ByVal staffColumn As String, ByRef resultText As String) As Boolean
            ' staffColumn is placed into the SQL text as a column name, so it must be a column of
            ' document. The two callers pass approvestaffid and cancelstaffid.
            objDB.Execute("UPDATE document SET documentstatus=@p0, " & staffColumn & "=@p1 WHERE documentid=@p2 AND shopid=@p3", objCnn, status, staffID, docData.DocumentID, docData.DocumentShopID)
            Return LoadDocumentDetail(docData.DocumentID, docData.DocumentShopID, False, 0, 0, docData, resultText)
        End Function

        Private Sub CalculateLine(ByVal detail As DocDetail_Data, ByVal vatPercent As Decimal)
            Dim gross As Decimal = detail.Amount * detail.PricePerUnit
            ' A discount amount above 0 takes precedence; otherwise the percent of the gross is
            ' used. For 4 × 25 at 5 percent, the discount is 5 and the net is 95.
            detail.MaterialDiscount = If(detail.DiscountAmount > 0, detail.DiscountAmount, gross * detail.DiscountPercent / 100)
            detail.MaterialNetPrice = gross - detail.MaterialDiscount
            ' Only VAT type 2 adds VAT; with VATPercent 7, a net of 95 gives 6.65.
            detail.MaterialVAT = If(detail.MaterialVATType = 2, detail.MaterialNetPrice * vatPercent / 100, 0)
        End Sub

        Private Function Rows(ByVal sql As String, ByVal ParamArray values() As Object) As IEnumerable(Of DataRow)
            ' Lets the list queries map rows with Select; the values fill @p0 and up in order.
            Return objDB.List(sql, objCnn, values).Rows.Cast(Of DataRow)
        End Function

        Private Function Setting(ByVal name As String) As Decimal
            Dim dt As DataTable = objDB.List("SELECT value FROM setting WHERE name=@p0", objCnn, name)
            ' A missing setting gives 0, and the stored value is converted with CDec.
            Return If(dt.Rows.Count > 0, CDec(dt.Rows(0)(0)), 0)
        End Function

        Private Function StaffHasPermission(ByVal permissionItemID As Integer) As Boolean
            ' A staff has a permission when a staffpermission row for their role carries the item
            ' id.
            Return objDB.List("SELECT s.staffid FROM staffs s INNER JOIN staffpermission p ON p.staffroleid=s.staffroleid WHERE s.staffid=@p0 AND p.permissionitemid=@p1", objCnn, staffID, permissionItemID).Rows.Count > 0
        End Function
    End Class
End Namespace
