Namespace ClsWebInventory

    ''' <summary>
    ''' One productlevel row; the ids of shops and inventories here are productlevel ids.
    ''' </summary>
    Public Class Shop_Data
        Public Property ProductLevelID As Integer
        Public Property ProductLevelName As String = ""
    End Class

    ''' <summary>
    ''' Read by Shops.GetIPConnection from the shop's productlevel row.
    ''' </summary>
    Public Class IPConnection_Data
        Public Property IPConnection As String = ""
        Public Property DatabaseName As String = ""
    End Class

    'CreateConnectionDatabasePODocument: 99 opens the documents on the inventory's own database server
    Public Class PropertyValue_Data
        Public Property CreateConnectionDatabasePODocument As Integer
    End Class

    ''' <summary>
    ''' String properties start as "" so a new item never has Nothing as its text.
    ''' </summary>
    Public Class ListItem_Data
        Public Property Value As Integer
        Public Property Text As String = ""
    End Class

    ''' <summary>
    ''' The leading "--" item of each date list has Value -1.
    ''' </summary>
    Public Class DropDownListDate_Data
        Public Property Value As Integer
        Public Property Text As String = ""
    End Class

    'VendorTermOfPayment: 0 cash, 1 credit
    Public Class Vendor_Data
        Public Property VendorTermOfPayment As Integer
        Public Property VendorCreditDay As Integer
    End Class

    Public Class Staff_Data
        Public Property StaffFirstName As String = ""
        Public Property StaffLastName As String = ""
    End Class
End Namespace
