Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls


Partial Class Inventory_PurchaseRequest
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Tells ShowReport and SetMaterialInControl which entry field caused the refresh, so they can
    ''' move focus to the next field. Amount moves to the price box. Price and Unit move to the
    ''' discount box. Discount moves to the discount-type list, isDiscount to the VAT list, and VAT
    ''' to the save-line button. Initail marks a render that no field edit caused, such as the first
    ''' load of a document.
    ''' </summary>
    Enum FocusControl
        Initail = -1
        Code = 0
        Amount = 1
        Price = 2
        Unit = 3
        Discount = 4
        isDiscount = 5
        VAT = 6

    End Enum

    ''' <summary>
    ''' Local database helper and its connection. Page_Load opens the connection and Page_Unload
    ''' closes it. Staff names, vendor groups, vendor terms, supplier material codes and permission
    ''' checks always use this pair, even when the document module itself works against the remote
    ''' server.
    ''' </summary>
    Dim objDB As New POSMySQL.POSControl.CDBUtil
    Dim objCnn As New MySql.Data.MySqlClient.MySqlConnection
    Dim xUtilsFunc As New POSMySQL.POSControl.UtilityFunction
    Dim formatObject As New POSMySQL.POSControl.FormatClass
    ''' <summary>
    ''' A decimal zero. It is formatted with the same quantity and currency format strings as real
    ''' values whenever the entry fields are reset, so a cleared field looks like any other number.
    ''' </summary>
    Dim Zero As Decimal = 0
    ''' <summary>
    ''' The document being shown or changed in this request. A page object lives for one request
    ''' only, so this starts empty in Page_Load. Every handler that reads or changes the document
    ''' first fills it through LoadNewDocument, CreateNewDocument, CopyPODocument or
    ''' CheckForWorkingDocument.
    ''' </summary>
    Dim docData As POSInventoryPOROModule.Document_Data
    Dim docTypeProperty As POSInventoryPOROModule.DocumentTypeProperty_Data
    Dim objInv As POSInventoryPOROModule.POSInventoryPOROModule
    Dim InvC As System.Globalization.CultureInfo 'ใช้กำหนดให้เป็น Format #,###,###.00
    ''' <summary>
    ''' Defaults that Page_Load replaces from the query string. InvId comes from InvenID. A
    ''' non-numeric LangID, StaffID or StaffRoleID sends the user to the logout page before any of
    ''' these values are used.
    ''' </summary>
    Dim InvId As Integer = 1
    Dim langID As Integer = 1
    Dim staffID As Integer = 2
    Dim staffRoleID As Integer = 2
    ''' <summary>
    ''' First and last offsets for the year dropdowns. Page_Init sets them and ShowYear and
    ''' ShowDueYear pass them to DropDownListDate.Year.
    ''' </summary>
    Dim startYearInCombo, endYearInCombo As Integer
    Dim ListLangData As New List(Of pRoMiSeLanguage.Language_Data)
    ''' <summary>
    ''' Query-string tail holding language, staff, role and inventory. It is appended to every
    ''' redirect and popup URL, so the next request passes the same numeric checks in Page_Load. It
    ''' starts with an ampersand and is therefore placed after other parameters.
    ''' </summary>
    Dim pms_url As String = ""
    ''' <summary>
    ''' Texts loaded by SetLanguage. The first four become browser confirm prompts in DisableButton.
    ''' msgCheckHQ is shown when the remote server cannot be used. msgCheckMaterial is alerted when
    ''' approval is tried on a document without detail lines.
    ''' </summary>
    Dim msgSave As String = ""
    Dim msgApprove As String = ""
    Dim msgCancel As String = ""
    Dim msgDelete As String = ""
    Dim msgCheckMaterial As String = ""
    Dim ReceiveSetting As New ClsWebInventory.PropertyValue_Data
    ''' <summary>
    ''' Setting read from ReceiveSetting in Page_Load. At 0 the reload button is hidden. At 99 the
    ''' document module is built on the server returned by GetIPConnection when that host answers a
    ''' ping. At any value other than 99 the module uses the local connection with no reachability
    ''' check.
    ''' </summary>
    Dim POConnection As Integer = 0
    ''' <summary>
    ''' Stays True unless the remote-server path fails in Page_Load. The create, save, search,
    ''' save-line, cancel-line, delete, template, print, material-search, approve and cancel
    ''' handlers test it first. A failed connection therefore leaves those actions without effect
    ''' for the whole request.
    ''' </summary>
    Dim checkConHQ As Boolean = True
    Dim msgCheckHQ As String = ""
    ''' <summary>
    ''' Second helper and connection, opened only when POConnection is 99 and the host answers a
    ''' ping. Page_Unload closes objCnnHQ in every request, including requests where it was never
    ''' opened.
    ''' </summary>
    Dim objDBHQ As New POSMySQL.POSControl.CDBUtil
    Dim objCnnHQ As New MySql.Data.MySqlClient.MySqlConnection
    Dim IPServer As String = ""
    Dim DBName As String = ""
    Dim propertyAuthoizeWindows As Integer = 0
    ''' <summary>
    ''' Document type ID passed to every document-module call on this page that needs a type. That
    ''' covers template checks, type properties, the inventory list, new documents, the
    ''' working-document search and the popup URLs.
    ''' </summary>
    Private PurchaseRequestID As Integer = 63
    Dim propertyCanEditOnlyAmount As Object

    ''' <summary>
    ''' Reads the year span for the date dropdowns from appSettings. A missing or non-numeric entry
    ''' falls back to 5. Both values are passed unchanged to DropDownListDate.Year. Init runs before
    ''' Load, so they are set before any dropdown is filled.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        If IsNumeric(System.Configuration.ConfigurationManager.AppSettings("StartYearInCombo")) = True Then
            startYearInCombo = CInt(System.Configuration.ConfigurationManager.AppSettings("StartYearInCombo"))
        Else
            startYearInCombo = 5
        End If
        If IsNumeric(System.Configuration.ConfigurationManager.AppSettings("EndYearInCombo")) = True Then
            endYearInCombo = CInt(System.Configuration.ConfigurationManager.AppSettings("EndYearInCombo"))
        Else
            endYearInCombo = 5
        End If
    End Sub

    ''' <summary>
    ''' Runs on every request. It rejects unauthenticated users and bad IDs, opens the local
    ''' connection, loads the texts and number formats, and builds objInv on the remote or local
    ''' connection. It then applies the document-type settings. Only on first load does it fill the
    ''' dropdowns and dispatch on Action. On postbacks the button and list handlers do their own
    ''' document loading after this method.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If User.Identity.IsAuthenticated = True Then
            ClsWebInventory.Documents.ClickOnceButton(Page, btnSaveMaterial)
            ' Opened first because the shop calls, FormatParam and the local fallback for objInv
            ' all use this connection.
            objCnn = objDB.EstablishConnection
            'ดึง Value จาก QueryString langID staffID และ staffRoleID
            If IsNumeric(Request.QueryString("LangID")) = True Then
                langID = CInt(Request.QueryString("LangID"))

            Else
                ' Response.Redirect with only a URL ends the response, so a missing or non-numeric
                ' value never reaches the code below. The same holds for the two checks that
                ' follow.
                Response.Redirect("../logout.aspx")
            End If
            If IsNumeric(Request.QueryString("StaffID")) = True Then
                staffID = CInt(Request.QueryString("StaffID"))
            Else
                Response.Redirect("../logout.aspx")
            End If
            If IsNumeric(Request.QueryString("StaffRoleID")) = True Then
                staffRoleID = CInt(Request.QueryString("StaffRoleID"))
            Else
                Response.Redirect("../logout.aspx")
            End If
            ' Example: LangID 1, StaffID 2, StaffRoleID 3 and InvenID 4 give
            ' "&LangID=1&StaffID=2&StaffRoleID=3&InvenID=4". InvenID is copied as text, exactly as
            ' it arrived.
            pms_url = "&LangID=" & langID & "&StaffID=" & staffID & "&StaffRoleID=" & staffRoleID & "&InvenID=" & Request.QueryString("InvenID")
            InvId = CInt(Request.QueryString("InvenID"))

            Dim resultText As String = ""
            Dim ShopDefault As New List(Of ClsWebInventory.Shop_Data)
            ClsWebInventory.Shops.ClearCurrentStaffAccessDocument(objDB, objCnn, 0, 1)
            ClsWebInventory.Shops.InventoryDefault(objDB, objCnn, staffRoleID, ShopDefault, resultText)

            ' The setting decides whether the document module runs against a remote server. 0 also
            ' hides the reload button.
            POConnection = ReceiveSetting.CreateConnectionDatabasePODocument
            If POConnection = 0 Then
                btnReload.Style.Add("display", "none")
            End If

            ' Starts each request with an empty document. It stays empty on postbacks until a
            ' handler loads one.
            docData = New POSInventoryPOROModule.Document_Data
            SetLanguage()
            ' formatObject, whose MaterialQtyFormat and CurrencyFormat strings format every number
            ' on this page, is passed to FormatParam together with the language. InvC pins the
            ' culture to en-US, so the separators in those formats do not follow the server
            ' culture.
            xUtilsFunc.FormatParam(formatObject, langID, objCnn)
            InvC = New Globalization.CultureInfo("en-US")
            'Create Object POSInventoryPOModule
            If POConnection = 99 Then
                ' Picks the shop whose server to use. With Action=2 it comes from DocumentShopID
                ' in the URL. Otherwise it comes from the inventory dropdown, or shop 1 while that
                ' dropdown is still empty on first load. Only the first returned entry is read.
                Dim getIpConnection As New List(Of ClsWebInventory.IPConnection_Data)
                If (IsNumeric(Request.QueryString("Action"))) And (CDbl(Request.QueryString("Action")) = 2) Then
                    getIpConnection = ClsWebInventory.Shops.GetIPConnection(objDB, objCnn, CInt(Request.QueryString("DocumentShopID")), resultText)
                Else
                    If ddlInv.SelectedValue = "" Then
                        getIpConnection = ClsWebInventory.Shops.GetIPConnection(objDB, objCnn, 1, resultText)
                    Else
                        getIpConnection = ClsWebInventory.Shops.GetIPConnection(objDB, objCnn, CInt(ddlInv.SelectedValue), resultText)
                    End If
                End If
                DBName = getIpConnection(0).DatabaseName
                IPServer = getIpConnection(0).IPConnection
                If DBName <> "" And IPServer <> "" Then
                    Try
                        ' The remote connection is used only when the host answers a ping. A
                        ' failed ping, or any exception while pinging or connecting, puts the
                        ' module on the local connection instead. In that case the form is filled
                        ' once on first load, msgCheckHQ is shown, checkConHQ is cleared and all
                        ' document actions and header fields are locked.
                        If ClsWebInventory.Shops.PingHost(IPServer) = True Then
                            objCnnHQ = objDBHQ.EstablishConnection(IPServer, DBName)
                            objInv = New POSInventoryPOROModule.POSInventoryPOROModule(objDBHQ, objCnnHQ, staffID, InvId, langID)
                            checkConHQ = True
                        Else
                            objInv = New POSInventoryPOROModule.POSInventoryPOROModule(objDB, objCnn, staffID, InvId, langID)
                            ' The fallback still fills the dropdowns so the read-only form shows
                            ' valid choices. Unlike the normal path, ddlInv is set from
                            ' DocumentShopID in the URL rather than from InvId.
                            If Not Page.IsPostBack Then
                                ShowYear(0)

                                RdoDocs_DdlYear.SelectedValue = Now.Year
                                ShowDueYear()
                                RdoDues_DdlYear.SelectedValue = -1
                                ShowMonth(0)

                                RdoDocs_DdlMonth.SelectedValue = Now.Month
                                ShowDueMonth()
                                RdoDues_DdlMonth.SelectedValue = -1

                                ShowDay(0)
                                RdoDocs_DdlDay.SelectedValue = Now.Day
                                ShowDueDay()
                                RdoDues_DdlDay.SelectedValue = -1

                                ShopInfo(0)
                                ddlInv.SelectedValue = Request.QueryString("DocumentShopID")

                                ShowVendorGroup()
                                ShowVendor(CInt(ddlVendorGroup.SelectedValue), InvId)
                                LoadAccountOrCompanyProfileDataIntoCombo()

                            End If
                            msgResponse.Text = msgCheckHQ
                            checkConHQ = False
                            ' Disables every document action and locks the header. ShowReport then
                            ' draws the empty document held in docData.
                            btnCreateDocument.Disabled = True
                            btnSeachDocument.Disabled = True
                            btnSave.Disabled = True
                            btnAppove.Disabled = True
                            btnCancelDocment.Disabled = True
                            btnPrint.Disabled = True
                            btnCreateDocumentfromTemplate.Disabled = True
                            ddlInv.Enabled = False
                            RdoDocs_DdlDay.Enabled = False
                            RdoDocs_DdlMonth.Enabled = False
                            RdoDocs_DdlYear.Enabled = False
                            RdoDues_DdlDay.Enabled = False
                            RdoDues_DdlMonth.Enabled = False
                            RdoDues_DdlYear.Enabled = False
                            ddlVendorGroup.Enabled = False
                            ddlVendor.Enabled = False
                            ddlTermOfPayment.Enabled = False
                            txtDay.ReadOnly = True
                            txtInvoice.ReadOnly = True
                            txtInvoice.ReadOnly = True
                            txtNote.ReadOnly = True
                            ShowReport(docData, FocusControl.Initail)
                        End If
                    Catch ex As Exception
                        ' Same fallback as a failed ping, so a timeout or connection error
                        ' produces the read-only form with msgCheckHQ instead of an error page.
                        objInv = New POSInventoryPOROModule.POSInventoryPOROModule(objDB, objCnn, staffID, InvId, langID)
                        If Not Page.IsPostBack Then
                            ShowYear(0)

                            RdoDocs_DdlYear.SelectedValue = Now.Year
                            ShowDueYear()
                            RdoDues_DdlYear.SelectedValue = -1
                            ShowMonth(0)

                            RdoDocs_DdlMonth.SelectedValue = Now.Month
                            ShowDueMonth()
                            RdoDues_DdlMonth.SelectedValue = -1

                            ShowDay(0)
                            RdoDocs_DdlDay.SelectedValue = Now.Day
                            ShowDueDay()
                            RdoDues_DdlDay.SelectedValue = -1

                            ShopInfo(0)
                            ddlInv.SelectedValue = Request.QueryString("DocumentShopID")

                            ShowVendorGroup()
                            ShowVendor(CInt(ddlVendorGroup.SelectedValue), InvId)
                            LoadAccountOrCompanyProfileDataIntoCombo()

                        End If
                        msgResponse.Text = msgCheckHQ
                        checkConHQ = False
                        btnCreateDocument.Disabled = True
                        btnSeachDocument.Disabled = True
                        btnSave.Disabled = True
                        btnAppove.Disabled = True
                        btnCancelDocment.Disabled = True
                        btnPrint.Disabled = True
                        btnCreateDocumentfromTemplate.Disabled = True
                        ddlInv.Enabled = False
                        RdoDocs_DdlDay.Enabled = False
                        RdoDocs_DdlMonth.Enabled = False
                        RdoDocs_DdlYear.Enabled = False
                        RdoDues_DdlDay.Enabled = False
                        RdoDues_DdlMonth.Enabled = False
                        RdoDues_DdlYear.Enabled = False
                        ddlVendorGroup.Enabled = False
                        ddlVendor.Enabled = False
                        ddlTermOfPayment.Enabled = False
                        txtDay.ReadOnly = True
                        txtInvoice.ReadOnly = True
                        txtInvoice.ReadOnly = True
                        txtNote.ReadOnly = True
                        ShowReport(docData, FocusControl.Initail)
                    End Try
                End If
            Else
                ' Any POConnection other than 99 builds the module on the local connection.
                objInv = New POSInventoryPOROModule.POSInventoryPOROModule(objDB, objCnn, staffID, InvId, langID)
            End If

            'Check Properties HQ Server / Branch Server
            If checkConHQ = True Then
                ' Runs on every request, before any handler, so the document-type settings shape
                ' the controls on postbacks as well as on first load.
                InitialDocumentFormFromDocumentTypeProperty()

                ' Order matters on first load. Each date dropdown is filled before its
                ' SelectedValue is set. ShopInfo fills ddlInv before InvId is selected in it.
                ' ShowVendorGroup fills ddlVendorGroup before ShowVendor reads its selected value.
                If Not Page.IsPostBack Then
                    ShowYear(0)
                    RdoDocs_DdlYear.SelectedValue = Now.Year
                    ShowDueYear()
                    RdoDues_DdlYear.SelectedValue = -1
                    ShowMonth(0)
                    RdoDocs_DdlMonth.SelectedValue = Now.Month
                    ShowDueMonth()
                    RdoDues_DdlMonth.SelectedValue = -1
                    ShowDay(0)
                    RdoDocs_DdlDay.SelectedValue = Now.Day
                    ShowDueDay()
                    RdoDues_DdlDay.SelectedValue = -1
                    ShopInfo(0)
                    ' The normal path selects the inventory from InvenID in the URL. The fallback
                    ' branch above uses DocumentShopID instead.
                    ddlInv.SelectedValue = InvId
                    ShowVendorGroup()
                    ShowVendor(CInt(ddlVendorGroup.SelectedValue), InvId)
                    LoadAccountOrCompanyProfileDataIntoCombo()
                    ' Dispatch on Action. 1 opens a document by ID, or the staff's working
                    ' document when DocumentID is not positive or loading fails. 2 opens it for
                    ' adding lines. 3 with ModeEdit opens one line for editing. 5 creates a
                    ' document from a template and 6 clones one; both redirect to Action=1. With
                    ' no Action the working document is shown. A non-numeric Action leaves the
                    ' form as filled above.
                    If Request.QueryString("Action") IsNot Nothing Then
                        If IsNumeric(Request.QueryString("Action")) = True Then
                            If CDbl(Request.QueryString("Action")) = 1 Then
                                If CDbl(Request.QueryString("DocumentID")) > 0 Then
                                    ' The old IDs go along so that a failed load writes them back
                                    ' into the hidden fields; see LoadNewDocument.
                                    If LoadNewDocument(CInt(Request.QueryString("DocumentShopID")), CInt(Request.QueryString("DocumentID")), CInt(Request.QueryString("OldDocumentShopID")), CInt(Request.QueryString("OldDocumentID")), resultText) = True Then
                                        DisableButton(docData)
                                        ShowReport(docData, FocusControl.Initail)
                                    Else
                                        CheckForWorkingDocument(staffID, resultText, docData)
                                    End If
                                Else
                                    CheckForWorkingDocument(staffID, resultText, docData)
                                End If
                            ElseIf CDbl(Request.QueryString("Action")) = 2 Then
                                If LoadNewDocument(CInt(Request.QueryString("DocumentShopID")), CInt(Request.QueryString("DocumentID")), CInt(Request.QueryString("OldDocumentShopID")), CInt(Request.QueryString("OldDocumentID")), resultText) = True Then
                                    DisableButton(docData)
                                    ShowReport(docData, FocusControl.Initail)
                                    ' ModeEdit puts the cursor on the quantity of the line being
                                    ' edited. Without it the cursor goes to the code box for a new
                                    ' line.
                                    If Request.QueryString("ModeEdit") IsNot Nothing Then
                                        txtAmount.Focus()
                                    Else
                                        txtCode.Focus()
                                    End If
                                Else
                                    msgResponse.Text = resultText
                                    CheckForWorkingDocument(staffID, resultText, docData)
                                End If
                            ElseIf CDbl(Request.QueryString("Action")) = 3 Then
                                ' Action 3 without ModeEdit does nothing further here, leaving the
                                ' filled header with no document loaded.
                                If Request.QueryString("ModeEdit") IsNot Nothing Then
                                    If LoadNewDocument(CInt(Request.QueryString("DocumentShopID")), CInt(Request.QueryString("DocumentID")), 0, 0, resultText) = True Then
                                        DisableButton(docData)
                                        ShowReport(docData, FocusControl.Initail)
                                        txtAmount.Focus()
                                    Else
                                        msgResponse.Text = resultText
                                        CheckForWorkingDocument(staffID, resultText, docData)
                                    End If
                                End If
                            ElseIf CDbl(Request.QueryString("Action")) = 5 Then
                                ' On success the redirect to Action=1 carries the new IDs from the
                                ' hidden fields. A browser refresh then reloads the document
                                ' instead of creating another one.
                                If CreateNewDocument(CInt(Request.QueryString("DocumentID")), CInt(Request.QueryString("DocumentShopID")), resultText) = True Then
                                    Response.Redirect("PurchaseRequest.aspx?Action=1&DocumentID=" & hdfDocumentID.Value & "&DocumentShopID=" & hdfDocumentShopID.Value & pms_url)
                                Else
                                    msgResponse.Text = resultText
                                    CheckForWorkingDocument(staffID, resultText, docData)
                                End If
                            ElseIf CDbl(Request.QueryString("Action")) = 6 Then
                                'CloneDocument
                                If CopyPODocument(CInt(Request.QueryString("DocumentID")), CInt(Request.QueryString("DocumentShopID")), CInt(Request.QueryString("DocumentStatus")), resultText) = True Then
                                    ' Like Action 5, a successful clone redirects to Action=1 with
                                    ' the new IDs, and a failure shows the module's message and
                                    ' falls back to the working document.
                                    Response.Redirect("PurchaseRequest.aspx?Action=1&DocumentID=" & hdfDocumentID.Value & "&DocumentShopID=" & hdfDocumentShopID.Value & pms_url)
                                Else
                                    msgResponse.Text = resultText
                                    CheckForWorkingDocument(staffID, resultText, docData)
                                End If
                            End If

                        End If
                    Else
                        CheckForWorkingDocument(staffID, resultText, docData)
                    End If


                End If
            End If
        Else
            ' Requests without an authenticated user are sent to the logout page before anything
            ' else runs.
            Response.Redirect("../logout.aspx")
        End If
    End Sub

    ''' <summary>
    ''' Applies per-type settings from objInv, so objInv must already be set. The template button is
    ''' hidden when the type has no template, and the create button when new documents may only come
    ''' from templates. Price and discount inputs are locked when only amounts may be edited. The
    ''' multi-line editor is hidden when multi-line editing is not allowed. The account list shows
    ''' unless the company address is the print source.
    ''' </summary>
    Private Sub InitialDocumentFormFromDocumentTypeProperty()
        If objInv.HasTemplateForThisDocumentType(PurchaseRequestID) = False Then
            btnCreateDocumentfromTemplate.Style.Add("display", "none")
        End If
        docTypeProperty = objInv.GetDocumentTypePropertyData(PurchaseRequestID)
        If docTypeProperty.NewDocumentOnlyFromTemplate <> 0 Then
            btnCreateDocument.Style.Add("display", "none")
        End If
        If docTypeProperty.CanEditDocDetailOnlyAmount = 1 Then
            txtPricePerUnit.Enabled = False
            txtDiscount.Enabled = False
            ddlDiscount.Enabled = False
        End If
        If objInv.CanEditMultipleDocDetail = False Then
            cmdEditMultipleDocDetail.Style.Add("display", "none")
        End If
        ' The approve-authorization setting is stored in propertyAuthoizeWindows for DisableButton
        ' and copied into hdfAuthoizeWindows so the browser side can read it.
        If objInv.AuthorizeWindowWhenApproveDocument = True Then
            propertyAuthoizeWindows = 1
        Else
            propertyAuthoizeWindows = 0
        End If
        If propertyAuthoizeWindows = 1 Then
            hdfAuthoizeWindows.Value = 1
        Else
            hdfAuthoizeWindows.Value = 0
        End If
        ' When the list is hidden it still keeps its first item. SaveDocument reads a selected
        ' value of 0 as "use the inventory ID as the account".
        If objInv.UseSourceTypeForPrintCompanyAddress = POSInventoryPOROModule.AccountForPrintCompanyAddress_Data.SourceTypeForPrintCompanyAddress.SelectCompanyAddress Then
            ddlAccountData.Visible = False
        Else
            ddlAccountData.Visible = True
        End If
    End Sub

    'Set Lanaguae
    Sub SetLanguage()
        ' Loads the page texts from Language02.xml under Resources, in five groups: header
        ' buttons, document labels, detail column headers, footer labels and messages. Within a
        ' group, entries are read by position, so the order in the XML decides which control gets
        ' which text. Any failure, such as a group with too few entries, is swallowed and leaves
        ' the remaining controls and messages unchanged.
        Try
            Dim language As String
            Dim msg As String
            language = "Language02.xml"
            msg = Request.PhysicalApplicationPath
            msg &= "\Resources\"
            msg &= language
            '==================หัว=========================== 
            ListLangData = pRoMiSeLanguage.pRoMiSeLanguage.ListLangInfo(10001, 1, -1, langID, msg)
            btnCreateDocument.InnerText = ListLangData.Item(0).Lang
            btnSeachDocument.InnerText = ListLangData.Item(1).Lang
            btnSave.InnerText = ListLangData.Item(2).Lang
            btnAppove.InnerText = ListLangData.Item(3).Lang
            btnCancelDocment.InnerText = ListLangData.Item(4).Lang
            btnPrint.InnerText = ListLangData.Item(5).Lang
            btnSaveMaterial.InnerText = ListLangData.Item(6).Lang
            btnCancelMaterial.InnerText = ListLangData.Item(7).Lang
            btnDelete.InnerText = ListLangData.Item(8).Lang
            btnCreateDocumentfromTemplate.InnerText = ListLangData.Item(9).Lang
            ' GetLangText reads position 14 with an English fallback text. The direct Item reads
            ' above instead throw when the list is shorter than the index, which ends the whole
            ' method through the Catch.
            cmdEditMultipleDocDetail.InnerText = ClsWebInventory.InventoryUtil.GetLangText(ListLangData, 14, "Edit Multiple Detail")
            '==================ข้อมูลใบสั่งซื้อสินค้า=========================== 
            ListLangData = pRoMiSeLanguage.pRoMiSeLanguage.ListLangInfo(10001, 2, -1, langID, msg)
            lb1.Text = ListLangData.Item(0).Lang
            lb2.Text = ListLangData.Item(1).Lang
            lb3.Text = ListLangData.Item(2).Lang
            lb4.Text = ListLangData.Item(3).Lang
            lb5.Text = ListLangData.Item(4).Lang
            lb6.Text = ListLangData.Item(5).Lang
            lb7.Text = ListLangData.Item(6).Lang
            lb8.Text = ListLangData.Item(7).Lang
            lb9.Text = ListLangData.Item(8).Lang
            lb10.Text = ListLangData.Item(9).Lang
            lt.Text = ClsWebInventory.InventoryUtil.GetLangText(ListLangData, 11, "Purchase Request Document")
            '=================หัวของวัตถุดิบ=========================== 
            ListLangData = pRoMiSeLanguage.pRoMiSeLanguage.ListLangInfo(10001, 3, -1, langID, msg)
            lh1.Text = ListLangData.Item(0).Lang
            lh2.Text = ListLangData.Item(1).Lang
            lh3.Text = ListLangData.Item(2).Lang
            lh4.Text = ListLangData.Item(3).Lang
            lh5.Text = ListLangData.Item(4).Lang
            lh6.Text = ListLangData.Item(5).Lang
            lh7.Text = ListLangData.Item(6).Lang
            lh8.Text = ListLangData.Item(7).Lang
            '=================ท้าย=========================== 
            ListLangData = pRoMiSeLanguage.pRoMiSeLanguage.ListLangInfo(10001, 4, -1, langID, msg)
            lf1.Text = ListLangData.Item(0).Lang
            lf2.Text = ListLangData.Item(1).Lang
            lf3.Text = ListLangData.Item(2).Lang
            lf4.Text = ListLangData.Item(3).Lang
            lf5.Text = ListLangData.Item(4).Lang

            ListLangData = pRoMiSeLanguage.pRoMiSeLanguage.ListLangInfo(10001, 5, -1, langID, msg)
            ' Positions 0 to 3 become the confirm prompts for save, approve, cancel and delete.
            ' Positions 4 and 5 are the server-unreachable and no-lines messages.
            msgSave = ListLangData.Item(0).Lang
            msgApprove = ListLangData.Item(1).Lang
            msgCancel = ListLangData.Item(2).Lang
            msgDelete = ListLangData.Item(3).Lang
            msgCheckHQ = ListLangData.Item(4).Lang
            msgCheckMaterial = ListLangData.Item(5).Lang

            ' This caption is set as a literal rather than from the language file, so it does not
            ' change with langID.
            btnSendPoToSPA.InnerText = "ส่งเอกสารสั่งซื้อไปผู้จัดจำหน่าย"

        Catch ex As Exception
            ' The exception text is discarded. A failed language load only leaves texts missing.
            Dim msg As String = ex.ToString
            msg = ""
        End Try
    End Sub
    ''' <summary>
    ''' Renders a document: status label, header fields, the detail lines as HTML rows, totals,
    ''' footer and the line-entry fields. Lines before the one being edited go to rowsAboveEdit and
    ''' lines after it to rowsBelowEdit. The edited line is not drawn as a row; its values fill the
    ''' entry fields instead. With no line in edit, every row lands in rowsAboveEdit. actionBy
    ''' decides where focus goes afterwards.
    ''' </summary>
    Public Sub ShowReport(ByVal objDocData As POSInventoryPOROModule.Document_Data, ByVal actionBy As FocusControl)
        Dim templateLockAddNewDocDetail As Integer
        Dim position As Integer = 0
        Dim editDocDetailID As Integer = 0
        Dim alert As String = ""
        Dim foundEditRow As Boolean = False
        Dim resultText As String = ""
        Dim materialCode As String = ""
        Dim selUnitID As Integer = 0
        Dim amount As Decimal = 0
        Dim discount As Decimal = 0
        Dim pricePerUnit As Decimal = 0
        Dim totalPrice As Decimal = 0
        Dim materailVatType As Integer = 0
        Dim discountAmount As Boolean = False
        Dim row As Integer = 0
        ' A discount type of 2 sets the flag passed to CalculateMaterialTotalPrice.
        ' btnSaveMaterial treats type 2 as a percentage.
        If ddlDiscount.SelectedValue = 2 Then
            discountAmount = True
        End If
        ' The template lock is read only for documents with a status of 0 or more. Any exception,
        ' for example when no lock data is attached, leaves it at 0, which allows checkboxes, edit
        ' links and the entry row.
        If objDocData.DocumentStatus >= 0 Then
            Try
                templateLockAddNewDocDetail = objDocData.TemplateLockProperty.LockAddNewDocDetail
            Catch ex As Exception
            End Try
        End If

        '------------------------------- ใบสั่งซื้อสินค้า -------------------------- 
        'ถ้าสถานะเอกสารเป็น -1 ให้เป็นค่าว่าง
        If objDocData.DocumentStatus = -1 Then
            ' Status -1 means no document and shows a dash. Other statuses are looked up in the
            ' language's status list. A status not in that list leaves the label's previous text.
            lbDocumentStatus.Text = "-"
        Else
            Dim lstDocCode As List(Of ClsWebInventory.ListItem_Data) = ClsWebInventory.Documents.Status(langID)
            If lstDocCode.Count > 0 Then
                For i As Integer = 0 To lstDocCode.Count - 1
                    If lstDocCode.Item(i).Value = objDocData.DocumentStatus Then
                        lbDocumentStatus.Text = lstDocCode.Item(i).Text
                        Exit For
                    End If
                Next
            End If
        End If
        ' For stored documents the date dropdowns are rebuilt with only the document's own year,
        ' month and day, so the document date cannot be changed. ddlInv is also refilled.
        If objDocData.DocumentStatus > 0 Then
            ShopInfo(objDocData.DocumentShopID)
            ShowYear(objDocData.DocumentDate.Year)
            ShowMonth(objDocData.DocumentDate.Month)
            ShowDay(objDocData.DocumentDate.Day)
        End If
        ' Vendor values in the URL override the stored document: vendorGroupID, vendorID,
        ' creditterm as a list index, and creditday. The group must be selected before ShowVendor
        ' refills ddlVendor. The terms that ShowVendorInfo copies are then overwritten by the URL
        ' values.
        If Request.QueryString("vendorGroupID") IsNot Nothing Then
            ddlVendorGroup.SelectedValue = Request.QueryString("vendorGroupID")
            ShowVendor(CInt(Request.QueryString("vendorGroupID")), InvId)
            ddlVendor.SelectedValue = Request.QueryString("vendorID")
            ShowVendorInfo(CInt(Request.QueryString("vendorID")))
            ddlTermOfPayment.SelectedIndex = CInt(Request.QueryString("creditterm"))
            txtDay.Text = Request.QueryString("creditday")
        Else
            ' A vendor group of 0 leaves the vendor lists as Page_Load filled them. Term of
            ' payment is set by index, not by value.
            If objDocData.VendorGroupID > 0 Then
                ddlVendorGroup.SelectedValue = objDocData.VendorGroupID
                ShowVendor(objDocData.VendorGroupID, InvId)
                ddlVendor.SelectedValue = objDocData.VendorID
            End If
            ddlTermOfPayment.SelectedIndex = objDocData.TermOfPayment
            txtDay.Text = objDocData.CreditDay
        End If
        ddlInv.SelectedValue = objDocData.DocumentShopID
        ' vendorShopID in the URL likewise overrides the account stored in the document.
        If Request.QueryString("vendorShopID") IsNot Nothing Then
            ddlAccountData.SelectedValue = Request.QueryString("vendorShopID")
        Else
            ddlAccountData.SelectedValue = objDocData.VendorGroupShopID
        End If

        lbDocumentName.Text = objDocData.DocumentTypeName
        lbDocumentNumber.Text = objDocData.DocumentNumber
        ' DateTime.MinValue marks an unset date. The document date falls back to today. The due
        ' date falls back to the -1 entries, which SaveDocument reads as "no due date", and the
        ' time resets to 00:00.
        If objDocData.DocumentDate = DateTime.MinValue Then
            RdoDocs_DdlDay.SelectedValue = Now.Day
            RdoDocs_DdlMonth.SelectedValue = Now.Month
            RdoDocs_DdlYear.SelectedValue = Now.Year
        Else
            RdoDocs_DdlDay.SelectedValue = objDocData.DocumentDate.Day
            RdoDocs_DdlMonth.SelectedValue = objDocData.DocumentDate.Month
            RdoDocs_DdlYear.SelectedValue = objDocData.DocumentDate.Year
        End If

        txtInvoice.Text = objDocData.InvoiceRef
        txtNote.Text = objDocData.DocumentNote
        If objDocData.DueDate = DateTime.MinValue Then
            RdoDues_DdlDay.SelectedValue = -1
            RdoDues_DdlMonth.SelectedValue = -1
            RdoDues_DdlYear.SelectedValue = -1
            ddlHourFromTime.SelectedValue = 0
            ddlMinuteFromTime.SelectedValue = 0
        Else
            RdoDues_DdlDay.SelectedValue = objDocData.DueDate.Day
            RdoDues_DdlMonth.SelectedValue = objDocData.DueDate.Month
            RdoDues_DdlYear.SelectedValue = objDocData.DueDate.Year
            ddlHourFromTime.SelectedValue = objDocData.DueDate.Hour
            ddlMinuteFromTime.SelectedValue = objDocData.DueDate.Minute
        End If
        ' Editing an existing line (Action 3) shows Cancel instead of Delete. Every other Action
        ' shows Delete. Without an Action the buttons keep their current visibility.
        If Request.QueryString("Action") IsNot Nothing Then
            If CDbl(Request.QueryString("Action")) = 2 Then
                btnSaveMaterial.Visible = True
                btnDelete.Visible = True
                btnCancelMaterial.Visible = False
            ElseIf CDbl(Request.QueryString("Action")) = 3 Then
                btnSaveMaterial.Visible = True
                btnDelete.Visible = False
                btnCancelMaterial.Visible = True
            Else
                btnSaveMaterial.Visible = True
                btnDelete.Visible = True
                btnCancelMaterial.Visible = False
            End If
        End If

        '==========================ข้อมูลวัตถุดิบ================================
        chk.InnerHtml = " <input type=""checkbox"" id=""chks_11"" type=""checkbox"" class=""chks_11"">"
        ' Row HTML is built with StringBuilders and assigned to tr1, tr2 and ft after the loop.
        Dim rowsAboveEdit As New System.Text.StringBuilder
        Dim rowsBelowEdit As New System.Text.StringBuilder
        Dim footer As New System.Text.StringBuilder
        Dim available As String = ""
        ' Delete is enabled only when the document has lines to select.
        If objDocData.DocDetailList.Count > 0 Then
            btnDelete.Disabled = False
        Else
            btnDelete.Disabled = True
        End If

        If objDocData.DocDetailList.Count > 0 Then
            Dim dtMaterialVendor As New DataTable
            Dim sql As String = ""
            Try
                ' The whole supplier-code mapping table is read once per render. Each row then
                ' filters it in memory with DataTable.Select instead of querying the database
                ' again.
                dtMaterialVendor = objDB.List("SELECT * FROM mappingsuppliermaterialcode", objCnn)
            Catch ex As Exception

            End Try
            ' Which line is opened for editing. After a material was picked (selMaterial) on an
            ' initial render, editDocDetailID is -1. With ModeEdit present it is the DocDetailID
            ' from the URL. Otherwise it stays 0. The value is compared with each line's
            ' DocDetailID below.
            If Request.QueryString("selMaterial") IsNot Nothing Then
                If actionBy = FocusControl.Initail = True Then
                    editDocDetailID = -1
                Else
                    If Request.QueryString("ModeEdit") IsNot Nothing Then
                        editDocDetailID = CInt(Request.QueryString("DocDetailID"))
                    End If
                End If
            Else
                If Request.QueryString("ModeEdit") IsNot Nothing Then
                    editDocDetailID = CInt(Request.QueryString("DocDetailID"))
                End If
            End If
            Dim index As Integer = 1
            ' Resets the discount type to 1 before the loop. Only the edited line can set it to 2.
            ddlDiscount.SelectedValue = 1
            For j As Integer = 0 To objDocData.DocDetailList.Count - 1
                ' For the edited line the values are kept for the entry fields. hdfIndexList
                ' records its list position for UpdateMaterialInDocDetial. position becomes -1 so
                ' every later line goes to rowsBelowEdit.
                If editDocDetailID = objDocData.DocDetailList(j).DocDetailID Then
                    foundEditRow = True
                    materialCode = objDocData.DocDetailList(j).MaterialCode
                    selUnitID = objDocData.DocDetailList(j).UnitID
                    materailVatType = objDocData.DocDetailList(j).MaterialVATType
                    amount = objDocData.DocDetailList(j).Amount
                    pricePerUnit = objDocData.DocDetailList(j).PricePerUnit
                    ' A positive discount amount wins over a percentage. A line with neither keeps
                    ' discount 0 with type 1.
                    If objDocData.DocDetailList(j).DiscountAmount > 0 Then
                        discount = objDocData.DocDetailList(j).DiscountAmount
                        ddlDiscount.SelectedValue = 1
                    ElseIf objDocData.DocDetailList(j).DiscountPercent > 0 Then
                        discount = objDocData.DocDetailList(j).DiscountPercent
                        ddlDiscount.SelectedValue = 2
                        discountAmount = True
                    End If
                    totalPrice = objDocData.DocDetailList(j).MaterialNetPrice
                    position = -1
                    hdfIndexList.Value = j
                    ' Apostrophes are doubled so a code containing one does not break the filter
                    ' expression. Example: A'B becomes materialcode='A''B'. The first matching
                    ' supplier code is shown.
                    sql = "materialcode='" & docData.DocDetailList(j).MaterialCode.Replace("'", "''") & "'"
                    Dim drMaterialVendor As DataRow() = dtMaterialVendor.Select(sql)
                    If drMaterialVendor.GetUpperBound(0) >= 0 Then
                        lbMaterialSupplier.Text = drMaterialVendor(0).Item("SupplierMaterialCode")
                    Else
                        lbMaterialSupplier.Text = ""
                    End If
                Else
                    ' The striping flag row is shared by both builders, so classes alternate row1,
                    ' row0, row1 across the whole table, skipping the edited line. Example with
                    ' three lines and the second edited: line one is row1 in tr1 and line three is
                    ' row0 in tr2. They are numbered 1 and 3 because index still advances for the
                    ' edited line.
                    If position > -1 Then
                        If row = 0 Then
                            If objDocData.DocDetailList(j).Amount <= 0 Then
                                rowsAboveEdit.Append("<tr class=""row1""" & alert & " " & available & ">")
                            Else
                                rowsAboveEdit.Append("<tr class=""row1""" & alert & ">")
                            End If
                            row = 1
                        Else
                            If objDocData.DocDetailList(j).Amount <= 0 Then
                                rowsAboveEdit.Append("<tr class=""row0""" & alert & " " & available & ">")
                            Else
                                rowsAboveEdit.Append("<tr class=""row0""" & alert & ">")
                            End If
                            row = 0
                        End If
                        rowsAboveEdit.Append("<td style=""text-align:center;"">" & index & "</td>")
                        ' Checkbox and edit link appear only for status 1 with no template lock.
                        ' Each checkbox is named chk and carries the DocDetailID, which btnDelete
                        ' reads from Request.Form. The link reopens this page with Action=3,
                        ' ModeEdit and that line's ID.
                        If objDocData.DocumentStatus = 1 And templateLockAddNewDocDetail = 0 Then
                            rowsAboveEdit.Append("<td style=""text-align:center;""><input type=""checkbox"" id=""cb" & j & """ class=""chks_12"" name=""chk"" value=""" & objDocData.DocDetailList(j).DocDetailID & """></td>")
                            rowsAboveEdit.Append("<td style=""text-align:left;""><a href=""PurchaseRequest.aspx?Action=3&ModeEdit=1&DocDetailID=" & objDocData.DocDetailList(j).DocDetailID & "&DocumentID=" & hdfDocumentID.Value & "&DocumentShopID=" & hdfDocumentShopID.Value & pms_url & """>" & objDocData.DocDetailList(j).MaterialCode & "</a></td>")
                        Else
                            rowsAboveEdit.Append("<td style=""text-align:center;""></td>")
                            rowsAboveEdit.Append("<td style=""text-align:left;"">" & objDocData.DocDetailList(j).MaterialCode & "</td>")
                        End If
                        sql = "materialcode='" & docData.DocDetailList(j).MaterialCode.Replace("'", "''") & "'"
                        Dim drMaterialVendor As DataRow() = dtMaterialVendor.Select(sql)
                        If drMaterialVendor.GetUpperBound(0) >= 0 Then
                            rowsAboveEdit.Append("<td style=""text-align:left;"">" & drMaterialVendor(0).Item("SupplierMaterialCode") & "</td>")
                        Else
                            rowsAboveEdit.Append("<td style=""text-align:left;""></td>")
                        End If
                        rowsAboveEdit.Append(" <td style=""text-align:left;"">" & objDocData.DocDetailList(j).MaterialName & "</td>")
                        rowsAboveEdit.Append("<td style=""text-align:center;"">" & objDocData.DocDetailList(j).Amount.ToString(formatObject.MaterialQtyFormat, InvC) & "</td>")
                        rowsAboveEdit.Append("<td style=""text-align:left;"">" & objDocData.DocDetailList(j).UnitName & "</td>")
                        rowsAboveEdit.Append("<td style=""text-align:right;"">" & objDocData.DocDetailList(j).PricePerUnit.ToString(formatObject.CurrencyFormat, InvC) & "</td>")
                        rowsAboveEdit.Append("<td style=""text-align:right;"">" & objDocData.DocDetailList(j).MaterialDiscount.ToString(formatObject.CurrencyFormat, InvC) & "</td>")
                        ' VAT types 0, 1 and 2 are shown as N, E and V. Any other value adds no
                        ' cell, which shifts the later columns one place left.
                        Select Case objDocData.DocDetailList(j).MaterialVATType
                            Case 0
                                rowsAboveEdit.Append("<td style=""text-align:center;"">N</td>")
                            Case 1
                                rowsAboveEdit.Append("<td style=""text-align:center;"">E</td>")
                            Case 2
                                rowsAboveEdit.Append("<td style=""text-align:center;"">V</td>")
                        End Select
                        ' Type 2 shows net price plus VAT. Other types show the net price alone.
                        ' Example: net 100.00 with VAT 7.00 shows 107.00 for type 2 and 100.00 for
                        ' type 0.
                        If objDocData.DocDetailList(j).MaterialVATType = 2 Then
                            rowsAboveEdit.Append("<td style=""text-align:right;"">" & (objDocData.DocDetailList(j).MaterialVAT + objDocData.DocDetailList(j).MaterialNetPrice).ToString(formatObject.CurrencyFormat, InvC) & "</td>")
                        Else
                            rowsAboveEdit.Append("<td style=""text-align:right;"">" & objDocData.DocDetailList(j).MaterialNetPrice.ToString(formatObject.CurrencyFormat, InvC) & "</td>")
                        End If

                        rowsAboveEdit.Append("<td>")
                        rowsAboveEdit.Append("</td>")

                        rowsAboveEdit.Append("</tr>")
                    Else
                        ' Same row markup as the branch above, written to rowsBelowEdit for lines
                        ' after the edited one.
                        If row = 0 Then
                            If objDocData.DocDetailList(j).Amount <= 0 Then
                                rowsBelowEdit.Append("<tr class=""row1""" & alert & " " & available & ">")
                            Else
                                rowsBelowEdit.Append("<tr class=""row1""" & alert & ">")
                            End If
                            row = 1
                        Else
                            If objDocData.DocDetailList(j).Amount <= 0 Then
                                rowsBelowEdit.Append("<tr class=""row0""" & alert & " " & available & ">")
                            Else
                                rowsBelowEdit.Append("<tr class=""row0""" & alert & ">")
                            End If
                            row = 0
                        End If
                        rowsBelowEdit.Append("<td style=""text-align:center;"">" & index & "</td>")
                        If objDocData.DocumentStatus = 1 And templateLockAddNewDocDetail = 0 Then
                            rowsBelowEdit.Append("<td style=""text-align:center;""><input type=""checkbox"" id=""cb" & j & """ class=""chks_12"" name=""chk"" value=""" & objDocData.DocDetailList(j).DocDetailID & """></td>")
                            rowsBelowEdit.Append("<td style=""text-align:left;""><a href=""PurchaseRequest.aspx?Action=3&ModeEdit=1&DocDetailID=" & objDocData.DocDetailList(j).DocDetailID & "&DocumentID=" & hdfDocumentID.Value & "&DocumentShopID=" & hdfDocumentShopID.Value & pms_url & """>" & objDocData.DocDetailList(j).MaterialCode & "</a></td>")
                        Else
                            rowsBelowEdit.Append("<td style=""text-align:center;""></td>")
                            rowsBelowEdit.Append("<td style=""text-align:left;"">" & objDocData.DocDetailList(j).MaterialCode & "</td>")
                        End If
                        sql = "materialcode='" & docData.DocDetailList(j).MaterialCode.Replace("'", "''") & "'"
                        Dim drMaterialVendor As DataRow() = dtMaterialVendor.Select(sql)
                        If drMaterialVendor.GetUpperBound(0) >= 0 Then
                            rowsBelowEdit.Append("<td style=""text-align:left;"">" & drMaterialVendor(0).Item("SupplierMaterialCode") & "</td>")
                        Else
                            rowsBelowEdit.Append("<td style=""text-align:left;""></td>")
                        End If
                        rowsBelowEdit.Append(" <td style=""text-align:left;"">" & objDocData.DocDetailList(j).MaterialName & "</td>")
                        rowsBelowEdit.Append("<td style=""text-align:center;"">" & objDocData.DocDetailList(j).Amount.ToString(formatObject.MaterialQtyFormat, InvC) & "</td>")
                        rowsBelowEdit.Append("<td style=""text-align:left;"">" & objDocData.DocDetailList(j).UnitName & "</td>")
                        rowsBelowEdit.Append("<td style=""text-align:right;"">" & objDocData.DocDetailList(j).PricePerUnit.ToString(formatObject.CurrencyFormat, InvC) & "</td>")
                        rowsBelowEdit.Append("<td style=""text-align:right;"">" & objDocData.DocDetailList(j).MaterialDiscount.ToString(formatObject.CurrencyFormat, InvC) & "</td>")
                        Select Case objDocData.DocDetailList(j).MaterialVATType
                            Case 0
                                rowsBelowEdit.Append("<td style=""text-align:center;"">N</td>")
                            Case 1
                                rowsBelowEdit.Append("<td style=""text-align:center;"">E</td>")
                            Case 2
                                rowsBelowEdit.Append("<td style=""text-align:center;"">V</td>")
                        End Select
                        If objDocData.DocDetailList(j).MaterialVATType = 2 Then
                            rowsBelowEdit.Append("<td style=""text-align:right;"">" & (objDocData.DocDetailList(j).MaterialVAT + objDocData.DocDetailList(j).MaterialNetPrice).ToString(formatObject.CurrencyFormat, InvC) & "</td>")
                        Else
                            rowsBelowEdit.Append("<td style=""text-align:right;"">" & objDocData.DocDetailList(j).MaterialNetPrice.ToString(formatObject.CurrencyFormat, InvC) & "</td>")
                        End If

                        rowsBelowEdit.Append("<td>")
                        rowsBelowEdit.Append("</td>")

                        rowsBelowEdit.Append("</tr>")
                    End If
                End If
                index += 1

            Next
        End If
        ' Totals are shown only for status 1 or higher. NetPrice and TotalVAT are formatted and
        ' parsed back before adding, so the grand total equals the sum of the displayed figures.
        ' With a two-decimal format, 100.004 and 7.004 give 100.00 + 7.00 = 107.00 rather than
        ' 107.01.
        If objDocData.DocumentStatus >= 1 Then
            lbSubTotal.Text = objDocData.DocSummary.SubTotal.ToString(formatObject.CurrencyFormat, InvC)
            lbDiscount.Text = objDocData.DocSummary.Discount.ToString(formatObject.CurrencyFormat, InvC)
            lbNetPrice.Text = objDocData.DocSummary.NetPrice.ToString(formatObject.CurrencyFormat, InvC)
            lbTotalVAT.Text = objDocData.DocSummary.TotalVAT.ToString(formatObject.CurrencyFormat, InvC)
            Dim NetPrice As Decimal = CDec(objDocData.DocSummary.NetPrice.ToString(formatObject.CurrencyFormat, InvC))
            Dim TotalVAT As Decimal = CDec(objDocData.DocSummary.TotalVAT.ToString(formatObject.CurrencyFormat, InvC))
            Dim GrandTotal As Decimal = NetPrice + TotalVAT
            lbGrandTotal.Text = GrandTotal.ToString(formatObject.CurrencyFormat, InvC)
        End If

        ' The footer spans twelve columns and names the staff who created, updated, approved or
        ' cancelled the document. Each name appears only when its staff ID is positive.
        footer.Append("<tfoot>")
        footer.Append("<tr style=""height:25px;"">")
        footer.Append("<td colspan=""12"">")
        footer.Append("<div class=""pagination"">")
        If objDocData.InsertStaffID > 0 Then
            footer.Append("<span style=""font-weight : bold;"">Created by: </span><span>" & StaffInfo(objDocData.InsertStaffID) & "</span> &nbsp;&nbsp;")
        End If
        If objDocData.UpdateStaffID > 0 Then
            footer.Append("<span style=""font-weight : bold;"">Updated by: </span><span>" & StaffInfo(objDocData.UpdateStaffID) & "</span> &nbsp;&nbsp;")
        End If
        If objDocData.ApproveDocStaffID > 0 Then
            footer.Append("<span style=""font-weight : bold;"">Approve by: </span><span>" & StaffInfo(objDocData.ApproveDocStaffID) & "</span> &nbsp;&nbsp;")
        End If
        If objDocData.CancelStaffID > 0 Then
            footer.Append("<span style=""font-weight : bold;"">Cancel by: </span><span>" & StaffInfo(objDocData.CancelStaffID) & "</span> &nbsp;&nbsp;")
        End If
        footer.Append("</div>")
        footer.Append("</td>")
        footer.Append("</tr>")
        footer.Append("</tfoot>")
        ' The line-entry row is shown under the same condition as the checkboxes: status 1 and no
        ' template lock.
        If docData.DocumentStatus = 1 And templateLockAddNewDocDetail = 0 Then
            trEdit.Style.Add("display", "")
        Else
            trEdit.Style.Add("display", "none")
        End If

        tr1.Text = rowsAboveEdit.ToString
        tr2.Text = rowsBelowEdit.ToString
        ft.Text = footer.ToString
        ' For the edited line, the code, quantity and discount go into the entry fields. UnitName
        ' then refills the unit list with the line's unit selected and may write that unit's
        ' default price into the price box. The VAT list takes the line's type.
        If foundEditRow Then
            Dim materials As List(Of POSInventoryPOROModule.ListMaterialDetail_Data) = SearchMaterialByCodeAndName(docData, materialCode, resultText)
            If materials.Count > 0 Then
                btnSaveMaterial.Disabled = False
                txtCode.Text = materialCode
                txtAmount.Text = amount.ToString(formatObject.MaterialQtyFormat, InvC)
                lbMaterialName.Text = materials(0).MaterialName
                lbMaterialName.ForeColor = Drawing.Color.Black
                txtDiscount.Text = discount.ToString(formatObject.CurrencyFormat, InvC)
                UnitName(docData, FocusControl.Price, editDocDetailID, materials(0).MaterialID, selUnitID, CInt(Request.QueryString("DocumentShopID")))
                txtDiscount.Text = discount.ToString(formatObject.MaterialQtyFormat, InvC)
                ddlVAT.SelectedValue = materailVatType
                Select Case actionBy
                    ' After a field edit, the price is read back from the price box. Otherwise the
                    ' stored line price is written into the box. Either way the total is
                    ' recomputed from quantity, price, discount, discount-type flag and VAT type.
                    Case FocusControl.Amount, FocusControl.Price, FocusControl.Discount, FocusControl.VAT
                        pricePerUnit = CDec(txtPricePerUnit.Text)
                        totalPrice = objInv.CalculateMaterialTotalPrice(amount, pricePerUnit, discount, discountAmount, materailVatType)
                    Case Else
                        txtPricePerUnit.Text = pricePerUnit
                        totalPrice = objInv.CalculateMaterialTotalPrice(amount, pricePerUnit, discount, discountAmount, materailVatType)
                End Select
                lbTotal.Text = totalPrice.ToString(formatObject.CurrencyFormat, InvC)
            End If
            ' Moves focus along the entry order described at FocusControl. VAT focuses the save
            ' button only for Action 2 or 3.
            Select Case actionBy
                Case FocusControl.Amount
                    txtPricePerUnit.Focus()
                Case FocusControl.Price
                    txtDiscount.Focus()
                Case FocusControl.Discount
                    ddlDiscount.Focus()
                Case FocusControl.isDiscount
                    ddlVAT.Focus()
                Case FocusControl.VAT
                    If Request.QueryString("Action") IsNot Nothing Then
                        If CDbl(Request.QueryString("Action")) = 2 Then
                            btnSaveMaterial.Focus()
                        ElseIf CDbl(Request.QueryString("Action")) = 3 Then
                            btnSaveMaterial.Focus()
                        End If
                    End If
                Case FocusControl.Unit
                    txtDiscount.Focus()
            End Select
        ElseIf Request.QueryString("selMaterial") IsNot Nothing And actionBy = FocusControl.Initail Then

            ' After a material was chosen (selMaterial in the URL), the entry fields are prefilled
            ' from that material: its add amount, tax type and default unit. UnitName receives -1
            ' and therefore picks the unit flagged IsDefault. The total is then computed from
            ' whatever the fields now hold, with non-numeric text counted as 0.
            Dim materials As List(Of POSInventoryPOROModule.ListMaterialDetail_Data) = SearchMaterialByCodeAndName(docData, Request.QueryString("MaterialCode"), resultText)
            If materials.Count > 0 Then
                btnSaveMaterial.Disabled = False
                txtCode.Text = Request.QueryString("MaterialCode")

                lbMaterialName.Text = materials(0).MaterialName
                lbMaterialName.ForeColor = Drawing.Color.Black
                txtAmount.Text = materials(0).AddAmount.ToString(formatObject.MaterialQtyFormat, InvC)
                txtAmount.Focus()

                txtDiscount.Text = Zero.ToString(formatObject.CurrencyFormat, InvC)
                ddlVAT.SelectedValue = materials(0).MaterialTaxType
                UnitName(docData, FocusControl.Code, editDocDetailID, materials(0).MaterialID, -1, CInt(Request.QueryString("DocumentShopID")))
                If IsNumeric(txtAmount.Text) Then
                    amount = CDec(txtAmount.Text)
                End If

                If IsNumeric(txtPricePerUnit.Text) Then
                    pricePerUnit = CDec(txtPricePerUnit.Text)
                End If
                If IsNumeric(txtDiscount.Text) Then
                    discount = CDec(txtDiscount.Text)
                End If
                totalPrice = objInv.CalculateMaterialTotalPrice(amount, pricePerUnit, discount, discountAmount, ddlVAT.SelectedValue)
                lbTotal.Text = totalPrice.ToString(formatObject.CurrencyFormat, InvC)
            Else
                ' Unknown code: the name shows "No Data" in red, saving the line is disabled, the
                ' unit list is rebuilt for material 0, and the numeric fields reset to zero.
                btnSaveMaterial.Disabled = True
                lbMaterialName.Text = "No Data"
                lbMaterialName.ForeColor = Drawing.Color.Red
                txtAmount.Text = Zero.ToString(formatObject.MaterialQtyFormat, InvC)
                txtCode.Focus()

                txtDiscount.Text = Zero.ToString(formatObject.CurrencyFormat, InvC)
                UnitName(docData, FocusControl.Code, -1, 0, -1, CInt(Request.QueryString("DocumentShopID")))
                lbTotal.Text = ""

                txtDiscount.Text = Zero.ToString(formatObject.CurrencyFormat, InvC)
                txtPricePerUnit.Text = Zero.ToString(formatObject.CurrencyFormat, InvC)
            End If

        Else
            ' No line in edit and no picked material: only the focus moves.
            Select Case actionBy
                Case FocusControl.Amount
                    txtPricePerUnit.Focus()
                Case FocusControl.Price
                    txtDiscount.Focus()
                Case FocusControl.Discount
                    ddlDiscount.Focus()
                Case FocusControl.isDiscount
                    ddlVAT.Focus()
                Case FocusControl.VAT
                    If Request.QueryString("Action") IsNot Nothing Then
                        If CDbl(Request.QueryString("Action")) = 2 Then
                            btnSaveMaterial.Focus()
                        ElseIf CDbl(Request.QueryString("Action")) = 3 Then
                            btnSaveMaterial.Focus()
                        End If
                    End If
                Case FocusControl.Unit
                    txtDiscount.Focus()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' With 0, the full year range is listed. With a year, only that year is listed, provided it
    ''' falls inside the range; this is how stored documents get a fixed date. A year outside the
    ''' range leaves the list empty.
    ''' </summary>
    Public Sub ShowYear(ByVal selYear As Integer)
        RdoDocs_DdlYear.Items.Clear()
        Dim lstYear As List(Of ClsWebInventory.DropDownListDate_Data) = ClsWebInventory.Shops.DropDownListDate.Year(langID, startYearInCombo, endYearInCombo)
        If lstYear.Count > 0 Then
            Dim lstItem As ListItem

            If selYear = 0 Then
                For i As Integer = 0 To lstYear.Count - 1
                    lstItem = New ListItem
                    lstItem.Text = lstYear(i).Text
                    lstItem.Value = lstYear(i).Value
                    RdoDocs_DdlYear.Items.Add(lstItem)
                Next
            Else
                For i As Integer = 0 To lstYear.Count - 1
                    If selYear = lstYear(i).Value Then
                        lstItem = New ListItem
                        lstItem.Text = lstYear(i).Text
                        lstItem.Value = lstYear(i).Value
                        RdoDocs_DdlYear.Items.Add(lstItem)
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' The due-year list is always the full range, so the due date stays selectable even on stored
    ''' documents.
    ''' </summary>
    Public Sub ShowDueYear()
        RdoDues_DdlYear.Items.Clear()
        Dim lstYear As List(Of ClsWebInventory.DropDownListDate_Data) = ClsWebInventory.Shops.DropDownListDate.Year(langID, startYearInCombo, endYearInCombo)
        If lstYear.Count > 0 Then
            Dim lstItem As ListItem
            For i As Integer = 0 To lstYear.Count - 1
                lstItem = New ListItem
                lstItem.Text = lstYear(i).Text
                lstItem.Value = lstYear(i).Value
                RdoDues_DdlYear.Items.Add(lstItem)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same rule as ShowYear, for months: 0 lists all, any other value lists only that month if
    ''' present.
    ''' </summary>
    Public Sub ShowMonth(ByVal selMonth As Integer)
        RdoDocs_DdlMonth.Items.Clear()
        Dim lstMounth As List(Of ClsWebInventory.DropDownListDate_Data) = ClsWebInventory.Shops.DropDownListDate.Month(langID)
        If lstMounth.Count > 0 Then
            Dim lstItem As ListItem

            If selMonth = 0 Then
                For i As Integer = 0 To lstMounth.Count - 1
                    lstItem = New ListItem
                    lstItem.Text = lstMounth(i).Text
                    lstItem.Value = lstMounth(i).Value
                    RdoDocs_DdlMonth.Items.Add(lstItem)
                Next
            Else
                For i As Integer = 0 To lstMounth.Count - 1
                    If selMonth = lstMounth(i).Value Then
                        lstItem = New ListItem
                        lstItem.Text = lstMounth(i).Text
                        lstItem.Value = lstMounth(i).Value
                        RdoDocs_DdlMonth.Items.Add(lstItem)
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub

    Public Sub ShowDueMonth()
        RdoDues_DdlMonth.Items.Clear()
        Dim lstMounth As List(Of ClsWebInventory.DropDownListDate_Data) = ClsWebInventory.Shops.DropDownListDate.Month(langID)
        If lstMounth.Count > 0 Then
            Dim lstItem As ListItem
            For i As Integer = 0 To lstMounth.Count - 1
                lstItem = New ListItem
                lstItem.Text = lstMounth(i).Text
                lstItem.Value = lstMounth(i).Value
                RdoDues_DdlMonth.Items.Add(lstItem)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same rule as ShowYear, for days: 0 lists all, any other value lists only that day if
    ''' present.
    ''' </summary>
    Public Sub ShowDay(ByVal selDay As Integer)
        RdoDocs_DdlDay.Items.Clear()
        Dim lstDay As List(Of ClsWebInventory.DropDownListDate_Data) = ClsWebInventory.Shops.DropDownListDate.Day(langID)
        If lstDay.Count > 0 Then
            Dim lstItem As ListItem

            If selDay = 0 Then
                For i As Integer = 0 To lstDay.Count - 1
                    lstItem = New ListItem
                    lstItem.Text = lstDay(i).Text
                    lstItem.Value = lstDay(i).Value
                    RdoDocs_DdlDay.Items.Add(lstItem)
                Next
            Else
                For i As Integer = 0 To lstDay.Count - 1
                    If selDay = lstDay(i).Value Then
                        lstItem = New ListItem
                        lstItem.Text = lstDay(i).Text
                        lstItem.Value = lstDay(i).Value
                        RdoDocs_DdlDay.Items.Add(lstItem)
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' The due-day list is always complete, like the other due-date lists.
    ''' </summary>
    Public Sub ShowDueDay()
        RdoDues_DdlDay.Items.Clear()
        Dim lstDay As List(Of ClsWebInventory.DropDownListDate_Data) = ClsWebInventory.Shops.DropDownListDate.Day(langID)
        If lstDay.Count > 0 Then
            Dim lstItem As ListItem

            For i As Integer = 0 To lstDay.Count - 1
                lstItem = New ListItem
                lstItem.Text = lstDay(i).Text
                lstItem.Value = lstDay(i).Value
                RdoDues_DdlDay.Items.Add(lstItem)
            Next

        End If
    End Sub

    ''' <summary>
    ''' Fills ddlInv with the inventories the module allows for this role and document type, using
    ''' the inventory ID as each item's value. When the module returns none, it falls back to the
    ''' shop view for InvId and the role, using ProductLevelID as the value. The list is cleared
    ''' first in both cases.
    ''' </summary>
    Public Sub ShopInfo(ByVal selShop As Integer)
        Dim lstInvView As New List(Of ClsWebInventory.Shop_Data)
        Dim inventoryList As New List(Of POSInventoryPOROModule.ListInventory_Data)
        Dim i As Integer
        Dim j As Integer
        Dim resultText As String = ""

        objInv.ListInventoryName(staffRoleID, PurchaseRequestID, inventoryList, resultText)
        If inventoryList.Count > 0 Then
            ddlInv.Items.Clear()
            If ddlInv.Items.Count = 0 Then
                For i = 0 To inventoryList.Count - 1
                    ddlInv.Items.Insert(i, inventoryList.Item(i).InventoryName)
                    ddlInv.Items(i).Value = inventoryList.Item(i).InventoryID
                Next
            End If
        Else
            lstInvView = ClsWebInventory.Shops.GetInventoryView(objDB, objCnn, InvId, staffRoleID)
            ddlInv.Items.Clear()
            If ddlInv.Items.Count = 0 Then
                For j = 0 To lstInvView.Count - 1
                    ddlInv.Items.Insert(j, lstInvView.Item(j).ProductLevelName)
                    ddlInv.Items(j).Value = lstInvView.Item(j).ProductLevelID
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Lists the accounts usable for the printed company address, behind a first item "Select:"
    ''' with value 0, and selects that first item. SaveDocument maps 0 to the inventory ID.
    ''' </summary>
    Public Sub LoadAccountOrCompanyProfileDataIntoCombo()
        Dim accountList As List(Of POSInventoryPOROModule.AccountForPrintCompanyAddress_Data) = objInv.ListAccountDataForPrintCompanyAddressInDocument
        Dim i As Integer
        Dim defAccount As ListItem
        ddlAccountData.Items.Clear()
        defAccount = New ListItem()
        defAccount.Text = "Select:"
        defAccount.Value = 0
        ddlAccountData.Items.Add(defAccount)
        For i = 0 To accountList.Count - 1
            defAccount = New ListItem()
            defAccount.Text = accountList(i).AccountName
            defAccount.Value = accountList(i).AccountID
            ddlAccountData.Items.Add(defAccount)
        Next
        ddlAccountData.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Appends the vendor groups, then inserts "-- Select --" with value 0 at the top. Even when
    ''' the module call fails, the placeholder is still added. The list is not cleared here;
    ''' Page_Load calls this method on first load only.
    ''' </summary>
    Public Sub ShowVendorGroup()
        Dim i As Integer
        Dim Item As ListItem
        Dim objListVendorGroup As New List(Of POSInventoryPOROModule.ListVendorGroup_Data)
        Dim resultText As String = ""
        If objInv.Vendor_ListVendorGroup(objListVendorGroup, resultText) Then
            If objListVendorGroup.Count > 0 Then
                For i = 0 To objListVendorGroup.Count - 1
                    Item = New ListItem
                    Item.Text = objListVendorGroup(i).VendorGroupName
                    Item.Value = objListVendorGroup(i).VendorGroupID
                    ddlVendorGroup.Items.Add(Item)
                Next
            End If
        End If
        ddlVendorGroup.Items.Insert(0, "-- Select --")
        ddlVendorGroup.Items(0).Value = "0"
    End Sub

    ''' <summary>
    ''' Clears and refills ddlVendor for a group. The shop passed in is replaced by the group's
    ''' shopid from vendorgroup, or by 1 when no such group exists, including group 0 from the
    ''' placeholder. Example: group 7 stored with shopid 3 lists vendors of shop 3 whatever InvId
    ''' is. The "-- Select --" item with value 0 is inserted last at the top.
    ''' </summary>
    Public Sub ShowVendor(ByVal vendorGroupID As Integer, ByVal vendorShop As Integer)
        Dim i As Integer
        Dim Item As ListItem
        Dim objListVendor As New List(Of POSInventoryPOROModule.ListVendorDetail_Data)
        Dim resultText As String = ""
        ddlVendor.Items.Clear()
        Dim dt As New DataTable
        dt = objDB.List("select * from vendorgroup where vendorgroupid=" & vendorGroupID, objCnn)

        If dt.Rows.Count > 0 Then
            vendorShop = CInt(dt.Rows(0).Item("shopid"))
        Else
            vendorShop = 1
        End If
        If objInv.Vendor_ListVendor(vendorGroupID, vendorShop, objListVendor, resultText) Then
            If objListVendor.Count > 0 Then
                For i = 0 To objListVendor.Count - 1
                    Item = New ListItem
                    Item.Text = objListVendor(i).VendorName
                    Item.Value = objListVendor(i).VendorID
                    ddlVendor.Items.Add(Item)
                Next
            End If
        End If
        ddlVendor.Items.Insert(0, "-- Select --")
        ddlVendor.Items(0).Value = "0"
    End Sub
    ''' <summary>
    ''' Copies the vendor's payment term and credit days into the form. When the lookup fails both
    ''' fields keep their values. The payment term must exist as a value in ddlTermOfPayment.
    ''' </summary>
    Public Sub ShowVendorInfo(ByVal vendorID As Integer)
        Dim VendorData As New ClsWebInventory.Vendor_Data
        Dim resultText As String = ""
        If ClsWebInventory.Vendors.VendorInfo(objDB, objCnn, vendorID, 2, VendorData, resultText) Then
            ddlTermOfPayment.SelectedValue = VendorData.VendorTermOfPayment
            txtDay.Text = VendorData.VendorCreditDay
        End If
    End Sub

    ''' <summary>
    ''' Sets confirm prompts and then enables, disables or hides controls by document status. -1
    ''' allows only create (if the staff may), search and template, and locks the header. 0 keeps
    ''' save and cancel and hides the rest. 1 opens approve and cancel according to staff rights and
    ''' shows print. 2, 3, 4 and 99 lock the header and disable save and approve, leaving create,
    ''' search, print, template and cancel (if permitted).
    ''' </summary>
    Public Sub DisableButton(ByVal docData As POSInventoryPOROModule.Document_Data)
        ' The confirm text is placed inside an inline handler. Answering No returns false, so the
        ' click does not post back.
        btnSave.Attributes("onclick") = "if (! confirm('" & msgSave & "')) return false;"
        btnDelete.Attributes("onclick") = "if (! confirm('" & msgDelete & "')) return false;"
        If propertyAuthoizeWindows = 0 Then
            btnAppove.Attributes("onclick") = "if (! confirm('" & msgApprove & "')) return false;"
            btnCancelDocment.Attributes("onclick") = "if (! confirm('" & msgCancel & "')) return false;"
        Else
            ' With authorization windows on, approve and cancel clicks are stopped in the browser.
            ' hdfAuthoizeWindows carries the same flag for the page's client side.
            btnAppove.Attributes("onclick") = "return false;"
            btnCancelDocment.Attributes("onclick") = "return false;"
        End If
        Dim script As String = ""
        ' The inventory dropdown stays editable only when InvenID in the URL is 1. Statuses -1, 1
        ' and the approved group lock it anyway.
        If CDbl(Request.QueryString("InvenID")) <> 1 Then
            ddlInv.Enabled = False
        End If
        Select Case docData.DocumentStatus
            Case 0 'DocStatus.Working
                btnCreateDocument.Disabled = True
                btnSeachDocument.Disabled = True
                btnSave.Disabled = False
                btnAppove.Disabled = True
                btnCancelDocment.Disabled = False
                btnPrint.Disabled = True
                btnCreateDocumentfromTemplate.Disabled = True
                btnCreateDocument.Style.Add("display", "none")
                btnSeachDocument.Style.Add("display", "none")
                cmdEditMultipleDocDetail.Style.Add("display", "none")
                btnAppove.Style.Add("display", "none")
                btnPrint.Style.Add("display", "none")
                btnCreateDocumentfromTemplate.Style.Add("display", "none")
                btnSearchVendor.Style.Add("display", "")
            Case -1 'DocStatus.None
                If objInv.StaffCanPODocument = True Then
                    btnCreateDocument.Disabled = False
                Else
                    btnCreateDocument.Disabled = True
                End If
                btnSeachDocument.Disabled = False
                btnSave.Disabled = False
                btnAppove.Disabled = True
                btnCancelDocment.Disabled = True
                btnPrint.Disabled = True
                btnCreateDocumentfromTemplate.Disabled = False
                cmdEditMultipleDocDetail.Style.Add("display", "none")
                btnSave.Style.Add("display", "none")
                btnAppove.Style.Add("display", "none")
                btnCancelDocment.Style.Add("display", "none")
                btnPrint.Style.Add("display", "none")
                btnSearchVendor.Style.Add("display", "")
                ddlInv.Enabled = False
                RdoDocs_DdlDay.Enabled = False
                RdoDocs_DdlMonth.Enabled = False
                RdoDocs_DdlYear.Enabled = False
                RdoDues_DdlDay.Enabled = False
                RdoDues_DdlMonth.Enabled = False
                RdoDues_DdlYear.Enabled = False
                ddlHourFromTime.Enabled = False
                ddlMinuteFromTime.Enabled = False
                ddlVendorGroup.Enabled = False
                ddlVendor.Enabled = False
                ddlTermOfPayment.Enabled = False
                txtDay.ReadOnly = True
                txtInvoice.ReadOnly = True
                txtInvoice.ReadOnly = True
                txtNote.ReadOnly = True
                ddlAccountData.Enabled = False
                btnSearchVendor.Style.Add("display", "none")
            Case 1 'DocStatus.Created
                btnCreateDocument.Disabled = False
                btnSeachDocument.Disabled = False
                btnSave.Disabled = False
                If objInv.StaffCanApproveDocument = True Then
                    btnAppove.Disabled = False
                Else
                    btnAppove.Disabled = True
                End If
                If objInv.StaffCanCancelDocument = True Then
                    btnCancelDocment.Disabled = False
                Else
                    btnCancelDocment.Disabled = True
                End If
                btnCreateDocumentfromTemplate.Disabled = False
                btnPrint.Disabled = False
                btnPrint.Style.Add("display", "")
                ddlInv.Enabled = False
                ddlAccountData.Enabled = False
                btnSearchVendor.Style.Add("display", "")
            Case 2, 3, 4, 99 'DocStatus.Approved
                ddlInv.Enabled = False
                ddlVendor.Enabled = False
                ddlVendorGroup.Enabled = False
                btnCreateDocument.Disabled = False
                btnSeachDocument.Disabled = False
                btnSave.Disabled = True
                btnAppove.Disabled = True
                btnCancelDocment.Disabled = False
                btnPrint.Disabled = False
                btnCreateDocumentfromTemplate.Disabled = False
                ddlAccountData.Enabled = False
                cmdEditMultipleDocDetail.Style.Add("display", "none")
                btnSave.Style.Add("display", "none")
                btnAppove.Style.Add("display", "none")
                If objInv.StaffCanCancelDocument = True Then
                    btnCancelDocment.Disabled = False
                Else
                    btnCancelDocment.Disabled = True
                End If
                btnSearchVendor.Style.Add("display", "none")
                ddlInv.Enabled = False
                RdoDocs_DdlDay.Enabled = False
                RdoDocs_DdlMonth.Enabled = False
                RdoDocs_DdlYear.Enabled = False
                RdoDues_DdlDay.Enabled = False
                RdoDues_DdlMonth.Enabled = False
                RdoDues_DdlYear.Enabled = False
                ddlHourFromTime.Enabled = False
                ddlMinuteFromTime.Enabled = False
                ddlVendorGroup.Enabled = False
                ddlVendor.Enabled = False
                ddlTermOfPayment.Enabled = False
                txtDay.ReadOnly = True
                txtInvoice.ReadOnly = True
                txtInvoice.ReadOnly = True
                txtNote.ReadOnly = True
                ddlAccountData.Enabled = False
                Page.ClientScript.RegisterStartupScript(Me.GetType, "KEY", script, True)
        End Select
    End Sub

    ''' <summary>
    ''' Refills ddlUnit with the units the module offers for this material, document, line and shop.
    ''' With selUnitID above -1 the matching unit is chosen; with -1 the one flagged IsDefault; the
    ''' last match wins. Example: units 5 (default, 12.50) and 6 (100.00). -1 picks 5 and 12.50, 6
    ''' picks 6 and 100.00, and 9 selects nothing, leaves the price box alone and stores unit 0.
    ''' </summary>
    Public Sub UnitName(ByVal docData As POSInventoryPOROModule.Document_Data, ByVal actionby As FocusControl, ByVal editDocDetailID As Integer, ByVal materialID As Integer, ByVal selUnitID As Integer, ByVal ShopID As Integer)
        Dim listMaterialUnit As New List(Of POSInventoryPOROModule.MaterialUnitForDocDetail_Data)
        Dim resultText As String = ""
        Dim i As Integer
        Dim Item As ListItem
        ddlUnit.Items.Clear()
        Dim unitLargeID As Integer = 0
        Dim defaultPrice As Decimal = 0
        listMaterialUnit = objInv.GetMaterialUnitNameForAddUpdateDocDetail(docData, editDocDetailID, materialID, False, ShopID)

        If listMaterialUnit.Count > 0 Then
            For i = 0 To listMaterialUnit.Count - 1
                Item = New ListItem
                Item.Text = listMaterialUnit(i).UnitLargeName
                Item.Value = listMaterialUnit(i).UnitLargeID
                ddlUnit.Items.Add(Item)

                If selUnitID > -1 Then
                    If listMaterialUnit(i).UnitLargeID = selUnitID Then
                        unitLargeID = listMaterialUnit(i).UnitLargeID
                        defaultPrice = listMaterialUnit(i).DefaultPrice
                    End If
                Else
                    If listMaterialUnit(i).IsDefault = True Then
                        unitLargeID = listMaterialUnit(i).UnitLargeID
                        defaultPrice = listMaterialUnit(i).DefaultPrice
                    End If
                End If
            Next
        Else
            ' With no units, a single "--" item with value -1 keeps SelectedValue numeric for the
            ' later conversions in the save and unit-change handlers.
            ddlUnit.Items.Insert(0, "--")
            ddlUnit.Items(0).Value = -1
        End If
        ' Only a found unit changes the selection and price, so a failed match keeps the previous
        ' price text.
        If unitLargeID > 0 Then
            ddlUnit.SelectedValue = unitLargeID
            txtPricePerUnit.Text = defaultPrice.ToString(formatObject.CurrencyFormat, InvC)
        End If
        Select Case actionby
            Case FocusControl.Unit
                If defaultPrice > 0 Then
                    txtPricePerUnit.Text = defaultPrice.ToString(formatObject.CurrencyFormat, InvC)
                End If
        End Select
        ' Stores material, unit and line in hidden fields. The unit-change and save-line postbacks
        ' read them back, since page fields do not survive between requests.
        hdfMaterialID.Value = materialID
        hdfMaterialUnitID.Value = unitLargeID
        hdfDocDetailID.Value = editDocDetailID
    End Sub

    ''' <summary>
    ''' Runs when the code box changes. It reloads the document from the URL IDs and updates the
    ''' buttons. It then either redraws the edited line, when ModeEdit is present and actionBy is
    ''' Initail, or looks up the typed code and prefills the entry fields. txtCode_TextChanged
    ''' passes FocusControl.Code, so that call always takes the lookup branch. A failed load shows
    ''' the module's text and falls back to the working document.
    ''' </summary>
    Public Sub InitailMaterialInControl(ByVal actionBy As FocusControl)
        Dim amount As Decimal = 0
        Dim discount As Decimal = 0
        Dim totalPrice As Decimal = 0
        Dim resultText As String = ""
        Dim materials As List(Of POSInventoryPOROModule.ListMaterialDetail_Data)
        Dim pricePerUnit As Decimal = 0
        Dim discountAmount As Boolean = False
        If ddlDiscount.SelectedValue = 2 Then
            discountAmount = True
        End If

        If LoadNewDocument(CInt(Request.QueryString("DocumentShopID")), CInt(Request.QueryString("DocumentID")), CInt(Request.QueryString("OldDocumentShopID")), CInt(Request.QueryString("OldDocumentID")), resultText) = True Then
            DisableButton(docData)
            If Request.QueryString("ModeEdit") IsNot Nothing And actionBy = FocusControl.Initail Then
                ShowReport(docData, FocusControl.Initail)
                txtAmount.Focus()
            Else
                materials = SearchMaterialByCodeAndName(docData, txtCode.Text, resultText)
                If materials.Count > 0 Then
                    btnSaveMaterial.Disabled = False
                    lbMaterialName.Text = materials(0).MaterialName
                    lbMaterialName.ForeColor = Drawing.Color.Black
                    txtAmount.Text = materials(0).AddAmount.ToString(formatObject.MaterialQtyFormat, InvC)
                    txtAmount.Focus()
                    txtDiscount.Text = Zero.ToString(formatObject.CurrencyFormat, InvC)
                    ' Unit choice: the material's add unit when it has one, otherwise the unit
                    ' currently selected. If reading either fails, the value stays -1 and UnitName
                    ' falls back to the IsDefault unit.
                    Dim unitID As Integer = -1
                    Try
                        If materials(0).AddUnitLargeID > 0 Then
                            unitID = materials(0).AddUnitLargeID
                        Else
                            unitID = ddlUnit.SelectedValue
                        End If
                    Catch ex As Exception

                    End Try
                    UnitName(docData, FocusControl.Code, -1, materials(0).MaterialID, unitID, CInt(Request.QueryString("DocumentShopID")))
                    'Unit Menu Load Combo

                    If IsNumeric(txtAmount.Text) Then
                        amount = CDec(txtAmount.Text)
                    End If
                    If IsNumeric(txtPricePerUnit.Text) Then
                        pricePerUnit = CDec(txtPricePerUnit.Text)
                    End If
                    If IsNumeric(txtDiscount.Text) Then
                        discount = CDec(txtDiscount.Text)
                    End If
                    ' The VAT type comes from the material. The total uses the price that UnitName
                    ' just placed in the price box.
                    ddlVAT.SelectedValue = materials(0).MaterialTaxType
                    totalPrice = objInv.CalculateMaterialTotalPrice(amount, pricePerUnit, discount, discountAmount, ddlVAT.SelectedValue)
                    lbTotal.Text = totalPrice.ToString(formatObject.CurrencyFormat, InvC)
                Else
                    btnSaveMaterial.Disabled = True
                    lbMaterialName.Text = "No Data"
                    lbMaterialName.ForeColor = Drawing.Color.Red
                    txtAmount.Text = Zero.ToString(formatObject.CurrencyFormat, InvC)
                    txtCode.Focus()
                    txtDiscount.Text = Zero.ToString(formatObject.CurrencyFormat, InvC)
                    UnitName(docData, FocusControl.Code, -1, 0, -1, CInt(Request.QueryString("DocumentShopID")))
                    lbTotal.Text = ""
                    txtDiscount.Text = Zero.ToString(formatObject.CurrencyFormat, InvC)
                    txtPricePerUnit.Text = Zero.ToString(formatObject.CurrencyFormat, InvC)
                End If
            End If
        Else
            msgResponse.Text = resultText
            CheckForWorkingDocument(staffID, resultText, docData)
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the entry row after a field changes. updateRows takes the code from the parameter
    ''' instead of the code box. With ModeEdit, ShowReport redraws from the stored line. Otherwise
    ''' the code is looked up, the typed amount and discount are kept, the unit list is rebuilt
    ''' keeping the selected unit, and the total is recomputed with the current VAT selection before
    ''' focus moves.
    ''' </summary>
    Public Sub SetMaterialInControl(ByVal focusControls As FocusControl, ByVal materialCode As String, ByVal updateRows As Boolean)
        Dim code As String = ""
        Dim amount As Decimal = 0
        Dim discount As Decimal = 0
        Dim pricePerUnit As Decimal = 0
        Dim totalPrice As Decimal = 0
        Dim resultText As String = ""
        Dim discountAmount As Boolean = False
        If ddlDiscount.SelectedValue = 2 Then
            discountAmount = True
        End If

        Dim materials As List(Of POSInventoryPOROModule.ListMaterialDetail_Data)
        If updateRows = False Then
            code = txtCode.Text
        Else
            code = materialCode
        End If
        ' CDec throws on non-numeric text, so both boxes must hold numbers before this is called.
        ' Later IsNumeric checks do not guard these two reads.
        amount = CDec(txtAmount.Text)
        discount = CDec(txtDiscount.Text)
        If LoadNewDocument(CInt(Request.QueryString("DocumentShopID")), CInt(Request.QueryString("DocumentID")), CInt(Request.QueryString("OldDocumentShopID")), CInt(Request.QueryString("OldDocumentID")), resultText) = True Then
            DisableButton(docData)
            If Request.QueryString("ModeEdit") IsNot Nothing Then
                ShowReport(docData, focusControls)
            Else
                materials = SearchMaterialByCodeAndName(docData, code, resultText)
                If materials.Count > 0 Then
                    btnSaveMaterial.Disabled = False
                    lbMaterialName.Text = materials(0).MaterialName
                    lbMaterialName.ForeColor = Drawing.Color.Black
                    txtAmount.Text = amount.ToString(formatObject.MaterialQtyFormat, InvC)
                    txtDiscount.Text = discount.ToString(formatObject.CurrencyFormat, InvC)
                    'Unit Menu Load Combo
                    UnitName(docData, focusControls, -1, materials(0).MaterialID, ddlUnit.SelectedValue, CInt(Request.QueryString("DocumentShopID")))

                    If IsNumeric(txtAmount.Text) Then
                        amount = CDec(txtAmount.Text)
                    End If
                    If IsNumeric(txtPricePerUnit.Text) Then
                        pricePerUnit = CDec(txtPricePerUnit.Text)
                    End If
                    If IsNumeric(txtDiscount.Text) Then
                        discount = CDec(txtDiscount.Text)
                    End If
                    totalPrice = objInv.CalculateMaterialTotalPrice(amount, pricePerUnit, discount, discountAmount, ddlVAT.SelectedValue)
                    lbTotal.Text = totalPrice.ToString(formatObject.CurrencyFormat, InvC)
                Else
                    btnSaveMaterial.Disabled = True
                    lbMaterialName.Text = "No Data"
                    lbMaterialName.ForeColor = Drawing.Color.Red
                    txtAmount.Text = Zero.ToString(formatObject.MaterialQtyFormat, InvC)
                    txtAmount.Focus()
                    txtDiscount.Text = Zero.ToString(formatObject.CurrencyFormat, InvC)
                    UnitName(docData, focusControls, -1, 0, ddlUnit.SelectedValue, CInt(Request.QueryString("DocumentShopID")))
                    txtDiscount.Text = Zero.ToString(formatObject.CurrencyFormat, InvC)
                    txtPricePerUnit.Text = Zero.ToString(formatObject.CurrencyFormat, InvC)
                End If
                Select Case focusControls
                    Case FocusControl.Amount
                        txtPricePerUnit.Focus()
                    Case FocusControl.Price
                        txtDiscount.Focus()
                    Case FocusControl.Discount
                        ddlDiscount.Focus()
                    Case FocusControl.isDiscount
                        ddlVAT.Focus()
                    Case FocusControl.VAT
                        If Request.QueryString("Action") IsNot Nothing Then
                            If CDbl(Request.QueryString("Action")) = 2 Then
                                btnSaveMaterial.Focus()
                            ElseIf CDbl(Request.QueryString("Action")) = 3 Then
                                btnSaveMaterial.Focus()
                            End If
                        End If
                    Case FocusControl.Unit
                        txtDiscount.Focus()
                End Select

            End If
        Else
            msgResponse.Text = resultText
            CheckForWorkingDocument(staffID, resultText, docData)
        End If
    End Sub

    ''' <summary>
    ''' Reloads the document from the URL IDs and adds one line through AddDocDetailForRODocument.
    ''' btnSaveMaterial fills only one of discountAmount and discountPercent, depending on the
    ''' discount type. Returns False when either the load or the add fails; resultText then holds
    ''' the module's message.
    ''' </summary>
    Public Function AddMaterialInDocDetial(ByVal materialId As Integer, ByVal Amount As Decimal, ByVal UnitId As Integer, ByVal price As Decimal, ByVal discountAmount As Decimal, ByVal discountPercent As Decimal, ByVal vatType As Integer, ByRef resultText As String) As Boolean

        If LoadNewDocument(CInt(Request.QueryString("DocumentShopID")), CInt(Request.QueryString("DocumentID")), CInt(Request.QueryString("OldDocumentShopID")), CInt(Request.QueryString("OldDocumentID")), resultText) = True Then
            If objInv.AddDocDetailForRODocument(docData, materialId, Amount, UnitId, price, discountAmount, discountPercent, vatType, resultText) = False Then
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same pattern as adding, but replaces the line at indexList. That index is the list position
    ''' ShowReport stored in hdfIndexList, so it assumes the reloaded document lists its lines in
    ''' the same order.
    ''' </summary>
    Public Function UpdateMaterialInDocDetial(ByVal indexList As Integer, ByVal materialId As Integer, ByVal Amount As Decimal, ByVal UnitId As Integer, ByVal price As Decimal, ByVal discountAmount As Decimal, ByVal discountPercent As Decimal, ByVal vatType As Integer, ByRef resultText As String) As Boolean

        If LoadNewDocument(CInt(Request.QueryString("DocumentShopID")), CInt(Request.QueryString("DocumentID")), CInt(Request.QueryString("OldDocumentShopID")), CInt(Request.QueryString("OldDocumentID")), resultText) = True Then
            If objInv.UpdateDocDetailForRODocument(docData, indexList, materialId, Amount, UnitId, price, discountAmount, discountPercent, vatType, resultText) = False Then
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Reloads the document, then deletes the lines whose DocDetailIDs are given. btnDelete builds
    ''' that array from the checked boxes.
    ''' </summary>
    Public Function DeleteMaterialInDocDetail(ByVal docDetailId() As Integer, ByRef resultText As String) As Boolean
        If LoadNewDocument(CInt(Request.QueryString("DocumentShopID")), CInt(Request.QueryString("DocumentID")), CInt(Request.QueryString("OldDocumentShopID")), CInt(Request.QueryString("OldDocumentID")), resultText) = True Then
            If objInv.DeleteDocDetail(docDetailId, docData, resultText) = True Then
                Return True
            Else
                Return False
            End If

        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Wraps Material_GetMaterialByCode, which fills the list for this document. Callers treat an
    ''' empty list as an unknown code and use element 0 otherwise.
    ''' </summary>
    Public Function SearchMaterialByCodeAndName(ByVal docData As POSInventoryPOROModule.Document_Data, ByVal searchCode As String, ByRef resultText As String) As List(Of POSInventoryPOROModule.ListMaterialDetail_Data)
        Dim materials As New List(Of POSInventoryPOROModule.ListMaterialDetail_Data)
        objInv.Material_GetMaterialByCode(searchCode, docData, materials, resultText)
        Return materials
    End Function

    ''' <summary>
    ''' Returns first and last name joined by two spaces, or an empty string when the staff record
    ''' cannot be read. The footer uses it for each staff ID.
    ''' </summary>
    Public Function StaffInfo(ByVal staffId As Integer) As String
        Dim StaffData As New ClsWebInventory.Staff_Data
        Dim resultText As String = ""
        If ClsWebInventory.Staffs.StaffInfo(objDB, objCnn, staffId, StaffData, resultText) = True Then
            Return StaffData.StaffFirstName & "  " & StaffData.StaffLastName
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Creates an empty document for the selected inventory. The hidden fields are updated on
    ''' success and on failure, so the page carries whatever IDs and status the module left in
    ''' docData.
    ''' </summary>
    Public Function CreateNewDocument(ByRef resultText As String) As Boolean
        If objInv.NewPODirectRODocument(PurchaseRequestID, ddlInv.SelectedValue, docData, resultText) = True Then
            hdfDocumentID.Value = docData.DocumentID
            hdfDocumentShopID.Value = docData.DocumentShopID
            hdfDocumentStatus.Value = docData.DocumentStatus
            Return True
        Else
            hdfDocumentID.Value = docData.DocumentID
            hdfDocumentShopID.Value = docData.DocumentShopID
            hdfDocumentStatus.Value = docData.DocumentStatus
            Return False
        End If
    End Function

    ''' <summary>
    ''' Creates a document from a template, dated today, for the selected inventory. The hidden
    ''' fields are updated either way.
    ''' </summary>
    Public Function CreateNewDocument(ByVal templateID As Integer, ByVal templateShopID As Integer, ByRef resultText As String) As Boolean
        If objInv.NewPODirectRODocumentFromTemplate(PurchaseRequestID, ddlInv.SelectedValue, Now.Date, templateID, templateShopID, docData, resultText) = True Then
            hdfDocumentID.Value = docData.DocumentID
            hdfDocumentShopID.Value = docData.DocumentShopID
            hdfDocumentStatus.Value = docData.DocumentStatus
            Return True
        Else
            hdfDocumentID.Value = docData.DocumentID
            hdfDocumentShopID.Value = docData.DocumentShopID
            hdfDocumentStatus.Value = docData.DocumentStatus
            Return False
        End If
    End Function

    ''' <summary>
    ''' Clones the referenced document with 1 and the current time passed to CloneDocument. The
    ''' hidden fields take the clone's IDs and status either way.
    ''' </summary>
    Public Function CopyPODocument(ByVal refDocumentID As Integer, ByVal refDocumentShopID As Integer, ByVal refDocumentStatus As Integer, ByRef resultText As String) As Boolean
        If objInv.CloneDocument(refDocumentID, refDocumentShopID, 1, System.DateTime.Now, False, docData, resultText) = True Then
            hdfDocumentID.Value = docData.DocumentID
            hdfDocumentShopID.Value = docData.DocumentShopID
            hdfDocumentStatus.Value = docData.DocumentStatus
            Return True
        Else
            hdfDocumentID.Value = docData.DocumentID
            hdfDocumentShopID.Value = docData.DocumentShopID
            hdfDocumentStatus.Value = docData.DocumentStatus
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds the header from the form and stores it. An impossible document date, such as day 31
    ''' in a 30-day month, raises an alert and returns False. Credit days default to 0 when not
    ''' numeric. The due date is set only when day, month and year are all chosen.
    ''' isForSaveTempDocument selects the temporary save, which btnSearchVendor uses for status 0.
    ''' </summary>
    Public Function SaveDocument(ByVal inventoryID As Integer, ByVal isForSaveTempDocument As Boolean, ByRef resultText As String) As Boolean
        Dim dueDay As Integer
        Dim saved As Boolean
        Dim accountID As Integer
        Dim Note As String = ""
        Dim Invoice As String = ""

        Dim docDay As Date
        Dim dueDate As Date
        Try
            docDay = New Date(CInt(RdoDocs_DdlYear.SelectedValue), CInt(RdoDocs_DdlMonth.SelectedValue), CInt(RdoDocs_DdlDay.SelectedValue))
        Catch ex As Exception
            Page.ClientScript.RegisterStartupScript(Me.GetType, "AlertDocDate", "alert('! ตรวจสอบการเลือกวันที่เอกสารใหม่อีกครั้ง');", True)
            RdoDocs_DdlDay.Focus()
            Return False
        End Try

        If IsNumeric(txtDay.Text) Then
            dueDay = CInt(txtDay.Text)
        End If
        ' The -1 entries mean no due date, which is stored as Date.MinValue. An impossible due
        ' date returns False without a message.
        If RdoDues_DdlDay.SelectedValue > -1 And RdoDues_DdlMonth.SelectedValue > -1 And RdoDues_DdlYear.SelectedValue > -1 Then
            Try
                dueDate = New Date(CInt(RdoDues_DdlYear.SelectedValue), CInt(RdoDues_DdlMonth.SelectedValue), CInt(RdoDues_DdlDay.SelectedValue), CInt(ddlHourFromTime.SelectedValue), CInt(ddlMinuteFromTime.SelectedValue), 0)
            Catch ex As Exception
                Return False
            End Try
        Else
            dueDate = Date.MinValue
        End If
        If ddlAccountData.Items.Count > 0 Then
            ' Account 0, the "Select:" item, falls back to the inventory ID, as does an empty
            ' account list.
            If CDbl(ddlAccountData.SelectedValue) = 0 Then
                accountID = ddlInv.SelectedValue
            Else
                accountID = CInt(ddlAccountData.SelectedValue)
            End If
        Else
            accountID = CInt(ddlInv.SelectedValue)
        End If
        Note = ""
        Invoice = ""
        Dim creditTerm As Integer = CInt(ddlTermOfPayment.SelectedValue)
        ' Apostrophes and equals signs are removed from note and invoice. Example: a'b=c is stored
        ' as abc.
        Note = txtNote.Text.Replace("'", "").Replace("=", "")
        Invoice = txtInvoice.Text.Replace("'", "").Replace("=", "")

        If isForSaveTempDocument = False Then
            saved = objInv.SavePODocumentDataIntoDB(docData, inventoryID, docDay, creditTerm, dueDay, dueDate, ddlVendor.SelectedValue, ddlVendorGroup.SelectedValue, accountID, Note, Invoice, resultText)
        Else
            saved = objInv.TempDocument_SavePODocumentDataIntoDB(docData, inventoryID, docDay, creditTerm, dueDay, dueDate, ddlVendor.SelectedValue, ddlVendorGroup.SelectedValue, accountID, Note, Invoice, resultText)
        End If
        If saved = True Then
            hdfDocumentID.Value = docData.DocumentID
            hdfDocumentShopID.Value = docData.DocumentShopID
            hdfDocumentStatus.Value = docData.DocumentStatus
            Return True
        Else
            hdfDocumentID.Value = docData.DocumentID
            hdfDocumentShopID.Value = docData.DocumentShopID
            hdfDocumentStatus.Value = docData.DocumentStatus
            Return False
        End If
    End Function

    ''' <summary>
    ''' Passes the loaded document to CancelDocument and returns its result. resultText carries the
    ''' module's message.
    ''' </summary>
    Public Function CancelDocment(ByRef docData As POSInventoryPOROModule.Document_Data, ByRef resultText As String) As Boolean
        If objInv.CancelDocument(docData, resultText) = True Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Passes the loaded document to ApprovePODocumentData. btnAppove calls this only after a
    ''' successful save and only when the document has lines.
    ''' </summary>
    Public Function ApproveDocument(ByRef docData As POSInventoryPOROModule.Document_Data, ByRef resultText As String) As Boolean
        If objInv.ApprovePODocumentData(docData, resultText) = True Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Restores the page to the staff's working document after a failure, or when no Action is
    ''' given. A found document in status 0 is cancelled and replaced by an empty one with status
    ''' -1. A found document in another status is shown as is. With none found, an empty -1 document
    ''' is used. Finally the hidden fields, the buttons and the report are refreshed.
    ''' </summary>
    Private Sub CheckForWorkingDocument(ByVal StaffID As Integer, ByRef resultText As String, ByRef docData As POSInventoryPOROModule.Document_Data)
        Dim trainingMode As Boolean
        If objInv.SearchWorkingDocumentForThisStaff(StaffID, PurchaseRequestID, trainingMode, docData, resultText) = True Then
            If docData.DocumentStatus = 0 Then
                objInv.CancelDocument(docData, resultText)
                docData = New POSInventoryPOROModule.Document_Data
                docData.DocumentStatus = -1
            End If
        Else
            docData = New POSInventoryPOROModule.Document_Data
            docData.DocumentStatus = -1
        End If
        hdfDocumentID.Value = docData.DocumentID
        hdfDocumentShopID.Value = docData.DocumentShopID
        hdfDocumentStatus.Value = docData.DocumentStatus
        DisableButton(docData)
        ShowReport(docData, FocusControl.Initail)
    End Sub

    ''' <summary>
    ''' Fills docData through LoadDocumentDetail and writes its IDs and status into the hidden
    ''' fields. On failure the hidden fields take the old IDs passed in, and an alert with the
    ''' module's text is registered. Every editing handler starts here because docData is empty at
    ''' the start of each request.
    ''' </summary>
    Public Function LoadNewDocument(ByVal ShopID As Integer, ByVal DocID As Integer, ByVal oldShopID As Integer, ByVal oldDocID As Integer, ByRef resultText As String) As Boolean
        If objInv.LoadDocumentDetail(DocID, ShopID, False, oldDocID, oldShopID, docData, resultText) = True Then
            hdfDocumentID.Value = docData.DocumentID
            hdfDocumentShopID.Value = docData.DocumentShopID
            hdfDocumentStatus.Value = docData.DocumentStatus
            Return True
        Else
            hdfDocumentID.Value = oldDocID
            hdfDocumentShopID.Value = oldShopID
            hdfDocumentStatus.Value = docData.DocumentStatus
            Me.ClientScript.RegisterStartupScript(Me.GetType, "myalert", "alert('" + resultText + "');", True)
            Return False
        End If


    End Function

    ''' <summary>
    ''' Closes both connections at the end of every request, whichever one the module used.
    ''' </summary>
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Unload
        objCnn.Close()
        objCnnHQ.Close()
    End Sub

    ''' <summary>
    ''' Creates a blank document and redirects to Action=1, so Page_Load loads the new document. A
    ''' failure shows the message and falls back to the working document.
    ''' </summary>
    Protected Sub btnCreateDocument_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCreateDocument.ServerClick
        If checkConHQ = True Then
            Dim resultText As String = ""

            If CreateNewDocument(resultText) = True Then
                Response.Redirect("PurchaseRequest.aspx?Action=1&DocumentID=" & hdfDocumentID.Value & "&DocumentShopID=" & hdfDocumentShopID.Value & pms_url)
            Else
                msgResponse.Text = resultText
                CheckForWorkingDocument(staffID, resultText, docData)
            End If
        End If
    End Sub

    ''' <summary>
    ''' For a new document (no Action, or Action=1) the IDs come from the hidden fields and the
    ''' inventory from ddlInv. Otherwise they come from the URL, and DocumentShopID also serves as
    ''' the inventory ID passed to SaveDocument. Success redirects to Action=2 for adding lines. A
    ''' failed load leaves only the alert from LoadNewDocument.
    ''' </summary>
    Protected Sub btnSave_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.ServerClick
        If checkConHQ = True Then
            Dim resultText As String = ""
            Dim DocumentID As Integer = 0
            Dim DocumentShopID As Integer = 0
            If Request.QueryString("Action") Is Nothing Or CDbl(Request.QueryString("Action")) = 1 Then 'New Document
                If LoadNewDocument(CInt(hdfDocumentShopID.Value), CInt(hdfDocumentID.Value), 0, 0, resultText) = True Then
                    If SaveDocument(ddlInv.SelectedValue, False, resultText) = False Then
                        msgResponse.Text = resultText
                        CheckForWorkingDocument(staffID, resultText, docData)
                    Else
                        Response.Redirect("PurchaseRequest.aspx?Action=2&DocumentID=" & hdfDocumentID.Value & "&DocumentShopID=" & hdfDocumentShopID.Value & pms_url)
                    End If
                End If
            Else
                If Request.QueryString("DocumentID") IsNot Nothing Then
                    DocumentID = CInt(Request.QueryString("DocumentID"))
                End If
                If Request.QueryString("DocumentShopID") IsNot Nothing Then
                    DocumentShopID = Request.QueryString("DocumentShopID")
                End If
                If LoadNewDocument(DocumentShopID, DocumentID, 0, 0, resultText) = True Then
                    If SaveDocument(DocumentShopID, False, resultText) = False Then
                        msgResponse.Text = resultText
                        CheckForWorkingDocument(staffID, resultText, docData)
                    Else
                        Response.Redirect("PurchaseRequest.aspx?Action=2&DocumentID=" & hdfDocumentID.Value & "&DocumentShopID=" & hdfDocumentShopID.Value & pms_url)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Changing the group refills the vendor list for that group's shop.
    ''' </summary>
    Protected Sub ddlVendorGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ddlVendorGroup.SelectedIndexChanged
        ShowVendor(CInt(ddlVendorGroup.SelectedValue), InvId)
    End Sub
    ''' <summary>
    ''' Choosing a vendor copies its payment term and credit days into the form.
    ''' </summary>
    Protected Sub ddlVendor_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ddlVendor.SelectedIndexChanged
        ShowVendorInfo(CInt(ddlVendor.SelectedValue))
    End Sub

    ''' <summary>
    ''' Opens the document search in a new window, passing the type and the current document IDs.
    ''' </summary>
    Protected Sub btnSeachDocument_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSeachDocument.ServerClick
        If checkConHQ = True Then
            Dim script As String = ""

            script = "window.open('SearchDocument.aspx?RequestFormID=PurchaseRequest&documenttypeid=" & PurchaseRequestID & "&DocumentID=" & hdfDocumentID.Value & "&DocumentShopID=" & hdfDocumentShopID.Value & pms_url & "','_blank','width=800,height=600,toolbar=0,location=0,directories=0,status=0,menuBar=0,scrollBars=1,resizable=1')"
            Page.ClientScript.RegisterStartupScript(Me.GetType, "KEY", script, True)
        End If
    End Sub

    ''' <summary>
    ''' A new code posts back and prefills the entry row through InitailMaterialInControl.
    ''' </summary>
    Protected Sub txtCode_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtCode.TextChanged
        InitailMaterialInControl(FocusControl.Code)
    End Sub

    ''' <summary>
    ''' Parses the entry fields, with non-numeric text counted as 0. Discount type 2 sends the value
    ''' as a percentage and any other type as an amount. Action 2 adds a line and Action 3 replaces
    ''' the line at hdfIndexList. Success redirects to Action=2 without ModeEdit, which opens an
    ''' empty entry row. Errors are shown in msgResponse.
    ''' </summary>
    Protected Sub btnSaveMaterial_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveMaterial.ServerClick
        Try
            If checkConHQ = True Then
                Dim resultText As String = ""
                Dim Amount As Decimal = 0
                Dim price As Decimal = 0
                Dim discount As Decimal = 0
                Dim discountPercent As Decimal = 0

                If IsNumeric(txtAmount.Text) Then
                    Amount = CDec(txtAmount.Text)
                End If
                If IsNumeric(txtPricePerUnit.Text) Then
                    price = CDec(txtPricePerUnit.Text)
                End If
                If ddlDiscount.SelectedValue = 2 Then
                    If IsNumeric(txtDiscount.Text) Then
                        discountPercent = CDec(txtDiscount.Text)
                    End If
                Else
                    If IsNumeric(txtDiscount.Text) Then
                        discount = CDec(txtDiscount.Text)
                    End If
                End If
                If CDbl(Request.QueryString("Action")) = 2 Then
                    If AddMaterialInDocDetial(hdfMaterialID.Value, Amount, ddlUnit.SelectedValue, price, discount, discountPercent, ddlVAT.SelectedValue, resultText) = True Then
                        Response.Redirect("PurchaseRequest.aspx?Action=2&DocumentID=" & hdfDocumentID.Value & "&DocumentShopID=" & hdfDocumentShopID.Value & pms_url)
                    Else
                        msgResponse.Text = resultText
                        CheckForWorkingDocument(staffID, resultText, docData)
                    End If
                ElseIf CDbl(Request.QueryString("Action")) = 3 Then
                    If UpdateMaterialInDocDetial(hdfIndexList.Value, hdfMaterialID.Value, Amount, ddlUnit.SelectedValue, price, discount, discountPercent, ddlVAT.SelectedValue, resultText) = True Then
                        Response.Redirect("PurchaseRequest.aspx?Action=2&DocumentID=" & hdfDocumentID.Value & "&DocumentShopID=" & hdfDocumentShopID.Value & pms_url)
                    Else
                        msgResponse.Text = resultText
                        CheckForWorkingDocument(staffID, resultText, docData)
                    End If
                End If
            End If
        Catch ex As Exception
            msgResponse.Text = ex.Message
        End Try
    End Sub

    Protected Sub btnCancelMaterial_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancelMaterial.ServerClick
        If checkConHQ = True Then
            Response.Redirect("PurchaseRequest.aspx?Action=2&DocumentID=" & hdfDocumentID.Value & "&DocumentShopID=" & hdfDocumentShopID.Value & pms_url)
        End If
    End Sub

    ''' <summary>
    ''' The checked boxes named chk arrive as one comma-separated string. Example: 12,15 gives the
    ''' array {12, 15}, and 12 alone gives {12}. The array grows by one element per value. Nothing
    ''' checked simply redirects to Action=2. Actions 2 and 3 both delete and then return to
    ''' Action=2.
    ''' </summary>
    Protected Sub btnDelete_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.ServerClick
        If checkConHQ = True Then
            Dim resultText As String = ""
            Dim docDetailId As Integer()
            Dim chk As String = ""
            chk = Request.Form("chk")
            Dim chkData As String = ""
            If chk <> "" Then
                chkData = chk
                If chkData.IndexOf(",") >= 0 Then
                    Dim checkedIDs() = chkData.Split(",")
                    docDetailId = New Integer() {}
                    For index As Integer = 0 To checkedIDs.Length - 1
                        ReDim Preserve docDetailId(docDetailId.Length)
                        docDetailId(docDetailId.Length - 1) = CInt(checkedIDs(index))
                    Next
                Else
                    docDetailId = New Integer() {}
                    ReDim Preserve docDetailId(docDetailId.Length)
                    docDetailId(docDetailId.Length - 1) = chkData
                End If

                If docDetailId.Count > 0 Then
                    If CDbl(Request.QueryString("Action")) = 2 Then
                        If DeleteMaterialInDocDetail(docDetailId, resultText) = True Then
                            Response.Redirect("PurchaseRequest.aspx?Action=2&DocumentID=" & hdfDocumentID.Value & "&DocumentShopID=" & hdfDocumentShopID.Value & pms_url)
                        Else
                            msgResponse.Text = resultText
                            CheckForWorkingDocument(staffID, resultText, docData)
                        End If
                    ElseIf CDbl(Request.QueryString("Action")) = 3 Then
                        If DeleteMaterialInDocDetail(docDetailId, resultText) = True Then
                            Response.Redirect("PurchaseRequest.aspx?Action=2&DocumentID=" & hdfDocumentID.Value & "&DocumentShopID=" & hdfDocumentShopID.Value & pms_url)
                        Else
                            msgResponse.Text = resultText
                            CheckForWorkingDocument(staffID, resultText, docData)
                        End If
                    End If
                End If
            Else
                Response.Redirect("PurchaseRequest.aspx?Action=2&DocumentID=" & hdfDocumentID.Value & "&DocumentShopID=" & hdfDocumentShopID.Value & pms_url)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the template search with Action=5, the value Page_Load handles as "create from
    ''' template", plus the selected inventory and the current document IDs.
    ''' </summary>
    Protected Sub btnCreateDocumentfromTemplate_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCreateDocumentfromTemplate.ServerClick
        If checkConHQ = True Then
            Dim script As String = ""
            script = "window.open('SearchDocumentTemplate.aspx?Action=5&RequestFormID=PurchaseRequest&DocumentID=" & hdfDocumentID.Value & "&DocumentShopID=" & hdfDocumentShopID.Value & "&selInvID=" & ddlInv.SelectedValue & "&documenttypeid=" & PurchaseRequestID & pms_url & "','_blank','width=800,height=600,toolbar=0,location=0,directories=0,status=0,menuBar=0,scrollBars=1,resizable=1')"
            Page.ClientScript.RegisterStartupScript(Me.GetType, "KEY", script, True)
        End If
    End Sub

    ''' <summary>
    ''' Opens the purchase report for the current document in a new window.
    ''' </summary>
    Protected Sub btnPrint_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.ServerClick
        If checkConHQ = True Then
            Dim script As String = ""
            script = "window.open('Report/CRReportPurchase.aspx?DocumentID=" & hdfDocumentID.Value & "&DocumentShopID=" & hdfDocumentShopID.Value & "&documenttypeid=" & PurchaseRequestID & pms_url & "','_blank','location=1,status=1,scrollbars=1,width=980,height=600')"
            Page.ClientScript.RegisterStartupScript(Me.GetType, "KEY", script, True)
        End If
    End Sub

    ''' <summary>
    ''' Opens the material search, passing the current Action URL-encoded together with the document
    ''' IDs.
    ''' </summary>
    Protected Sub btnSearchMaterial_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearchMaterial.ServerClick
        If checkConHQ = True Then
            Dim script As String = ""
            script = "window.open('SearchMaterials.aspx?Action=" & Server.UrlEncode(Request.QueryString("Action")) & "&RequestFormID=PurchaseRequest&DocumentID=" & hdfDocumentID.Value & "&DocumentShopID=" & hdfDocumentShopID.Value & pms_url & "', '', 'width=800,height=600,toolbar=0,location=0,directories=0,status=0,menuBar=0,scrollBars=1,resizable=1' ); newWindow.focus()"
            Page.ClientScript.RegisterStartupScript(Me.GetType, "KEY", script, True)
        End If
    End Sub

    ''' <summary>
    ''' Before opening the vendor search, stores the header as currently entered. Status 0 uses the
    ''' temporary save and status 1 the normal save; other statuses skip saving. The popup receives
    ''' the Action from the URL, or 1 when there is none.
    ''' </summary>
    Protected Sub btnSearchVendor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearchVendor.Click
        Dim resultText As String = ""
        Select Case hdfDocumentStatus.Value
            Case 0, 1
                resultText = ""
                If LoadNewDocument(CInt(hdfDocumentShopID.Value), CInt(hdfDocumentID.Value), 0, 0, resultText) = True Then
                    Select Case hdfDocumentStatus.Value
                        Case 0
                            SaveDocument(ddlInv.SelectedValue, True, resultText)
                        Case 1
                            SaveDocument(ddlInv.SelectedValue, False, resultText)
                    End Select
                End If
        End Select
        Dim Script As String = ""
        Dim action As Integer
        If Request.QueryString("Action") IsNot Nothing Then
            action = CInt(Request.QueryString("Action"))
        Else
            action = 1
        End If
        Script = "window.open('SearchVendors.aspx?Action=" & action & "&RequestFormID=PurchaseRequest&DocumentID=" & hdfDocumentID.Value & "&DocumentShopID=" & hdfDocumentShopID.Value & pms_url & "', '', 'width=800,height=600,toolbar=0,location=0,directories=0,status=0,menuBar=0,scrollBars=1,resizable=1' ); newWindow.focus()"
        Page.ClientScript.RegisterStartupScript(Me.GetType, "KEY", Script, True)
    End Sub

    ''' <summary>
    ''' Values placed into permissionitemid by CheckPermisionDocument.
    ''' </summary>
    Enum PermissionID
        Approve = 19
        Cancel = 20
    End Enum
    ''' <summary>
    ''' Hashes the password with SHA1 through FormsAuthentication and looks for a staff member with
    ''' that code and hash whose role holds the permission. Code and hash go in as parameters;
    ''' apostrophes are stripped from the code first. The first match's staffid is returned through
    ''' approveStaffId. With no match the result is False and approveStaffId is left as it was.
    ''' </summary>
    Public Function CheckPermisionDocument(ByVal permissionId As PermissionID, ByVal userName As String, ByVal password As String, ByRef approveStaffId As Integer) As Boolean

        Dim SQL As String = ""
        Dim dt As New DataTable
        Dim passwordText As String = Web.Security.FormsAuthentication.HashPasswordForStoringInConfigFile(password, "SHA1")
        SQL = "SELECT * FROM staffpermission AS sp INNER JOIN staffs AS s ON sp.staffroleid=s.staffroleid  WHERE sp.permissionitemid=" & permissionId & " AND staffcode=@staffCode AND staffpassword=@staffPassword"
        Using cmd As New MySql.Data.MySqlClient.MySqlCommand(SQL, objCnn)
            cmd.Parameters.AddWithValue("@staffCode", userName.Replace("'", ""))
            cmd.Parameters.AddWithValue("@staffPassword", passwordText)
            Using adapter As New MySql.Data.MySqlClient.MySqlDataAdapter(cmd)
                adapter.Fill(dt)
            End Using
        End Using
        If dt.Rows.Count > 0 Then
            approveStaffId = CInt(dt.Rows(0).Item("staffid"))
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Opens the EDI page in a new window with the usual query-string tail and ROPOAction=1.
    ''' </summary>
    Protected Sub btnSendPoToSPA_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSendPoToSPA.ServerClick
        Dim script As String = ""
        script = "window.open('EDI.aspx?a=0" & pms_url & "&ROPOAction=1','_blank','location=1,status=1,scrollbars=1,width=980,height=600')"
        Page.ClientScript.RegisterStartupScript(Me.GetType, "KEY", script, True)
    End Sub
    ''' <summary>
    ''' Reloads the document, taking the IDs from the hidden fields or the URL as btnSave does. It
    ''' then rebuilds the unit list with the newly chosen unit, which updates the price and the
    ''' stored unit ID. Material and line come from the hidden fields written by the last UnitName
    ''' call.
    ''' </summary>
    Protected Sub ddlUnit_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ddlUnit.SelectedIndexChanged
        Dim resultText As String = ""
        Dim DocumentID As Integer = 0
        Dim DocumentShopID As Integer = 0
        If Request.QueryString("Action") Is Nothing Or CDbl(Request.QueryString("Action")) = 1 Then 'New Document
            DocumentID = CInt(hdfDocumentID.Value)
            DocumentShopID = CInt(hdfDocumentShopID.Value)
        Else
            If Request.QueryString("DocumentID") IsNot Nothing Then
                DocumentID = CInt(Request.QueryString("DocumentID"))
            End If
            If Request.QueryString("DocumentShopID") IsNot Nothing Then
                DocumentShopID = Request.QueryString("DocumentShopID")
            End If
        End If
        If LoadNewDocument(DocumentShopID, DocumentID, 0, 0, resultText) = True Then
            UnitName(docData, FocusControl.Price, CInt(hdfDocDetailID.Value), CInt(hdfMaterialID.Value), ddlUnit.SelectedValue, DocumentShopID)
        End If
    End Sub
    ''' <summary>
    ''' Saves the header first, with the IDs resolved as in btnSave, and approves only when the
    ''' document has lines; otherwise msgCheckMaterial is alerted. Success redirects to Action=2. A
    ''' failed approval only shows the module's message.
    ''' </summary>
    Protected Sub btnAppove_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAppove.ServerClick
        If checkConHQ = True Then
            Dim resultText As String = ""
            Dim DocumentID As Integer = 0
            Dim DocumentShopID As Integer = 0
            If Request.QueryString("Action") Is Nothing Or CDbl(Request.QueryString("Action")) = 1 Then 'New Document
                DocumentID = CInt(hdfDocumentID.Value)
                DocumentShopID = CInt(hdfDocumentShopID.Value)
            Else
                If Request.QueryString("DocumentID") IsNot Nothing Then
                    DocumentID = CInt(Request.QueryString("DocumentID"))
                End If
                If Request.QueryString("DocumentShopID") IsNot Nothing Then
                    DocumentShopID = Request.QueryString("DocumentShopID")
                End If
            End If
            If LoadNewDocument(DocumentShopID, DocumentID, 0, 0, resultText) = True Then
                If SaveDocument(DocumentShopID, False, resultText) = False Then
                    msgResponse.Text = resultText
                    CheckForWorkingDocument(staffID, resultText, docData)
                Else
                    If docData.DocDetailList.Count > 0 Then
                        If ApproveDocument(docData, resultText) = True Then
                            Response.Redirect("PurchaseRequest.aspx?Action=2&DocumentID=" & hdfDocumentID.Value & "&DocumentShopID=" & hdfDocumentShopID.Value & pms_url)
                        Else
                            msgResponse.Text = resultText
                        End If
                    Else
                        Me.ClientScript.RegisterStartupScript(Me.GetType, "myalert", "alert('" & msgCheckMaterial & "');", True)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resolves the IDs as btnSave does and cancels the document. Success leaves this page for the
    ''' default page with the same language, staff, role and inventory.
    ''' </summary>
    Protected Sub btnCancelDocment_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancelDocment.ServerClick
        If checkConHQ = True Then
            Dim resultText As String = ""
            Dim DocumentID As Integer = 0
            Dim DocumentShopID As Integer = 0
            If Request.QueryString("Action") Is Nothing Or CDbl(Request.QueryString("Action")) = 1 Then 'New Document
                DocumentID = CInt(hdfDocumentID.Value)
                DocumentShopID = CInt(hdfDocumentShopID.Value)
            Else
                If Request.QueryString("DocumentID") IsNot Nothing Then
                    DocumentID = CInt(Request.QueryString("DocumentID"))
                End If
                If Request.QueryString("DocumentShopID") IsNot Nothing Then
                    DocumentShopID = Request.QueryString("DocumentShopID")
                End If
            End If
            If LoadNewDocument(DocumentShopID, DocumentID, 0, 0, resultText) = True Then
                If CancelDocment(docData, resultText) = False Then
                    msgResponse.Text = resultText
                    CheckForWorkingDocument(staffID, resultText, docData)
                Else
                    Response.Redirect("../default.aspx?a=1&LangID=" & langID & "&StaffID=" & staffID & "&StaffRoleID=" & staffRoleID & "&InvenID=" & Request.QueryString("InvenID"))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the multi-line editor with Action=6, the document IDs, the type and DisplayPrice=1.
    ''' </summary>
    Protected Sub cmdEditMultipleDocDetail_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEditMultipleDocDetail.ServerClick
        Dim script As String = ""
        script = "window.open('DocumentTemplate_EditMultiMaterials.aspx?Action=6&requestFormID=PurchaseRequest&DocumentID=" & hdfDocumentID.Value & "&DocumentShopID=" & hdfDocumentShopID.Value & "&DocumentTypeID=" & PurchaseRequestID & "&DisplayPrice=1" & pms_url & "','_blank','location=1,status=1,scrollbars=1,width=980,height=600')"
        Page.ClientScript.RegisterStartupScript(Me.GetType, "KEY", script, True)
    End Sub
End Class
