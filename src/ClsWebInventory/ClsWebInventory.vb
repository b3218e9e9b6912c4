Namespace ClsWebInventory

    ''' <summary>
    ''' Holds helpers for the document pages: a button that disables itself when clicked, and the
    ''' list of document statuses in the chosen language.
    ''' </summary>
    Public Class Documents

        'The button posts back once: the browser disables it as it sends the postback to its ServerClick
        Public Shared Sub ClickOnceButton(ByVal page As System.Web.UI.Page, ByVal button As System.Web.UI.HtmlControls.HtmlButton)
            ' Assigning through the indexer replaces any onclick script the button already had, so
            ' other click script must be added after this call or combined into this string.
            button.Attributes("onclick") = "this.disabled=true;"
        End Sub

        'The document statuses with their names in the language
        Public Shared Function Status(ByVal langID As Integer) As List(Of ListItem_Data)
            ' The two arrays are read as pairs by index, so they must keep the same length and
            ' order. For example, i = 3 gives Value 99 with "Cancelled", or the Thai name when
            ' langID is 2. Any langID other than 2 gets the English names. The codes are the same
            ' as those of Document_Data.DocumentStatus.
            Dim values() As Integer = {0, 1, 2, 99}
            Dim names() As String = If(langID = 2, {"กำลังทำงาน", "สร้างแล้ว", "อนุมัติแล้ว", "ยกเลิกแล้ว"}, {"Working", "Created", "Approved", "Cancelled"})
            Dim list As New List(Of ListItem_Data)
            For i As Integer = 0 To values.Length - 1
                list.Add(New ListItem_Data With {.Value = values(i), .Text = names(i)})
            Next
            Return list
        End Function
    End Class

    ''' <summary>
    ''' Groups the shop (productlevel) lookups, the date drop-down lists, the reachability check for
    ''' a shop's own server, and the clearing of document access rows.
    ''' </summary>
    Public Class Shops

        'The items of the date lists, each led by "--" (value -1)
        Public Class DropDownListDate
            ''' <summary>
            ''' The range is counted from the current year and includes both ends. If the current
            ''' year is Y, yearsBack 2 and yearsAhead 1 give "--", Y-2, Y-1, Y, Y+1. When yearsBack
            ''' + yearsAhead is negative the range is empty and only "--" is returned.
            ''' </summary>
            Public Shared Function Year(ByVal langID As Integer, ByVal yearsBack As Integer, ByVal yearsAhead As Integer) As List(Of DropDownListDate_Data)
                Return Items(Now.Year - yearsBack, Now.Year + yearsAhead, Nothing)
            End Function

            'Thai month names are written out: Mono's th-TH culture has none
            Public Shared Function Month(ByVal langID As Integer) As List(Of DropDownListDate_Data)
                ' Items reads names(i - 1) for i from 1 to 12, so only the first twelve entries of
                ' either array are used.
                Return Items(1, 12, If(langID = 2, {"มกราคม", "กุมภาพันธ์", "มีนาคม", "เมษายน", "พฤษภาคม", "มิถุนายน", "กรกฎาคม", "สิงหาคม", "กันยายน", "ตุลาคม", "พฤศจิกายน", "ธันวาคม"},
                    Globalization.CultureInfo.InvariantCulture.DateTimeFormat.MonthNames))
            End Function

            ''' <summary>
            ''' Gives 1 to 31 whatever month or year is chosen alongside it.
            ''' </summary>
            Public Shared Function Day(ByVal langID As Integer) As List(Of DropDownListDate_Data)
                Return Items(1, 31, Nothing)
            End Function

            ''' <summary>
            ''' When names is given, the text of value i is names(i - 1), so first must be at least
            ''' 1 and last no more than the array's length. Otherwise the index falls outside the
            ''' array. When names is Nothing, the number itself becomes the text. The leading "--"
            ''' row with value -1 always comes first.
            ''' </summary>
            Private Shared Function Items(ByVal first As Integer, ByVal last As Integer, ByVal names() As String) As List(Of DropDownListDate_Data)
                Dim list As New List(Of DropDownListDate_Data)
                list.Add(New DropDownListDate_Data With {.Value = -1, .Text = "--"})
                For i As Integer = first To last
                    list.Add(New DropDownListDate_Data With {.Value = i, .Text = If(names Is Nothing, i.ToString, names(i - 1))})
                Next
                Return list
            End Function
        End Class

        ''' <summary>
        ''' Returns every productlevel row in id order, mapped by ShopList.
        ''' </summary>
        Public Shared Function GetInventoryView(ByVal objDB As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal invID As Integer, ByVal staffRoleID As Integer) As List(Of Shop_Data)
            Return ShopList(objDB.List("SELECT productlevelid, productlevelname FROM productlevel ORDER BY productlevelid", objCnn))
        End Function

        'The inventories of the staffs of the role
        Public Shared Function InventoryDefault(ByVal objDB As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal staffRoleID As Integer, ByVal shopList As List(Of Shop_Data), ByRef resultText As String) As Boolean
            ' Appends to the caller's list instead of replacing it. Shops already in shopList stay
            ' there and count toward the True result. resultText is not written on either outcome.
            shopList.AddRange(Shops.ShopList(objDB.List("SELECT productlevelid, productlevelname FROM productlevel WHERE productlevelid IN (SELECT inventoryid FROM staffs WHERE staffroleid=@p0) ORDER BY productlevelid", objCnn, staffRoleID)))
            Return shopList.Count > 0
        End Function

        'Clears who is working on the document of the shop
        Public Shared Sub ClearCurrentStaffAccessDocument(ByVal objDB As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal documentID As Integer, ByVal shopID As Integer)
            ' The trailing arguments are given in the order of @p0 and @p1, as in every query
            ' here. Both the document id and the shop id must match for a row to be removed.
            objDB.Execute("DELETE FROM currentstaffaccessdocument WHERE documentid=@p0 AND shopid=@p1", objCnn, documentID, shopID)
        End Sub

        'The address and database of the shop's own database server
        Public Shared Function GetIPConnection(ByVal objDB As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal shopID As Integer, ByRef resultText As String) As List(Of IPConnection_Data)
            ' Builds one item per matching row. An unknown shop id gives an empty list rather than
            ' False or a message, and resultText is left as it was.
            Return objDB.List("SELECT ipaddress, databasename FROM productlevel WHERE productlevelid=@p0", objCnn, shopID).Rows.Cast(Of DataRow).Select(Function(dr) New IPConnection_Data With {
                .IPConnection = dr("ipaddress"), .DatabaseName = dr("databasename")}).ToList
        End Function

        ''' <summary>
        ''' Waits at most 1000 ms for a reply. Any exception, such as an address that cannot be
        ''' resolved, is caught and reported as False. So False covers both "did not answer" and
        ''' "could not ping".
        ''' </summary>
        Public Shared Function PingHost(ByVal ipAddress As String) As Boolean
            Try
                Using ping As New Net.NetworkInformation.Ping
                    Return ping.Send(ipAddress, 1000).Status = Net.NetworkInformation.IPStatus.Success
                End Using
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Both callers must select columns named productlevelid and productlevelname, because the
        ''' mapping reads them by name.
        ''' </summary>
        Private Shared Function ShopList(ByVal dt As DataTable) As List(Of Shop_Data)
            Return dt.Rows.Cast(Of DataRow).Select(Function(dr) New Shop_Data With {.ProductLevelID = dr("productlevelid"), .ProductLevelName = dr("productlevelname")}).ToList
        End Function
    End Class

    Public Class Vendors
        ''' <summary>
        ''' Fills the object the caller passed in. When no vendor matches, it returns False with a
        ''' message and leaves vendorData as it was.
        ''' </summary>
        Public Shared Function VendorInfo(ByVal objDB As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal vendorID As Integer, ByVal langID As Integer, ByVal vendorData As Vendor_Data, ByRef resultText As String) As Boolean
            Dim dt As DataTable = objDB.List("SELECT termofpayment, creditday FROM vendors WHERE vendorid=@p0", objCnn, vendorID)
            If dt.Rows.Count = 0 Then
                resultText = "Vendor " & vendorID & " not found"
                Return False
            End If
            vendorData.VendorTermOfPayment = dt.Rows(0)("termofpayment")
            vendorData.VendorCreditDay = dt.Rows(0)("creditday")
            Return True
        End Function
    End Class

    Public Class Staffs
        ''' <summary>
        ''' Works like VendorInfo. The caller's staffData is filled only when the staff row exists;
        ''' otherwise resultText names the missing id.
        ''' </summary>
        Public Shared Function StaffInfo(ByVal objDB As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal staffID As Integer, ByVal staffData As Staff_Data, ByRef resultText As String) As Boolean
            Dim dt As DataTable = objDB.List("SELECT stafffirstname, stafflastname FROM staffs WHERE staffid=@p0", objCnn, staffID)
            If dt.Rows.Count = 0 Then
                resultText = "Staff " & staffID & " not found"
                Return False
            End If
            staffData.StaffFirstName = dt.Rows(0)("stafffirstname")
            staffData.StaffLastName = dt.Rows(0)("stafflastname")
            Return True
        End Function
    End Class

    Public Class InventoryUtil
        'The text of the item in the list, else the default
        Public Shared Function GetLangText(ByVal list As List(Of pRoMiSeLanguage.Language_Data), ByVal itemID As Integer, ByVal defaultText As String) As String
            ' Scans the list in order, so when an item id appears more than once the first entry
            ' wins. An empty list always yields defaultText.
            For Each item As pRoMiSeLanguage.Language_Data In list
                If item.ItemID = itemID Then
                    Return item.Lang
                End If
            Next
            Return defaultText
        End Function
    End Class
End Namespace
