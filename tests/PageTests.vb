'The jobs of the purchase request page, driven through the running site
Public Class PageTests
    ''' <summary>
    ''' The sign-in redirect for the manager lands on this address, and tests compare Url against
    ''' it, so the order of the query matters.
    ''' </summary>
    Private Const Page As String = "/Inventory/PurchaseRequest.aspx?LangID=1&StaffID=1&StaffRoleID=1&InvenID=1"

    'Signs in the manager and makes a created document (status 1), optionally with lines of the codes given
    Private Shared Function CreatedDocument(ByVal ParamArray codes() As String) As Browser
        ' A PostBack given only a target raises that control's click, so this creates a document
        ' and saves it as Created. For each code, posting txtCode looks the material up and
        ' btnSaveMaterial adds the line with the amounts filled in.
        Dim b As Browser = Browser.SignIn("manager", "manager").PostBack("btnCreateDocument").PostBack("btnSave")
        For Each code As String In codes
            b.PostBack("txtCode", "txtCode", code).PostBack("btnSaveMaterial")
        Next
        Return b
    End Function

    Private Shared Function LineCodes(ByVal b As Browser) As List(Of String)
        ' The first pattern matches the edit links of editable lines, and the second the plain
        ' cells shown when lines cannot be edited. Only one group matches each time, so joining
        ' the two gives the code, in page order.
        Return Regex.Matches(b.Html, "ModeEdit=1[^>]*>(M\d+)<|<td style=""text-align:left;"">(M\d+)</td>").Cast(Of Match).Select(Function(m) m.Groups(1).Value & m.Groups(2).Value).ToList
    End Function

    Private Shared Function IsHidden(ByVal b As Browser, ByVal id As String) As Boolean
        ' A control counts as hidden only when its opening tag has an inline display:none.
        Return b.Tag(id).Contains("display:none")
    End Function

    <Fact>
    Public Sub OpensSignedInWithTheListsFilledAndNoDocument()
        Dim b As Browser = Browser.SignIn("manager", "manager")
        ' The manager lands on the page with LangID 1 and the manager's own ids, with no document
        ' open, so the status shows "-".
        Assert.EndsWith(Page, b.Url.PathAndQuery)
        Assert.Equal("-", b.Text("lbDocumentStatus"))
        Assert.DoesNotContain("disabled", b.Tag("btnCreateDocument"))
        Assert.Equal({"1", "2"}, b.Options("ddlInv"))
        Assert.Equal({"0", "1", "2"}, b.Options("ddlVendorGroup"))
        ' The vendor list holds only 0 until a vendor group is chosen.
        Assert.Equal({"0"}, b.Options("ddlVendor"))
        Assert.Equal({"0", "1", "2"}, b.Options("ddlAccountData"))
        ' The document date starts at today, while the due month starts at the dash entry -1.
        Assert.Equal(CStr(Now.Year), b.Selected("RdoDocs_DdlYear"))
        Assert.Equal(CStr(Now.Day), b.Selected("RdoDocs_DdlDay"))
        Assert.Equal("-1", b.Selected("RdoDues_DdlMonth"))
    End Sub

    <Fact>
    Public Sub ShowsItsTextsInTheLanguageOfLangID()
        Dim b As Browser = Browser.SignIn("clerk", "clerk", 2)
        ' With LangID 2 the texts come from language 2 of the language file, and the ids in the
        ' loop are only checked to be non-empty.
        Assert.Equal("ใบขอซื้อ", b.Text("lt"))
        Assert.Equal("สร้างเอกสาร", b.Text("btnCreateDocument"))
        Assert.Equal("แก้ไขหลายรายการ", b.Text("cmdEditMultipleDocDetail"))
        Assert.Equal("วันครบกำหนด", b.Text("lb10"))
        Assert.Equal("รวม", b.Text("lh8"))
        Assert.Equal("ยอดรวมทั้งสิ้น", b.Text("lf5"))
        Assert.Equal("มกราคม", b.OptionTexts("RdoDues_DdlMonth")(1))
        For Each id As String In {"btnSave", "btnAppove", "btnCancelDocment", "btnPrint", "btnSaveMaterial", "btnCancelMaterial", "btnDelete", "btnCreateDocumentfromTemplate", "btnSeachDocument",
                                  "lb1", "lb2", "lb3", "lb4", "lb5", "lb6", "lb7", "lb8", "lb9", "lh1", "lh2", "lh3", "lh4", "lh5", "lh6", "lh7", "lf1", "lf2", "lf3", "lf4"}
            Assert.NotEqual("", b.Text(id))
        Next
        ' Creating a document changes the status to its language 2 text. The save confirmation is
        ' then looked for in btnSave's tag, where its client script sits.
        Assert.Equal("กำลังทำงาน", b.PostBack("btnCreateDocument").Text("lbDocumentStatus"))
        Assert.Contains("ต้องการบันทึกเอกสารนี้หรือไม่", b.Tag("btnSave"))
    End Sub

    <Fact>
    Public Sub SendsWhoIsNotSignedInOrHasNoLangIDToLogout()
        ' Anyone not signed in goes to logout.aspx, and so does a signed-in user whose query has
        ' no LangID.
        Assert.Equal("/logout.aspx", New Browser().Open(Page).Url.AbsolutePath)
        Assert.Equal("/logout.aspx", Browser.SignIn("manager", "manager").Open(Page.Replace("LangID=1&", "")).Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub SignInRefusesAWrongPasswordAndLandsOnThePageInTheLanguageChosen()
        ' A wrong password leaves the browser on logout.aspx with the message and no cookie, so
        ' opening the page redirects back to sign-in.
        Dim b As Browser = Browser.SignIn("clerk", "wrong")
        Assert.Equal("Wrong staff code or password", b.Text("lbMessage"))
        Assert.Equal("/logout.aspx", b.Open(Page).Url.AbsolutePath)
        b = Browser.SignIn("clerk", "clerk", 2)
        ' The clerk's row in staffs gives staff, role and inventory 2, and the chosen language 2
        ' goes into LangID.
        Assert.EndsWith("/Inventory/PurchaseRequest.aspx?LangID=2&StaffID=2&StaffRoleID=2&InvenID=2", b.Url.PathAndQuery)
    End Sub

    <Fact>
    Public Sub CreatesADocumentAndCancelsTheWorkingOneLeftWhenThePageOpensAfresh()
        ' Creating a document redirects with Action=1, and hdfDocumentID holds the new id. Opening
        ' the page again without Action cancels that working document, which the database shows as
        ' status 99.
        Dim b As Browser = Browser.SignIn("manager", "manager").PostBack("btnCreateDocument")
        Assert.Contains("Action=1", b.Url.Query)
        Assert.Equal("Working", b.Text("lbDocumentStatus"))
        Dim documentID As String = b.Field("hdfDocumentID")
        Assert.Equal("-", b.Open(Page).Text("lbDocumentStatus"))
        Assert.Equal(99, CInt(Value("SELECT documentstatus FROM document WHERE documentid=@p0", documentID)))
    End Sub

    <Fact>
    Public Sub SavesTheHeaderWithTheVendorsTermOfPayment()
        ' Choosing vendor group 1 fills the vendor list, and choosing vendor 1 brings in its term
        ' 1 and 30 days.
        Dim b As Browser = Browser.SignIn("manager", "manager").PostBack("btnCreateDocument").PostBack("ddlVendorGroup", "ddlVendorGroup", "1")
        Assert.Equal({"0", "1", "2"}, b.Options("ddlVendor"))
        b.PostBack("ddlVendor", "ddlVendor", "1")
        Assert.Equal("1", b.Selected("ddlTermOfPayment"))
        Assert.Equal("30", b.Field("txtDay"))
        ' After the save the page reloads with Action=2, and every field posted must come back as
        ' it was sent.
        b.PostBack("btnSave", "txtInvoice", "INV-7", "txtNote", "urgent", "ddlAccountData", "2", "RdoDues_DdlDay", "20", "RdoDues_DdlMonth", "12", "RdoDues_DdlYear", CStr(Now.Year), "ddlHourFromTime", "9", "ddlMinuteFromTime", "30")
        Assert.Contains("Action=2", b.Url.Query)
        Assert.Equal("Created", b.Text("lbDocumentStatus"))
        Assert.Equal({"1", "1", "1", "30", "INV-7", "urgent", "2"}, {b.Selected("ddlVendorGroup"), b.Selected("ddlVendor"), b.Selected("ddlTermOfPayment"), b.Field("txtDay"), b.Field("txtInvoice"), b.Field("txtNote"), b.Selected("ddlAccountData")})
        Assert.Equal({"20", "12", CStr(Now.Year), "9", "30"}, {b.Selected("RdoDues_DdlDay"), b.Selected("RdoDues_DdlMonth"), b.Selected("RdoDues_DdlYear"), b.Selected("ddlHourFromTime"), b.Selected("ddlMinuteFromTime")})
    End Sub

    <Fact>
    Public Sub RefusesToSaveADocumentDateLeftAtDashes()
        Dim b As Browser = Browser.SignIn("manager", "manager").PostBack("btnCreateDocument")
        Dim documentID As String = b.Field("hdfDocumentID")
        ' Day -1 is the dash entry, so the save must raise the alert and must not move the
        ' document to status 1.
        b.PostBack("btnSave", "RdoDocs_DdlDay", "-1")
        Assert.Contains("alert('! ตรวจสอบการเลือกวันที่เอกสารใหม่อีกครั้ง')", b.Html)
        Assert.NotEqual(1, CInt(Value("SELECT documentstatus FROM document WHERE documentid=@p0", documentID)))
    End Sub

    <Fact>
    Public Sub AddsALineByMaterialCodeWithTheUnitsPricesAndTotal()
        ' M002 comes with units 3 and 4, amount 2 and price 55.00. The total 117.70 is 110.00 plus
        ' 7.70 of VAT type 2.
        Dim b As Browser = CreatedDocument().PostBack("txtCode", "txtCode", "M002")
        Assert.Equal("Cooking oil", b.Text("lbMaterialName"))
        Assert.Equal({"3", "4"}, b.Options("ddlUnit"))
        Assert.Equal({"2.00", "55.00", "2", "117.70"}, {b.Field("txtAmount"), b.Field("txtPricePerUnit"), b.Selected("ddlVAT"), b.Text("lbTotal")})
        ' Switching to unit 4 brings that unit's price, 600.00.
        Assert.Equal("600.00", b.PostBack("ddlUnit", "ddlUnit", "4").Field("txtPricePerUnit"))
        ' The button's onclick disables it before it posts back, so a second click sends nothing.
        Assert.Contains("this.disabled=true;__doPostBack(&#39;btnSaveMaterial&#39;", b.Tag("btnSaveMaterial"))
        b.PostBack("btnSaveMaterial")
        Assert.Equal({"M002"}, LineCodes(b))
        ' The saved line shows the unit name and its price in the table of lines.
        Assert.Contains("<td style=""text-align:left;"">Case of 12</td><td style=""text-align:right;"">600.00</td>", b.Html)
    End Sub

    <Fact>
    Public Sub ShowsNoDataInRedForAnUnknownCode()
        ' An unknown code shows "No Data" in red and disables the line save.
        Dim b As Browser = CreatedDocument().PostBack("txtCode", "txtCode", "NOPE")
        Assert.Equal("No Data", b.Text("lbMaterialName"))
        Assert.Contains("color:Red", b.Tag("lbMaterialName"))
        Assert.Contains("disabled", b.Tag("btnSaveMaterial"))
    End Sub

    <Fact>
    Public Sub EditsALineAndCancelsAnEdit()
        Dim b As Browser = CreatedDocument("M002")
        ' The first line's edit link carries Action=3 and ModeEdit=1, and it is decoded because
        ' &amp; stands for & in the href.
        Dim editLink As String = WebUtility.HtmlDecode(Regex.Match(b.Html, "href=""(PurchaseRequest.aspx\?Action=3&ModeEdit=1[^""]*)""").Groups(1).Value)
        ' Amount 4 at 55.00 is 220.00, and a 10 percent discount (ddlDiscount 2) takes 22.00 off,
        ' leaving the net 198.00; with the 7.00% VAT this becomes the total 211.86.
        b.Open(editLink).PostBack("btnSaveMaterial", "txtAmount", "4", "txtDiscount", "10", "ddlDiscount", "2")
        Assert.Contains("Action=2", b.Url.Query)
        Assert.Equal("198.00", b.Text("lbNetPrice"))
        b.Open(editLink)
        Assert.Equal({"M002", "4.00", "10.00", "2", "211.86"}, {b.Field("txtCode"), b.Field("txtAmount"), b.Field("txtDiscount"), b.Selected("ddlDiscount"), b.Text("lbTotal")})
        Assert.DoesNotContain("display:none", b.Tag("btnCancelMaterial"))
        ' Cancelling the edit drops the amount 9 that was posted, so the net stays 198.00.
        b.PostBack("btnCancelMaterial", "txtAmount", "9")
        Assert.Contains("Action=2", b.Url.Query)
        Assert.Equal("198.00", b.Text("lbNetPrice"))
    End Sub

    <Fact>
    Public Sub DeletesTheCheckedLines()
        Dim b As Browser = CreatedDocument("M001", "M002", "M003")
        ' The checkbox values are the line ids. Sending "a,c" for chk reads on the server the same
        ' as two checked boxes, which a browser sends as repeated fields, and the first and third
        ' lines are deleted, leaving M002.
        Dim ids As List(Of String) = Regex.Matches(b.Html, "name=""chk"" value=""(\d+)""").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToList
        b.PostBack("btnDelete", "chk", ids(0) & "," & ids(2))
        Assert.Equal({"M002"}, LineCodes(b))
    End Sub

    <Fact>
    Public Sub TotalsTheLinesForDiscountsByAmountAndPercentAndEachVATType()
        Dim b As Browser = CreatedDocument()
        ' Worked totals: M001 is 2 × 150.00 = 300.00 less a 10.00 discount by amount, giving
        ' 290.00 (N). M002 is 110.00 less 10 percent, 11.00, giving 99.00, and 99.00 plus 6.93 VAT
        ' is 105.93 (V). M003 is 30.00 (E). So the subtotal is 440.00, the discount 21.00, the net
        ' 419.00 and the grand total 425.93.
        b.PostBack("txtCode", "txtCode", "M001").PostBack("btnSaveMaterial", "txtAmount", "2", "txtDiscount", "10")
        b.PostBack("txtCode", "txtCode", "M002").PostBack("btnSaveMaterial", "txtDiscount", "10", "ddlDiscount", "2")
        b.PostBack("txtCode", "txtCode", "M003").PostBack("btnSaveMaterial")
        Assert.Equal({"440.00", "21.00", "419.00", "6.93", "425.93"}, {b.Text("lbSubTotal"), b.Text("lbDiscount"), b.Text("lbNetPrice"), b.Text("lbTotalVAT"), b.Text("lbGrandTotal")})
        Assert.Equal({"N", "290.00", "V", "105.93", "E", "30.00"}, Regex.Matches(b.Html, "<td style=""text-align:center;"">([NEV])</td><td style=""text-align:right;"">([\d.,]+)</td>").Cast(Of Match).SelectMany(Function(m) {m.Groups(1).Value, m.Groups(2).Value}))
    End Sub

    <Fact>
    Public Sub ApprovesADocumentWithLinesOnlyAndShowsTheApprover()
        ' Approving with no lines shows an alert and leaves the status at 1. Reopening the current
        ' address with a GET clears the alert before a line is added and the approval succeeds,
        ' which shows the approver's name.
        Dim b As Browser = CreatedDocument().PostBack("btnAppove")
        Assert.Contains("alert('Add a material before you approve the document')", b.Html)
        Assert.Equal(1, CInt(Value("SELECT documentstatus FROM document WHERE documentid=@p0", b.Field("hdfDocumentID"))))
        b.Open(b.Url.PathAndQuery).PostBack("txtCode", "txtCode", "M001").PostBack("btnSaveMaterial").PostBack("btnAppove")
        Assert.Equal("Approved", b.Text("lbDocumentStatus"))
        Assert.Contains("Approve by: </span><span>Somchai  Jaidee</span>", b.Html)
    End Sub

    <Fact>
    Public Sub CancelsADocumentAndGoesBackThroughDefault()
        Dim b As Browser = CreatedDocument()
        Dim document As String = b.Url.PathAndQuery
        ' Cancelling goes through default.aspx back to the bare page. Reopening the document's own
        ' address then shows it Cancelled, with the name of the staff who cancelled it.
        b.PostBack("btnCancelDocment")
        Assert.EndsWith(Page, b.Url.PathAndQuery)
        Assert.Equal("-", b.Text("lbDocumentStatus"))
        b.Open(document)
        Assert.Equal("Cancelled", b.Text("lbDocumentStatus"))
        Assert.Contains("Cancel by: </span><span>Somchai  Jaidee</span>", b.Html)
    End Sub

    <Fact>
    Public Sub MakesADocumentFromATemplateWithItsLinesAndLock()
        ' Action=5 with DocumentID=1 starts a working document from template 1, and saving brings
        ' in the template's lines. The edit row is hidden and no line checkboxes appear, so
        ' template lines stay as they are.
        Dim b As Browser = Browser.SignIn("manager", "manager").Open(Page & "&Action=5&DocumentID=1&DocumentShopID=1")
        Assert.Equal("Working", b.Text("lbDocumentStatus"))
        b.PostBack("btnSave")
        Assert.Equal({"M001", "M003"}, LineCodes(b))
        Assert.Equal("2,100.00", b.Text("lbSubTotal"))
        Assert.Contains("display:none", b.Tag("trEdit"))
        Assert.DoesNotContain("name=""chk""", b.Html)
        ' When the template's type no longer matches type 63, the template button is hidden. The
        ' Finally block restores the type for the other tests.
        Execute("UPDATE documenttemplate SET documenttypeid=64")
        Try
            Assert.True(IsHidden(b.Open(Page), "btnCreateDocumentfromTemplate"))
        Finally
            Execute("UPDATE documenttemplate SET documenttypeid=63")
        End Try
    End Sub

    <Fact>
    Public Sub ClonesADocumentWithItsLines()
        Dim b As Browser = CreatedDocument("M003", "M002")
        Dim number As String = b.Text("lbDocumentNumber")
        ' Action=6 clones the document into a new Created one with a new number and the same lines
        ' in the same order.
        b.Open(Page & "&Action=6&DocumentID=" & b.Field("hdfDocumentID") & "&DocumentShopID=1&DocumentStatus=1")
        Assert.Equal("Created", b.Text("lbDocumentStatus"))
        Assert.NotEqual(number, b.Text("lbDocumentNumber"))
        Assert.Equal({"M003", "M002"}, LineCodes(b))
    End Sub

    <Fact>
    Public Sub OpensTheApplicationsOtherPagesAndTakesWhatTheySendBack()
        Dim b As Browser = CreatedDocument()
        Dim document As String = b.Url.PathAndQuery
        Dim ids As String = "DocumentID=" & b.Field("hdfDocumentID") & "&DocumentShopID=1"
        Dim pages As New Dictionary(Of String, String) From {{"btnSeachDocument", "SearchDocument.aspx?"}, {"btnCreateDocumentfromTemplate", "SearchDocumentTemplate.aspx?Action=5&"},
            {"btnSearchMaterial", "SearchMaterials.aspx?Action=2&"}, {"btnPrint", "Report/CRReportPurchase.aspx?"}, {"cmdEditMultipleDocDetail", "DocumentTemplate_EditMultiMaterials.aspx?Action=6&"}}
        For Each button As KeyValuePair(Of String, String) In pages
            ' Each button's postback writes a window.open script for another page, carrying the
            ' document's id and shop id.
            Assert.StartsWith(button.Value, b.Open(document).PostBack(button.Key).WindowOpened())
            Assert.Contains(ids, b.WindowOpened())
        Next
        ' btnSearchVendor is posted as a named field with an empty target, the way a submit input
        ' is sent.
        Assert.StartsWith("SearchVendors.aspx?Action=2&", b.Open(document).PostBack("", "btnSearchVendor", "...").WindowOpened())
        Assert.StartsWith("EDI.aspx?a=0&LangID=1", b.Open(document).PostBack("btnSendPoToSPA").WindowOpened())
        ' The quote in Action=1' comes back percent-encoded as %27 in the address that is opened.
        Assert.StartsWith("SearchMaterials.aspx?Action=1%27&", b.Open(Page & "&Action=1'").PostBack("btnSearchMaterial").WindowOpened())
        ' The material search sends back selMaterial and MaterialCode, which fill the line with
        ' M001's name, amount and price.
        b.Open(document & "&selMaterial=1&MaterialCode=M001")
        Assert.Equal({"M001", "Rice 5 kg", "1.00", "150.00"}, {b.Field("txtCode"), b.Text("lbMaterialName"), b.Field("txtAmount"), b.Field("txtPricePerUnit")})
        ' The vendor search sends back group, vendor, term and days, and vendorShopID selects the
        ' account in ddlAccountData.
        b.Open(document & "&vendorGroupID=2&vendorID=3&creditterm=1&creditday=45&vendorShopID=2")
        Assert.Equal({"2", "3", "1", "45", "2"}, {b.Selected("ddlVendorGroup"), b.Selected("ddlVendor"), b.Selected("ddlTermOfPayment"), b.Field("txtDay"), b.Selected("ddlAccountData")})
    End Sub

    <Fact>
    Public Sub ShowsHidesAndDisablesControlsByTypePropertiesAndPermissions()
        ' For the clerk, approving, cancelling and changing the inventory are disabled.
        Dim clerk As Browser = Browser.SignIn("clerk", "clerk").PostBack("btnCreateDocument").PostBack("btnSave")
        Assert.Contains("disabled", clerk.Tag("btnAppove"))
        Assert.Contains("disabled", clerk.Tag("btnCancelDocment"))
        Assert.Contains("disabled", clerk.Tag("ddlInv"))
        ' Removing permission 18 from role 2 disables document creation for the clerk. The Finally
        ' block inserts the row back.
        Execute("DELETE FROM staffpermission WHERE staffroleid=2 AND permissionitemid=18")
        Try
            Assert.Contains("disabled", Browser.SignIn("clerk", "clerk").Tag("btnCreateDocument"))
        Finally
            Execute("INSERT INTO staffpermission VALUES (2, 18)")
        End Try
        Dim manager As Browser = CreatedDocument()
        Assert.DoesNotContain("disabled", manager.Tag("btnAppove"))
        Assert.False(IsHidden(manager, "cmdEditMultipleDocDetail"))
        ' With these document-type flags set and CanEditMultipleDocDetail at 0, the page hides
        ' creation and multiple editing and disables the unit price. Both are restored in Finally.
        Execute("UPDATE documenttype SET newdocumentonlyfromtemplate=1, caneditdocdetailonlyamount=1")
        Execute("UPDATE setting SET value=0 WHERE name='CanEditMultipleDocDetail'")
        Try
            manager.Open(manager.Url.PathAndQuery)
            Assert.True(IsHidden(manager, "btnCreateDocument"))
            Assert.True(IsHidden(manager, "cmdEditMultipleDocDetail"))
            Assert.Contains("disabled", manager.Tag("txtPricePerUnit"))
        Finally
            Execute("UPDATE documenttype SET newdocumentonlyfromtemplate=0, caneditdocdetailonlyamount=0")
            Execute("UPDATE setting SET value=1 WHERE name='CanEditMultipleDocDetail'")
        End Try
    End Sub
End Class
